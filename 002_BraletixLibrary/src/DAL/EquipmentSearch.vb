Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class EquipmentSearch

    Public Shared Function Search(ByVal AssetType As String, AssetID As String, ByVal Rego As String, ByVal Attachment As String, ByVal Size As String) As DataTable
        ' In Visual Basic the bound is the last index, so params(4) holds five entries, 0 to 4,
        ' one per argument.
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@AssetType", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AssetType

        ' The Attachment argument is bound to the plural @Attachments name, the same name
        ' Search_GetAttachments uses.
        params(1) = New SqlParameter("@Attachments", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Attachment

        params(2) = New SqlParameter("@Rego", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Rego

        params(3) = New SqlParameter("@AssetID", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = AssetID

        params(4) = New SqlParameter("@Size", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Size
        Try
            ' Tables(0) throws if the procedure returns no result set, and that error reaches the
            ' caller.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentSearch", params)
            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function Search_GetAttachments(ByVal SupplierMachineIDS As String, ByVal Attachment As String, ByVal Size As String) As DataTable

        ' Four entries, 0 to 3: the fixed mode, the ids and two filters.
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        ' This fixed text is what tells the procedure to run the attachments refresh rather than
        ' the plain search.
        params(0).Value = "refresh_attachments"

        params(1) = New SqlParameter("@ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineIDS

        params(2) = New SqlParameter("@Attachments", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Attachment

        params(3) = New SqlParameter("@Size", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Size

        ' There is no Try block here, so a database error, or a missing result set at Tables(0),
        ' goes straight to the caller.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentSearch", params)
        Return ds.Tables(0)

    End Function

    Public Shared Function Search_Rate(ByVal SupplierMachineIDS As String) As DataTable

        ' Two entries only: the mode and the ids, with no filter values.
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        ' A different fixed mode string from Search_GetAttachments, so the same procedure returns
        ' rate rows instead.
        params(0).Value = "refresh_rate"
        params(1) = New SqlParameter("@ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierMachineIDS
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipmentSearch", params)
        Return ds.Tables(0)

    End Function
End Class
End Namespace
