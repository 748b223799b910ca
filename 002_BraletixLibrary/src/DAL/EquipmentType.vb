Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports Braletix.Library.Enums
Imports Braletix.Library.Objects

Namespace DAL
Public Class EquipmentType
    Public Shared Function getStatus() As system.Data.DataTable

        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "status"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        ' An empty table comes back as is when no rows match. If the procedure returns no result
        ' set at all, Tables(0) throws.
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Same pattern as getStatus with mode "list". Nothing here sorts or checks the result, so the
    ''' columns and row order are whatever the procedure returns for that mode.
    ''' </summary>
    Public Shared Function getList() As system.Data.DataTable
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "list"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Writes one row's display order per call. Reordering n rows means n separate round trips with
    ''' no transaction around them.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim params(2) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id
        params(1) = New System.Data.SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder
        ' Mode is added last here but first in other methods. A stored-procedure call binds
        ' parameters by name, so their order in the array does not matter.
        params(2) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "update_ord"

        ' The affected-row count is discarded, so the caller gets no sign of whether the id
        ' matched a row.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
    End Sub

    ''' <summary>
    ''' ID is widened to BigInt. Returns Nothing when no row matches.
    ''' </summary>
    Public Shared Function getByID(ByVal ID As Integer) As system.Data.DataRow
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "byid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)

        ' Only the first row is used; any further rows the procedure returns for the same id are
        ' ignored.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True whenever no exception is raised.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        ' Because the affected-row count is thrown away, True cannot tell a removed row from an id
        ' that matched nothing.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        Return True
    End Function

    ''' <summary>
    ''' Id is ByRef and is replaced with the "id" column of the first returned row.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, Code As String, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean

        Dim params(6) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        ' Id is sent with its incoming value and is later overwritten by the id the procedure
        ' returns. For example, a caller passing 7 gets back whatever id the first row reports,
        ' which need not be 7.
        params(0).Value = Id
        params(1) = New System.Data.SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name
        params(2) = New System.Data.SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder
        params(3) = New System.Data.SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy
        params(6) = New System.Data.SqlClient.SqlParameter("@code", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = Code

        ' Unlike the other methods, this runs Save_EquipmentType instead of spEquipment.
        ' DisplayOrder is written here as well as through UpdateOrd.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_EquipmentType", params)
        ' Throws if the procedure returns no row, after the save has already run.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        Return True
    End Function

End Class
End Namespace
