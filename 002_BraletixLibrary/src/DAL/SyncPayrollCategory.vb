' Applies the employee staging pattern to payroll categories in tmp_sync_Category. beginSync
' truncates the table and returns it empty as a schema to fill. save bulk-copies the rows in and
' then calls save_Sync_PayrollCategory with the source and accounting package id.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient


Namespace DAL
Public Class SyncPayrollCategory
    Public Shared Function beginSync() As DataTable
        ' TRUNCATE needs ALTER permission on the table, unlike the DELETE used for employees.
        SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, "truncate table tmp_sync_Category")
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, "select * from tmp_sync_Category").Tables(0)
    End Function

    Public Shared Sub save(ByVal data As DataTable, ByVal source As String, AccountingPackageId As Integer)
        ' Columns are mapped by name, so every column in data must exist in tmp_sync_Category. The
        ' bulk copy and the procedure call use separate connections with no transaction joining
        ' them, so a failed procedure leaves the copied rows in place.
        Using BulkCopy As SqlBulkCopy = New SqlBulkCopy(Braletix.Library.Utils.ConnectionString)
            BulkCopy.DestinationTableName = "tmp_sync_Category"
            For Each dc As DataColumn In data.Columns
                BulkCopy.ColumnMappings.Add(dc.ColumnName, dc.ColumnName)
            Next

            BulkCopy.WriteToServer(data)
        End Using
        Dim p(1) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@source", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = source
        p(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AccountingPackageId
        SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "save_Sync_PayrollCategory", p)
    End Sub
End Class
End Namespace
