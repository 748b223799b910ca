' Reads and writes a configuration table holding an access token and a refresh token. None of the
' methods handles exceptions, so connection and SQL errors reach the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data

Namespace DAL
Public Class ReckonAccounting

    ''' <summary>
    ''' Returns only the first row, ignoring any others; an empty table makes Rows(0) throw.
    ''' </summary>
    Public Shared Function getConfig() As DataRow
        Dim sSQL As String = "select * from ReckonAccounting"
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sSQL, Nothing).Tables(0).Rows(0)
    End Function

    Public Shared Sub UpdateToken(ByVal AccessToken As String)
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@AccessToken", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccessToken

        ' There is no WHERE clause, so every row gets the new access token, while the stored
        ' refresh token is left unchanged.
        Dim sSQL As String = "update ReckonAccounting set AccessToken=@AccessToken"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sSQL, params)
    End Sub

    Public Shared Sub SaveToken(ByVal AccessToken As String, RefreshToken As String)
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@AccessToken", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccessToken

        params(1) = New SqlParameter("@RefreshToken", SqlDbType.NVarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = RefreshToken

        ' Both tokens are replaced in one statement, so the table never holds a new access token
        ' alongside an old refresh token from this call.
        Dim sSQL As String = "update ReckonAccounting set AccessToken=@AccessToken, RefreshToken=@RefreshToken"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sSQL, params)
    End Sub

End Class
End Namespace
