' Fetches notes for one calendar day from the spNotes procedure, passing the date without its time
' part and a fixed @mode string. Both methods return Nothing without querying when the year is
' 1900 or earlier. Neither catches exceptions, so query errors reach the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class NoteExtended

#Region "Shared Methods"

    Public Shared Function getNoteByDate(ByVal FilterDate As DateTime) As DataSet

        ' A default DateTime, year 1, returns Nothing here, and 1900 itself is also rejected,
        ' while any date in 1901 goes through.
        If FilterDate.Year <= 1900 Then Return Nothing

        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@FilterDate", SqlDbType.Date)
        parameters(0).Direction = ParameterDirection.Input
        ' .Date drops the time, so 14:30 on a given day is sent as midnight of that day, matching
        ' the Date parameter type.
        parameters(0).Value = FilterDate.Date

        parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "selected"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spNotes", parameters)

    End Function

    Public Shared Function getNoteByDateAndUpcomming(ByVal FilterDate As DateTime) As DataSet

        If FilterDate.Year <= 1900 Then Return Nothing

        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@FilterDate", SqlDbType.Date)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = FilterDate.Date

        parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "widget"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spNotes", parameters)

    End Function

#End Region

End Class
End Namespace
