' Fills the tmp_Sync_Employee staging table and hands it to save_Sync_Employees. beginSyncEmployee
' empties the table and returns its now-empty contents, giving the caller a DataTable with the
' staging columns to fill. saveEmployees bulk-copies that table in, then runs the procedure with
' the source and accounting package id. Calling saveEmployees without beginSyncEmployee first
' leaves earlier rows in the staging table.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient


Namespace DAL
Public Class SyncEmployee
    Public Shared Function beginSyncEmployee() As DataTable
        SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, "delete from tmp_Sync_Employee")
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, "select * from tmp_Sync_Employee").Tables(0)
    End Function

    ''' <summary>
    ''' Each column of data is mapped by name, so every column name must exist in tmp_Sync_Employee
    ''' or the bulk copy fails. The procedure runs only after the copy completes.
    ''' </summary>
    Public Shared Sub saveEmployees(ByVal data As DataTable, ByVal source As String, AccountingPackageId As Integer)

        Using BulkCopy As SqlBulkCopy = New SqlBulkCopy(Braletix.Library.Utils.ConnectionString)
            BulkCopy.DestinationTableName = "tmp_Sync_Employee"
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

        SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "save_Sync_Employees", p)
    End Sub
End Class
End Namespace
