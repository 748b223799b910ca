Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL
Imports System.Data

Namespace DAL
Public Class AssetScreen

    Public Shared Function Assets(ByVal MachineID As Integer) As DataTable
        ' In VB the array size is an upper bound, so (1) gives two slots, 0 and 1. Both slots are
        ' filled before the call.
        Dim sParams() As SqlParameter = New SqlParameter(1) {}
        sParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = MachineID
        sParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sParams(1).Direction = ParameterDirection.Input
        sParams(1).Value = "assets"
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "spAssetScreen", sParams).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the whole DataSet rather than one table, so callers get the attachment rows and
    ''' their sizes together from a single "attachments_sizes" call.
    ''' </summary>
    Public Shared Function Atatchments(ByVal MachineID As Integer, ByVal SupplierMachineID As Integer) As DataSet
        ' (2) gives three slots, for @Id, @mode and @SupplierMachineID.
        Dim sParams() As SqlParameter = New SqlParameter(2) {}
        sParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = MachineID
        sParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        sParams(1).Direction = ParameterDirection.Input
        sParams(1).Value = "attachments_sizes"

        sParams(2) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        sParams(1).Direction = ParameterDirection.Input
        sParams(2).Value = SupplierMachineID



        Dim ds As DataSet = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "spAssetScreen", sParams)
        ' Assumes the procedure returns at least two result sets; with fewer, Tables(1) throws.
        ' The names let callers read the tables as "Attachment" and "AttachmentSize" instead of by
        ' position.
        ds.Tables(0).TableName = "Attachment"
        ds.Tables(1).TableName = "AttachmentSize"
        Return ds
    End Function
    Public Shared Function Contacts(ByVal SupplierId As Integer, ByVal MachineID As Integer, ByVal SupplierContactID As Integer) As DataTable
        Dim sParams() As SqlParameter = New SqlParameter(3) {}
        sParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sParams(0).Direction = ParameterDirection.Input
        sParams(0).Value = SupplierId
        sParams(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        sParams(1).Direction = ParameterDirection.Input
        sParams(1).Value = MachineID
        sParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sParams(2).Direction = ParameterDirection.Input
        sParams(2).Value = "contacts"

        ' @SupplierContactID is declared Int, while the other IDs in this class are sent as
        ' BigInt.
        sParams(3) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sParams(3).Direction = ParameterDirection.Input
        sParams(3).Value = SupplierContactID

        ' Only the first result table is returned, and any further result sets are dropped.
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "spAssetScreen", sParams).Tables(0)
    End Function
End Class

End Namespace
