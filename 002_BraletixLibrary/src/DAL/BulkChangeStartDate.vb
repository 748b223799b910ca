' Drives the Booking_BulkChangeStartDate procedure through a session Guid. Init sends a booking id
' and a new start date under mode "init". getDataByMode reads results for whatever mode text the
' caller supplies, and Done sends "done". Each call must pass the same sessionId to act on the
' same staged work.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class BulkChangeStartDate
    ''' <summary>
    ''' Returns nothing and handles no errors, so a database failure reaches the caller.
    ''' </summary>
    Public Shared Sub Init(ByVal BookingId As Integer, ByVal startDate As Date, ByVal sessionId As Guid)
        Dim p(3) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@BookingId", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@newValue", SqlDbType.DateTime, 0)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = startDate

        p(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = "init"

        p(3) = New SqlParameter("@sessionId", SqlDbType.UniqueIdentifier)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = sessionId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_BulkChangeStartDate", p)
    End Sub
    ''' <summary>
    ''' Sends only the mode and the session, with no booking id or date.
    ''' </summary>
    Public Shared Sub Done(ByVal sessionId As Guid)
        Dim p(1) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = "done"

        p(1) = New SqlParameter("@sessionId", SqlDbType.UniqueIdentifier)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = sessionId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_BulkChangeStartDate", p)
    End Sub
    ''' <summary>
    ''' Passes the mode through unchanged and returns only the first result table.
    ''' </summary>
    Public Shared Function getDataByMode(ByVal sessionId As Guid, ByVal mode As String) As DataTable
        Dim p(1) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = mode

        p(1) = New SqlParameter("@sessionId", SqlDbType.UniqueIdentifier)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = sessionId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Booking_BulkChangeStartDate", p).Tables(0)
    End Function
End Class
End Namespace
