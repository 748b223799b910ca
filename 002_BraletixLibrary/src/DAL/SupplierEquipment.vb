' Reads and writes supplier equipment records through SqlHelper. Most reads and the delete go
' through one stored procedure, spEquipment, where the @mode string chooses the operation, while
' Save calls Save_SupplierEquipment. Each method builds its own SqlParameter array, runs it with
' the shared ConnectionString, and returns the first result table, its first row, or True. No
' state is kept between calls, so they can be made in any order.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports Braletix.Library.Enums
Imports Braletix.Library.Objects

Namespace DAL
Public Class SupplierEquipment
    Public Shared Function assetList(SupplierId As Integer, ExistingEquipmentId As Integer) As system.Data.DataTable

        Dim params(2) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@SupplierId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierId
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SupplierEquipment_asset"
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ExistingEquipmentId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        Return ds.Tables(0)
    End Function
    Public Shared Function getList(SupplierId As Integer, Optional SupplierEquipmentId As Integer = 0, Optional AssignedSupplierMachineId As Integer = 0) As system.Data.DataTable
        Dim params(3) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierId
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SupplierEquipment_list"
        params(2) = New System.Data.SqlClient.SqlParameter("@SupplierEquipmentId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierEquipmentId
        params(3) = New System.Data.SqlClient.SqlParameter("@AssignedSupplierMachineId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = AssignedSupplierMachineId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Returns the first row for the id, or Nothing when spEquipment returns an empty first table.
    ''' </summary>
    Public Shared Function getByID(ByVal ID As Integer) As system.Data.DataRow
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SupplierEquipment_byid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns True whenever the procedure runs. An unmatched id is not reported, and failures
    ''' surface only as exceptions.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id
        params(1) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SupplierEquipment_delete"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spEquipment", params)
        Return True
    End Function

    ''' <summary>
    ''' Sends fifteen values to Save_SupplierEquipment, then replaces the caller's Id with the id
    ''' the procedure returns. Optional links and dates become DBNull instead of sentinel values,
    ''' while strings and other numbers are passed through unchanged.
    ''' </summary>
    Public Shared Function Save(ByRef Id As Long, EquipmentID As String, EquipmentDescription As String, SupplierId As Integer, EquipmentTypeID As Integer, StatusID As Integer, DepotID As Integer, IsActive As Boolean, Tags As String, DatePurchased As Date?, LastInspectionDate As Date?, NextInspectionDate As Date?, InspectedBy As String, AssignedToAsset As Integer, userId As Integer) As Boolean

        ' The upper bound 14 gives fifteen slots, indexes 0 to 14. Adding a field means raising
        ' this bound as well as adding a slot.
        Dim params(14) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id
        params(1) = New System.Data.SqlClient.SqlParameter("@EquipmentID", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = EquipmentID
        params(2) = New System.Data.SqlClient.SqlParameter("@EquipmentDescription", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = EquipmentDescription
        params(3) = New System.Data.SqlClient.SqlParameter("@SupplierId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = SupplierId
        params(4) = New System.Data.SqlClient.SqlParameter("@EquipmentTypeID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = EquipmentTypeID
        params(5) = New System.Data.SqlClient.SqlParameter("@StatusID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = StatusID
        params(6) = New System.Data.SqlClient.SqlParameter("@DepotID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        ' Any DepotID at or below zero is sent as NULL. For example, 0 or -1 gives DBNull, and 7
        ' gives 7. IIf returns Object, which the Value property accepts directly.
        params(6).Value = IIf(DepotID > 0, DepotID, DBNull.Value)
        params(7) = New System.Data.SqlClient.SqlParameter("@IsActive", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = IsActive
        params(8) = New System.Data.SqlClient.SqlParameter("@Tags", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Tags
        params(9) = New System.Data.SqlClient.SqlParameter("@DatePurchased", SqlDbType.Date)
        params(9).Direction = ParameterDirection.Input
        ' An empty nullable date becomes DBNull. Reading .Value without this check would throw for
        ' Nothing.
        If DatePurchased IsNot Nothing Then
            params(9).Value = DatePurchased.Value
        Else
            params(9).Value = DBNull.Value
        End If
        params(10) = New System.Data.SqlClient.SqlParameter("@LastInspectionDate", SqlDbType.Date)
        params(10).Direction = ParameterDirection.Input
        If LastInspectionDate IsNot Nothing Then
            params(10).Value = LastInspectionDate.Value
        Else
            params(10).Value = DBNull.Value
        End If

        params(11) = New System.Data.SqlClient.SqlParameter("@NextInspectionDate", SqlDbType.Date)
        params(11).Direction = ParameterDirection.Input
        If NextInspectionDate IsNot Nothing Then
            params(11).Value = NextInspectionDate.Value
        Else
            params(11).Value = DBNull.Value
        End If
        params(12) = New System.Data.SqlClient.SqlParameter("@InspectedBy", SqlDbType.VarChar)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = InspectedBy
        params(13) = New System.Data.SqlClient.SqlParameter("@AssignedToAsset", SqlDbType.Int)
        params(13).Direction = ParameterDirection.Input
        ' Follows the same rule as DepotID: an AssignedToAsset of 0 or less is stored as NULL.
        params(13).Value = IIf(AssignedToAsset > 0, AssignedToAsset, DBNull.Value)
        params(14) = New System.Data.SqlClient.SqlParameter("@userId", SqlDbType.Int)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = userId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_SupplierEquipment", params)
        ' Id is ByRef, so the caller sees the id from the first returned row. An empty result
        ' makes Rows(0) throw.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        Return True
    End Function

End Class
End Namespace
