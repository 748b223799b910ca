' Reads and writes the QuickBooks Online connection record for one accounting package. getConfig
' and disConnect go through the spQuickBooksOnline stored procedure, with the @mode value choosing
' the action. saveConfig instead runs an inline UPDATE on the QuickBooksOnline table keyed by
' AccountingPackageID. getConfig hands back the raw DataRow, so callers read its columns by name.
Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class QuickBooksOnlineExtended

    ''' <summary>
    ''' Returns the first row of get_config mode, or Nothing when the procedure returns no rows, so
    ''' callers must test for Nothing before reading columns.
    ''' </summary>
    Public Shared Function getConfig(ByVal AccountingPackageID As Integer) As DataRow
        Dim row As DataRow

        Dim arParams(1) As SqlParameter
        'get
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "get_config"

        arParams(1) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = AccountingPackageID

        Dim _ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuickBooksOnline", arParams)

        If _ds.Tables(0).Rows.Count > 0 Then
            row = _ds.Tables(0).Rows(0)
        Else
            row = Nothing
        End If
        Return row
    End Function
    ''' <summary>
    ''' Overwrites the stored tokens, expiration, realm id and creation time for the package in one
    ''' statement.
    ''' </summary>
    Public Shared Sub saveConfig(ByVal access_token As String, ByVal RefreshToken As String, ByVal Expiration As Integer, ByVal realmId As String, ByVal AccountingPackageID As Integer)

        Dim arParams(5) As SqlParameter 'Create an array of parameters to be passed To the database

        arParams(0) = New SqlParameter("@access_token", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = access_token

        arParams(1) = New SqlParameter("@refresh_token", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = RefreshToken

        arParams(2) = New SqlParameter("@Expiration", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = Expiration

        arParams(3) = New SqlParameter("@createdDateUTC", SqlDbType.DateTime)
        arParams(3).Direction = ParameterDirection.Input
        ' The timestamp is taken at save time in UTC, so the stored Expiration value sits next to
        ' the moment the tokens were written.
        arParams(3).Value = Date.UtcNow


        arParams(4) = New SqlParameter("@realmId", SqlDbType.VarChar)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = realmId

        arParams(5) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = AccountingPackageID

        ' This is an UPDATE only. When no row has this AccountingPackageID, nothing is written and
        ' no error is raised, because the affected-row count is ignored; every row with that id is
        ' overwritten.
        Dim sql As String = "Update QuickBooksOnline set access_token=@access_token,refresh_token=@refresh_token,Expiration=@Expiration, createdDateUTC=@createdDateUTC, realmId=@realmId "
        sql &= " WHERE AccountingPackageID=@AccountingPackageID"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, arParams)

    End Sub
    ''' <summary>
    ''' Runs disconnect mode for the package id through the stored procedure, which decides what is
    ''' removed.
    ''' </summary>
    Public Shared Sub disConnect(ByVal AccountingPackageID As Integer)
        ' remove data

        Dim arParams(1) As SqlParameter
        'disconnect command
        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "disconnect"


        arParams(1) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = AccountingPackageID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spQuickBooksOnline", arParams)

    End Sub
End Class
End Namespace
