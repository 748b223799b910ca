Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Groups shared calls that each run one stored procedure through SqlHelper against
''' ConnectionString; the class keeps no instance state.
''' </summary>
Public Class BookingDeletedExtended

    ''' <summary>
    ''' Returns Nothing when the call fails or yields no dataset, so callers must check for Nothing
    ''' before reading rows.
    ''' </summary>
    Public Shared Function SelectAllBookingDeletions() As DataTable

        Try
            Dim ds As DataSet

            ' Nothing is passed as the parameter set, so the procedure runs with no arguments.
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingDeleted_SelectAllForSetting", Nothing)

            If (ds Is Nothing) Then
                Return Nothing
            End If

            ' Only the first table is returned; if the dataset has no tables, indexing raises and
            ' the catch below turns that into Nothing.
            Return ds.Tables(0)

        Catch e As Exception
            ' The error is logged, not rethrown, and the method then falls through to return
            ' Nothing.
            Errors.LogError.Write(e.Message & vbCrLf & e.StackTrace, e)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Both IDs go in as BigInt inputs and any result is ignored; with no Try here, an exception
    ''' from the call reaches the caller.
    ''' </summary>
    Public Shared Sub BookingDeleted_RecoverBooking(bookingid As Long, BookingDeleteID As Long)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingid

        params(1) = New SqlParameter("@BookingDeleteID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingDeleteID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "BookingDeleted_RecoverBooking", params)

    End Sub


    Public Shared Function BookingDeleted_CanRecoverBooking(bookingid As Long) As String
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingid

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "can_undelete"

        Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingDeleted_RecoverBooking", params)

        ' Reads the msg column of the first row of the first table as text; an empty result raises
        ' rather than returning a default.
        Return ds.Tables(0).Rows(0).Item("msg").ToString
    End Function

End Class
End Namespace
