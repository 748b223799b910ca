Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Namespace DAL
Public Class AssetUtilisation


    ''' <summary>
    ''' The Selected strings are passed as given, so an empty string reaches the procedure as an
    ''' empty string rather than NULL, unlike Scheduling.getData. RefreshSupplierMachineID and
    ''' RefreshMachineID default to 0 and are sent as 0, not NULL.
    ''' </summary>
    Public Shared Function getData(ByVal FromDate As Date, ByVal Todate As Date, ByVal Mode As String, ByVal SelectedAssetGroupIDs As String, ByVal SelectedSupplierTypeIDs As String, ByVal SelectedStatusIDs As String, ByVal SelectedTags As String, ByVal SelectedDepotIDs As String, Optional RefreshSupplierMachineID As Integer = 0, Optional RefreshMachineID As Integer = 0) As DataSet

        ' Upper bound 9 gives ten parameters, bound by name rather than position.
        Dim parameterList(9) As SqlParameter
        ' A size of 0 is ignored for DateTime, so the full date and time reach the procedure as
        ' given. A Todate at midnight is not widened to the end of that day here.
        parameterList(0) = New SqlParameter("@FromDate", SqlDbType.DateTime, 0)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = FromDate

        parameterList(1) = New SqlParameter("@ToDate", SqlDbType.DateTime, 0)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = Todate

        ' Without a length, the VarChar size is taken from the value at execution time. Mode is
        ' passed through unchecked, and the lookup methods below each send a fixed value instead.
        parameterList(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(2).Direction = ParameterDirection.Input
        parameterList(2).Value = Mode

        ' The slot order differs from the argument order in the signature. Supplier types sit in
        ' slot 3 and asset groups in slot 4, and either order works.
        parameterList(3) = New SqlParameter("@SelectedSupplierTypeIDs", SqlDbType.VarChar)
        parameterList(3).Direction = ParameterDirection.Input
        parameterList(3).Value = SelectedSupplierTypeIDs

        parameterList(4) = New SqlParameter("@SelectedAssetGroupIDs", SqlDbType.VarChar)
        parameterList(4).Direction = ParameterDirection.Input
        parameterList(4).Value = SelectedAssetGroupIDs

        parameterList(5) = New SqlParameter("@SelectedStatusIDs", SqlDbType.VarChar)
        parameterList(5).Direction = ParameterDirection.Input
        parameterList(5).Value = SelectedStatusIDs

        ' The two refresh IDs are set separately. Passing only RefreshMachineID, for example 17,
        ' still sends @RefreshSupplierMachineID as 0.
        parameterList(6) = New SqlParameter("@RefreshSupplierMachineID", SqlDbType.Int)
        parameterList(6).Direction = ParameterDirection.Input
        parameterList(6).Value = RefreshSupplierMachineID

        parameterList(7) = New SqlParameter("@RefreshMachineID", SqlDbType.Int)
        parameterList(7).Direction = ParameterDirection.Input
        parameterList(7).Value = RefreshMachineID

        ' Tags and depots come first among the string arguments in the signature but fill the last
        ' two slots. A new parameter can go in any free slot once the array bound is raised to
        ' match.
        parameterList(8) = New SqlParameter("@SelectedTags", SqlDbType.VarChar)
        parameterList(8).Direction = ParameterDirection.Input
        parameterList(8).Value = SelectedTags

        parameterList(9) = New SqlParameter("@SelectedDepotIDs", SqlDbType.VarChar)
        parameterList(9).Direction = ParameterDirection.Input
        parameterList(9).Value = SelectedDepotIDs

        ' Returns the whole DataSet with every result table, not only the first.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
    End Function

    ''' <summary>
    ''' Each lookup from here down returns only the first table of its mode.
    ''' </summary>
    Public Shared Function getAssets() As DataTable
        ' Only @mode is sent here. Every other parameter of spAssetUtilisation is left out of the
        ' call, so the call relies on the procedure accepting them as omitted.
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "assets"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        ' If the procedure returns no result set for this mode, Tables(0) throws rather than
        ' returning an empty table.
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' The mode text must match what the procedure tests for, character for character. This one is
    ''' "depots".
    ''' </summary>
    Public Shared Function getDepots() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "depots"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' This mode uses an underscore, "asset_groups", unlike the camel case "supplierTypes" further
    ''' down. Copy each value exactly when adding a lookup.
    ''' </summary>
    Public Shared Function getAssetGroups() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "asset_groups"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        Return ds.Tables(0)
    End Function

    Public Shared Function getStatus() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "status"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Tags have their own mode, "tags", which is separate from the comma-free SelectedTags filter
    ''' text that getData sends.
    ''' </summary>
    Public Shared Function getAssetTags() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "tags"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' This lookup follows the same pattern of one parameter, a new DataSet and the first table. A
    ''' new lookup can copy it, changing only the mode text.
    ''' </summary>
    Public Shared Function getSupplierTypes() As DataTable
        Dim parameterList(0) As SqlParameter
        parameterList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = "supplierTypes"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spAssetUtilisation", parameterList)
        Return ds.Tables(0)
    End Function

End Class
End Namespace
