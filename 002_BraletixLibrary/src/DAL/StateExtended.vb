' Adds lookups over the State table's default flag and its code and name columns. DefaultState
' chains getDefaultStateID into State.SelectState, so reading it costs two queries.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
   Public Class StateExtended

      ''' <summary>
      ''' Takes the first row, with no ordering, if several states are flagged, and returns 0 when
      ''' none are. Errors are not caught here.
      ''' </summary>
      Public Shared Function getDefaultStateID() As Integer
         Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select StateID from [State] where DefaultSelect=1", Nothing)
         If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("StateID")
         End If
         Return 0
      End Function
      ''' <summary>
      ''' Nothing when no state is flagged, when the lookup finds no row, or when any exception is
      ''' thrown; that exception is not logged.
      ''' </summary>
      Public Shared ReadOnly Property DefaultState As DAL.State
         Get
            Try
               Dim id As Integer = getDefaultStateID()
               If id > 0 Then
                  Return DAL.State.SelectState(id)
               End If
               Return Nothing
            Catch ex As Exception
               Return Nothing
            End Try
         End Get
      End Property
      ''' <summary>
      ''' Nothing becomes an empty string, and the value is trimmed and lower-cased, so ' NY ' is
      ''' sent as 'ny'. Whether that matches a stored 'NY' depends on the column collation being
      ''' case-insensitive. Returns 0 for no match or after logging an error.
      ''' </summary>
      Public Shared Function GetStateID(ByVal state As String) As Integer
         Try
            If state Is Nothing Then state = ""
            state = state.ToLower.Trim
            Dim prms(0) As SqlClient.SqlParameter
            prms(0) = New SqlClient.SqlParameter("@StateName", SqlDbType.VarChar)
            prms(0).Direction = ParameterDirection.Input
            prms(0).Value = state
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select StateID from [State] where StateName=@StateName or StateCode=@StateName", prms)
            If ds.Tables(0).Rows.Count > 0 Then
               Return ds.Tables(0).Rows(0)("StateID")
            End If
         Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
         End Try
         Return 0
      End Function
   End Class
End Namespace
