' Sends three kinds of request to the spQuickJobScreen stored procedure, each one chosen by the
' @Mode value it passes. One reads the linked-job resource name for a booking, one creates a new
' quick job ID for the current user, and one links a booking to a job. The calls are independent
' and share nothing beyond the connection string and the user ID read from GlobalApp.
Imports System.Data.SqlClient
Imports Braletix.Utils

Namespace DAL
Public Class BookingQuickJob


    ''' <summary>
    ''' Returns the "name" column of the first row as text. If the procedure returns no rows,
    ''' Rows(0) throws instead of yielding an empty string.
    ''' </summary>
    Public Shared Function getLINKEDJOBSRESOURCES(ByVal BookingId As Integer) As String
        Dim parameters() As SqlParameter = New SqlParameter(1) {}
        parameters(0) = New SqlParameter("@BookingId", SqlDbType.Int)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = BookingId

        parameters(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "LINKEDJOBSRESOURCES"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spQuickJobScreen", parameters).Tables(0).Rows(0)("name").ToString()
    End Function


    ''' <summary>
    ''' The user comes from GlobalApp.UsUserID, so it must be set before this call. The new ID is
    ''' the "Id" column of the first row returned under mode "add".
    ''' </summary>
    Public Shared Function getNewQuickJobID() As Integer
        Dim parameters() As SqlParameter = New SqlParameter(1) {}
        parameters(0) = New SqlParameter("@userId", SqlDbType.Int)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = GlobalApp.UsUserID

        parameters(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "add"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spQuickJobScreen", parameters).Tables(0).Rows(0)("Id")
    End Function

    ''' <summary>
    ''' Both IDs arrive as Integer but are sent as BigInt. The Boolean linkedJobsPrimary is sent as
    ''' a Bit.
    ''' </summary>
    Public Shared Sub updateLinkJobID(ByVal BookingId As Integer, ByVal linkJobID As Integer, ByVal linkedJobsPrimary As Boolean)
        Dim parameters() As SqlParameter = New SqlParameter(3) {}
        parameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = linkJobID

        parameters(1) = New SqlParameter("@BookingId", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = BookingId

        parameters(2) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = "UpdateLinkJobID"

        parameters(3) = New SqlParameter("@linkedJobsPrimary", SqlDbType.Bit)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = linkedJobsPrimary

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spQuickJobScreen", parameters)
    End Sub

End Class
End Namespace
