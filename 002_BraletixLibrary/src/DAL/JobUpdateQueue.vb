' Gives the job-update queue the same pending-list, busy and done calls as the allocation queue,
' but sends them to spJobUpdateQueue with the same @mode literals. It also looks up the supplier
' contact on a booking through a parameterised text query. The methods share no state, and each
' one executes independently through SqlHelper.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic


Namespace DAL
Public Class JobUpdateQueue

    ''' <summary>
    ''' Returns the first result table for mode pending_user. userId is sent as a 4-byte Int even
    ''' though it is declared Long.
    ''' </summary>
    Public Shared Function getUserQueue(userId As Long) As DataTable

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@userId", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = userId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "pending_user"

        getUserQueue = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                     "spJobUpdateQueue", param).Tables(0)


    End Function
    ''' <summary>
    ''' Marks one update-queue item busy by id through mode busy.
    ''' </summary>
    Public Shared Sub BusyMode(taslId As Long)

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "busy"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobUpdateQueue", param)

    End Sub
    ''' <summary>
    ''' Marks one update-queue item done by id through mode done.
    ''' </summary>
    Public Shared Sub DoneMode(taslId As Long)

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = taslId
        param(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = "done"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spJobUpdateQueue", param)

    End Sub

    ''' <summary>
    ''' Returns -1 both when the booking does not exist and when its SupplierContactID is NULL, so
    ''' callers cannot tell those two cases apart. For example, a booking whose SupplierContactID is
    ''' NULL yields -1, while one whose SupplierContactID is 42 yields 42.
    ''' </summary>
    Public Shared Function getBookingSupplierContactID(BookingID As Long) As Long
        Dim sql As String
        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = BookingID

        Dim ds As DataSet
        sql = "select top 1 SupplierContactID From Booking where BookingID=@BookingID"
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, param)

        If ds.Tables(0).Rows.Count > 0 Then
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            ' The DBNull check is needed because CLng on DBNull would throw.
            If Not DBNull.Value.Equals(dr("SupplierContactID")) Then
                Return CLng(dr("SupplierContactID"))
            End If
        End If

        Return -1
    End Function

End Class
End Namespace
