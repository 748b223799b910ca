' Keeps the Xero connection settings for an accounting package in the XERO table, following the
' same pattern as the Business Central helper. getConfig and disConnect run the spXERO procedure
' with a mode string. saveConfig and saveTenant issue UPDATE statements keyed by
' AccountingPackageID. An update for a package with no XERO row changes nothing and raises no
' error, and database exceptions pass on to the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL
    Public Class XeroExtended

        ''' <summary>
        ''' Returns the first row for the package, or Nothing if spXERO returns none.
        ''' </summary>
        Public Shared Function getConfig(AccountingPackageId As Integer) As DataRow
            Dim SQLParams(1) As SqlParameter
            SQLParams(0) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = AccountingPackageId
            SQLParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = "get_config"
            Dim objDS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                            "spXERO", SQLParams)
            If objDS.Tables(0).Rows.Count > 0 Then
                Return objDS.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Any rows the procedure returns are discarded.
        ''' </summary>
        Public Shared Sub disConnect(AccountingPackageId As Integer)
            Dim SQLParams(1) As SqlParameter
            SQLParams(0) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = AccountingPackageId
            SQLParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = "disconnect"
            SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                            "spXERO", SQLParams)
        End Sub
        ''' <summary>
        ''' The access token, refresh token and Expiration are written in one statement with the
        ''' current UTC time in createdDateUTC, so they are always replaced as a set.
        ''' </summary>
        Public Shared Sub saveConfig(AccountingPackageId As Integer, access_token As String, RefreshToken As String, Expiration As Integer)
            Dim SQLParams(4) As SqlParameter
            SQLParams(0) = New SqlParameter("@access_token", SqlDbType.NVarChar)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = access_token
            SQLParams(1) = New SqlParameter("@refresh_token", SqlDbType.NVarChar)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = RefreshToken
            SQLParams(2) = New SqlParameter("@Expiration", SqlDbType.Int)
            SQLParams(2).Direction = ParameterDirection.Input
            SQLParams(2).Value = Expiration
            SQLParams(3) = New SqlParameter("@createdDateUTC", SqlDbType.DateTime)
            SQLParams(3).Direction = ParameterDirection.Input
            SQLParams(3).Value = DateTime.UtcNow
            SQLParams(4) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(4).Direction = ParameterDirection.Input
            SQLParams(4).Value = AccountingPackageId
            ' The token values are passed as parameter values, not joined into the SQL text.
            Dim query As String = "Update XERO set access_token=@access_token,refresh_token=@refresh_token,Expiration=@Expiration, createdDateUTC=@createdDateUTC "
            query += " WHERE AccountingPackageID=@AccountingPackageID"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query, SQLParams)
        End Sub
        ''' <summary>
        ''' Stores the tenant ID for the package; like saveCompany in the Business Central helper,
        ''' it takes that ID first and the package ID second.
        ''' </summary>
        Public Shared Sub saveTenant(tenant_id As String, AccountingPackageId As Integer)
            Dim SQLParams(1) As SqlParameter
            SQLParams(0) = New SqlParameter("@tenant_id", SqlDbType.NVarChar)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = tenant_id
            SQLParams(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = AccountingPackageId
            Dim query As String = "Update XERO set tenant_id=@tenant_id where AccountingPackageId=@AccountingPackageId"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query, SQLParams)
        End Sub

    End Class
End Namespace
