' Runs LogCall_SelectAll_By_LogTypeAndID with a log type, an ID and an optional LogCallID, and
' returns the first table of the result. Unlike the LogCall methods it has no Try block, so
' database errors reach the caller instead of becoming Nothing.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class LogCallExtended

    Public Shared Function SelectAllLogCallsByTypeAndID(LogType As String, ID As Integer, Optional LogCallID As Long = 0) As DataTable

        Dim parameters(2) As SqlParameter

        parameters(0) = New SqlParameter("@LogType", SqlDbType.VarChar, 30)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = LogType

        parameters(1) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = ID

        ' When LogCallID is omitted it defaults to 0, and that 0 is still sent to the procedure as
        ' a value rather than left out.
        parameters(2) = New SqlParameter("@LogCallID", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = LogCallID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_SelectAll_By_LogTypeAndID", parameters).Tables(0)

    End Function

End Class
End Namespace
