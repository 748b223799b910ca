Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
    ''' <summary>
    ''' Job requests that customers make from the portal and the data service (004).
    ''' </summary>
    Partial Public Class JobRequest

        ''' <summary>
        ''' Saves a job request; JobRequestID -1 makes a new one. Returns the request's ID.
        ''' </summary>
        Public Shared Function UpdateJobRequest(ByVal JobRequestID As Integer, ByVal CustomerContactID As Integer, ByVal CommencementDate As String, ByVal StartTime As String,
                                                ByVal Duration As String, ByVal DurationType As String, ByVal MachineID As Integer, ByVal Attachments As String,
                                                ByVal JobAddress As String, ByVal PONumber As String, ByVal JobNotes As String, ByVal RequestDate As Date) As Integer
            ' Twelve parameters, indexes 0 to 11, one for each argument. They bind to the stored
            ' procedure by name, so their array position matters only because params(0) is read
            ' back at the end.
            Dim params(11) As SqlParameter
            ' InputOutput sends the caller's ID in and lets the procedure write the saved
            ' request's ID back into this same parameter, which is what the method returns.
            params(0) = New SqlParameter("@JobRequestID", SqlDbType.Int) With {.Direction = ParameterDirection.InputOutput, .Value = JobRequestID}
            params(1) = New SqlParameter("@CustomerContactID", SqlDbType.Int) With {.Value = CustomerContactID}
            ' The commencement date, start time, duration and duration type are passed on as text
            ' exactly as given, with no parsing or checking in this method.
            params(2) = New SqlParameter("@CommencementDate", SqlDbType.VarChar) With {.Value = CommencementDate}
            params(3) = New SqlParameter("@StartTime", SqlDbType.VarChar) With {.Value = StartTime}
            params(4) = New SqlParameter("@Duration", SqlDbType.VarChar) With {.Value = Duration}
            params(5) = New SqlParameter("@DurationType", SqlDbType.VarChar) With {.Value = DurationType}
            params(6) = New SqlParameter("@MachineID", SqlDbType.Int) With {.Value = MachineID}
            params(7) = New SqlParameter("@Attachments", SqlDbType.VarChar) With {.Value = Attachments}
            ' JobAddress and JobNotes go as NVarChar (Unicode), while the other text fields are
            ' VarChar.
            params(8) = New SqlParameter("@JobAddress", SqlDbType.NVarChar) With {.Value = JobAddress}
            params(9) = New SqlParameter("@PONumber", SqlDbType.VarChar) With {.Value = PONumber}
            params(10) = New SqlParameter("@JobNotes", SqlDbType.NVarChar) With {.Value = JobNotes}
            params(11) = New SqlParameter("@RequestDate", SqlDbType.DateTime) With {.Value = RequestDate}
            ' There is no Try here, so any database error reaches the caller, and the ID is not
            ' read back.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateJobRequest", params)
            ' The output value is converted with CInt, so a null left by the procedure would throw
            ' here. For example, if the procedure sets the parameter to 57, the method returns 57.
            Return CInt(params(0).Value)
        End Function

    End Class
End Namespace
