' Stores and reads the Business Central connection settings for each accounting package in
' BusinessCentralConfig. Reads and disconnection go through the spBusinessCentral procedure with a
' mode string. Token, flag and company changes are direct UPDATE statements keyed by
' AccountingPackageID. The updates only change an existing row: when no row has that ID, the
' statement affects nothing and no error is raised here. Database exceptions are not caught and
' reach the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL
    Public Class BusinessCentralExtended

        ''' <summary>
        ''' Returns the first configuration row, or Nothing when the procedure returns no rows for
        ''' this package.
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
                            "spBusinessCentral", SQLParams)
            If objDS.Tables(0).Rows.Count > 0 Then
                Return objDS.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Only the procedure's effect matters here; any rows it returns are discarded.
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
                            "spBusinessCentral", SQLParams)
        End Sub
        ''' <summary>
        ''' Saves a new token pair and its Expiration value, together with the current UTC time in
        ''' createdDateUTC, so the stored time marks when these tokens were saved.
        ''' </summary>
        Public Shared Sub saveConfig(AccountingPackageId As Integer, access_token As String, RefreshToken As String, Expiration As Integer)
            Dim SQLParams(4) As SqlParameter
            ' The NVarChar parameters have no declared size, so their length is taken from the
            ' values passed.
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
            ' Using UTC keeps the saved time independent of the server's local time zone.
            SQLParams(3).Value = DateTime.UtcNow
            SQLParams(4) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(4).Direction = ParameterDirection.Input
            SQLParams(4).Value = AccountingPackageId
            ' All four token fields are set in one UPDATE, so they always change together.
            Dim query As String = "Update BusinessCentralConfig set access_token=@access_token,refresh_token=@refresh_token,Expiration=@Expiration, createdDateUTC=@createdDateUTC "
            query += " WHERE AccountingPackageID=@AccountingPackageID"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query, SQLParams)
        End Sub

        ''' <summary>
        ''' This overload changes only the RetrieveInvoicePDF flag and leaves the tokens and company
        ''' untouched.
        ''' </summary>
        Public Shared Sub saveConfig(AccountingPackageId As Integer, RetrieveInvoicePDF As Boolean)
            Dim SQLParams(1) As SqlParameter
            SQLParams(0) = New SqlParameter("@RetrieveInvoicePDF", SqlDbType.Bit)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = RetrieveInvoicePDF
            SQLParams(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = AccountingPackageId
            Dim query As String = "Update BusinessCentralConfig set RetrieveInvoicePDF=@RetrieveInvoicePDF "
            query += " WHERE AccountingPackageID=@AccountingPackageID"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query, SQLParams)
        End Sub

        ''' <summary>
        ''' Records which company the package is linked to; the arguments come company first and
        ''' package ID second, unlike saveConfig.
        ''' </summary>
        Public Shared Sub saveCompany(company_id As String, AccountingPackageId As Integer)
            Dim SQLParams(1) As SqlParameter
            SQLParams(0) = New SqlParameter("@company_id", SqlDbType.NVarChar)
            SQLParams(0).Direction = ParameterDirection.Input
            SQLParams(0).Value = company_id
            SQLParams(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
            SQLParams(1).Direction = ParameterDirection.Input
            SQLParams(1).Value = AccountingPackageId
            Dim query As String = "Update BusinessCentralConfig set company_id=@company_id where AccountingPackageId=@AccountingPackageId"
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, query, SQLParams)
        End Sub

    End Class
End Namespace
