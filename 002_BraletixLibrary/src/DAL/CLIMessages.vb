' Wraps the stored procedure spCLIMessages and picks its action by passing "delete", "search" or
' "save" in @mode. Each method builds its input parameters and runs the procedure through
' SqlHelper on the shared ConnectionString.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL
Public Class CLIMessages
    ''' <summary>
    ''' IDS is passed through as given, unlike in search, so an empty string reaches the procedure
    ''' as an empty string rather than NULL.
    ''' </summary>
    Public Shared Sub Delete(ByVal IDS As String)

        Dim arParms(1) As SqlParameter

        arParms(0) = New SqlParameter("@IDS", SqlDbType.VarChar)
        arParms(0).Direction = ParameterDirection.Input
        arParms(0).Value = IDS

        arParms(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParms(1).Direction = ParameterDirection.Input
        arParms(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCLIMessages", arParms)

    End Sub
    Public Shared Function search(ByVal IDS As String) As DataTable

        Dim arParms(1) As SqlParameter

        arParms(0) = New SqlParameter("@IDS", SqlDbType.VarChar)
        arParms(0).Direction = ParameterDirection.Input
        ' An empty IDS becomes NULL: search("") sends @IDS = NULL, while search("3") sends "3"; a
        ' Nothing IDS throws here.
        If IDS.Length > 0 Then
            arParms(0).Value = IDS
        Else
            arParms(0).Value = DBNull.Value
        End If

        arParms(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParms(1).Direction = ParameterDirection.Input
        arParms(1).Value = "search"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCLIMessages", arParms).Tables(0)

    End Function
    Public Shared Function save(ByVal Message As String, ByVal subject As String) As Integer

        Dim arParms(2) As SqlParameter
        arParms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParms(0).Direction = ParameterDirection.Input
        arParms(0).Value = "save"
        arParms(1) = New SqlParameter("@Message", SqlDbType.NVarChar)
        arParms(1).Direction = ParameterDirection.Input
        arParms(1).Value = Message
        arParms(2) = New SqlParameter("@subject", SqlDbType.VarChar)
        arParms(2).Direction = ParameterDirection.Input
        arParms(2).Value = subject
        ' Returns the "id" column of the first row of the first table the procedure returns, and
        ' throws if that table has no rows.
        Return CInt(SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCLIMessages", arParms).Tables(0).Rows(0)("id"))

    End Function
End Class
End Namespace
