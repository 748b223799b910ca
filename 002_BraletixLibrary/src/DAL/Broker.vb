' Reads and writes rows of the Broker table through SqlHelper, with each call getting its own
' connection from Utils.ConnectionString and no state kept between calls. Lookups and deletes use
' inline SQL, while inserts and updates go through the Save_Broker procedure, which returns the
' row's id for Save to write back into the caller's variable.
Imports System.Data.SqlClient
Imports Braletix.Library.Utils
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System.Web

Namespace DAL
Public Class Broker

    ''' <summary>
    ''' Every row gets an extra changed column, a bit that the query fixes at 0 rather than reading
    ''' from the table, and rows come back sorted by company name.
    ''' </summary>
    Public Shared Function getBroker() As DataTable
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select *, cast(0 as bit) as changed from [Broker] order by BrokerCompanyName").Tables(0)
    End Function

    ''' <summary>
    ''' The Integer Id is sent as a BigInt parameter. When no row matches, the method returns
    ''' Nothing instead of throwing, so callers must test the result.
    ''' </summary>
    Public Shared Function getByID(Id As Integer) As DataRow
        Dim params(0) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [Broker] where Id=@Id ", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Id goes in as the key to save and comes back through ByRef as the id column of the first row
    ''' Save_Broker returns, which lets a caller read the key of a new row. The result is always
    ''' True: a database error reaches the caller as an exception, and a result with no rows makes
    ''' Rows(0) throw.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, ByVal BrokerCompanyName As String, ByVal BrokerName As String, ByVal BrokerEmail As String, ByVal BrokerPhone As String, ByVal userId As Integer) As Boolean
        Dim params(5) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlClient.SqlParameter("@BrokerCompanyName", SqlDbType.NVarChar, 125)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BrokerCompanyName

        params(2) = New SqlClient.SqlParameter("@BrokerName", SqlDbType.NVarChar, 125)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = BrokerName

        params(3) = New SqlClient.SqlParameter("@BrokerEmail", SqlDbType.NVarChar, 125)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = BrokerEmail

        params(4) = New SqlClient.SqlParameter("@BrokerPhone", SqlDbType.VarChar, 80)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = BrokerPhone

        params(5) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = userId


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Broker", params)
        Id = CLng(ds.Tables(0).Rows(0)("id"))
        Return True
    End Function

    ''' <summary>
    ''' Returns True whether or not any row had that Id, since the affected-row count from
    ''' ExecuteNonQuery is discarded.
    ''' </summary>
    Public Shared Function Delete(ByVal Id As Long) As Boolean
        Dim params(0) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from [Broker] where Id=@Id", params)
        Return True
    End Function

End Class
End Namespace
