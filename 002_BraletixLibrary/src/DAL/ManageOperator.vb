Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports Braletix.Library.Enums
Imports Braletix.Library.Objects

Namespace DAL
Public Class ManageOperator

    ''' <summary>
    ''' Both filters are always sent, so a 0 reaches the procedure as 0, not as NULL.
    ''' </summary>
    Public Shared Function Search(SupplierID As Integer, SupplierTypeId As Integer) As System.Data.DataTable
        Dim params(2) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Search"
        params(1) = New System.Data.SqlClient.SqlParameter("@SupplierID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID
        params(2) = New System.Data.SqlClient.SqlParameter("@SupplierTypeId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierTypeId
        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManageOperators", params)
        ' The table is returned whether or not it has rows, so an empty DataTable is the no-match
        ' result. A missing result set makes Tables(0) throw.
        Return ds.Tables(0)
    End Function

    Public Shared Function Refresh(SupplierContactID As Integer) As System.Data.DataTable
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Search"
        params(1) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID
        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManageOperators", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function Suppliers() As System.Data.DataTable
        ' Dim params(0) makes a one-element array, which holds the mode alone.
        Dim params(0) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Suppliers"
        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManageOperators", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Same shape as Suppliers, differing only in mode "SupplierTypes". Callers get the procedure's
    ''' rows and columns unchanged.
    ''' </summary>
    Public Shared Function SupplierTypes() As System.Data.DataTable
        Dim params(0) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "SupplierTypes"
        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spManageOperators", params)
        Return ds.Tables(0)
    End Function


End Class
End Namespace
