' Wraps the stored procedures behind a project lift planner. SAVE_ProjectLiftPlanner stores a
' record, and spProjectSplitPlanner handles everything else, with the @mode string deciding what
' that procedure does. The lookup methods each send one mode and return the first table. getData
' and getAssetTypes pass the selected-ID filter strings through unchanged, so their format is
' whatever the procedure parses. The change methods alter one aspect of an existing record
' identified by Id and also pass the acting user, while Edit and RefreshById read one record back.
Imports Braletix.Utils
Imports System.Data.SqlClient
Namespace DAL
Public Class ProjectLiftPlanner

    ''' <summary>
    ''' Sends every field in one call and returns the "id" column of the first row the procedure
    ''' selects. The optional foreign keys use 0 or a negative value to mean "none", while
    ''' CustomerId, Notes and UserId are passed exactly as given.
    ''' </summary>
    Public Shared Function save(ByVal Id As Long,
                                ByVal machineId As Integer,
                                ByVal SupplierMachineId As Integer,
                                ByVal CustomerId As Integer,
                                ByVal CustomerContactId As Integer,
                                ByVal SiteAddressId As Integer,
                                ByVal SiteAddressContactId As Integer,
                                ByVal StartDate As Nullable(Of Date),
                                ByVal EndDate As Nullable(Of Date),
                                ByVal Notes As String,
                                ByVal UserId As Integer) As Integer

        Dim parameters() As SqlParameter = New SqlParameter(10) {}

        parameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = Id

        parameters(1) = New SqlParameter("@machineId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        ' IIf returns Object, so machineId 5 is sent as 5 and machineId 0 is sent as DBNull.Value.
        ' The same rule applies to the other optional IDs below.
        parameters(1).Value = IIf(machineId > 0, machineId, DBNull.Value)

        parameters(2) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = IIf(SupplierMachineId > 0, SupplierMachineId, DBNull.Value)

        parameters(3) = New SqlParameter("@CustomerId", SqlDbType.Int)
        parameters(3).Direction = ParameterDirection.Input
        ' Unlike the surrounding IDs, CustomerId is not converted to NULL, so a 0 reaches the
        ' procedure as 0.
        parameters(3).Value = CustomerId

        parameters(4) = New SqlParameter("@CustomerContactId", SqlDbType.Int)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = IIf(CustomerContactId > 0, CustomerContactId, DBNull.Value)

        parameters(5) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = IIf(SiteAddressId > 0, SiteAddressId, DBNull.Value)

        parameters(6) = New SqlParameter("@SiteAddressContactId", SqlDbType.Int)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = IIf(SiteAddressContactId > 0, SiteAddressContactId, DBNull.Value)

        ' The dates are typed SqlDbType.Date, so only the day is stored and any time of day is
        ' dropped. An empty Nullable becomes NULL.
        parameters(7) = New SqlParameter("@StartDate", SqlDbType.Date)
        parameters(7).Direction = ParameterDirection.Input
        If StartDate.HasValue Then
            parameters(7).Value = StartDate.Value
        Else
            parameters(7).Value = DBNull.Value
        End If

        parameters(8) = New SqlParameter("@EndDate", SqlDbType.Date)
        parameters(8).Direction = ParameterDirection.Input
        If EndDate.HasValue Then
            parameters(8).Value = EndDate.Value
        Else
            parameters(8).Value = DBNull.Value
        End If

        ' No size is given, so the parameter length is taken from the value supplied.
        parameters(9) = New SqlParameter("@Notes", SqlDbType.NVarChar)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = Notes


        parameters(10) = New SqlParameter("@userId", SqlDbType.Int)
        parameters(10).Direction = ParameterDirection.Input
        parameters(10).Value = UserId

        ' Returns the first row of the first table, so the procedure must select the record's id.
        Dim ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SAVE_ProjectLiftPlanner", parameters)

        Return ds.Tables(0).Rows(0)("id")

    End Function

    ''' <summary>
    ''' Asks for mode "refresh_by_id" with the record Id and returns the first table of the result.
    ''' </summary>
    Public Shared Function RefreshById(ByVal Id As Long) As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(3) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_by_id"

        parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Id

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' The three selection strings go to mode "jobs" unchanged. They are added in a different order
    ''' from the arguments, which does no harm because stored procedure parameters bind by name.
    ''' </summary>
    Public Shared Function getData(ByVal SelectedAssetGroupIDs As String, SelectedSupplierTypeIDs As String, ByVal SelectedDepotIDs As String) As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(3) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "jobs"

        parameters(1) = New SqlParameter("@SelectedSupplierTypeIDs", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = SelectedSupplierTypeIDs

        parameters(2) = New SqlParameter("@SelectedAssetGroupIDs", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = SelectedAssetGroupIDs

        parameters(3) = New SqlParameter("@SelectedDepotIDs", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = SelectedDepotIDs
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function
    Public Shared Function getAssets(ByVal MachineID As Integer) As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(1) {}

        parameters(0) = New SqlParameter("@MachineID", SqlDbType.Int)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = MachineID

        ' Only this mode parameter is sized (255); the others leave the size to be inferred from
        ' the value.
        parameters(1) = New SqlParameter("@mode", SqlDbType.VarChar, 255)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = "assets"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Uses the same three filters as getData plus the planner record Id, under mode "asset_type".
    ''' </summary>
    Public Shared Function getAssetTypes(ByVal SelectedAssetGroupIDs As String, ByVal SelectedSupplierTypeIDs As String, ByVal SelectedDepotIDs As String, ByVal Id As Long) As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(4) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "asset_type"

        parameters(1) = New SqlParameter("@SelectedSupplierTypeIDs", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = SelectedSupplierTypeIDs

        parameters(2) = New SqlParameter("@SelectedAssetGroupIDs", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = SelectedAssetGroupIDs

        parameters(3) = New SqlParameter("@SelectedDepotIDs", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = SelectedDepotIDs

        parameters(4) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = Id


        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function
    Public Shared Function getAssets() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "assets"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function
    ''' <summary>
    ''' Lookup for mode "depots"; returns the first table.
    ''' </summary>
    Public Shared Function getDepots() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "depots"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Lookup for mode "siteaddress"; returns the first table.
    ''' </summary>
    Public Shared Function siteAddresses() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "siteaddress"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function
    ''' <summary>
    ''' Lookup for mode "asset_groups"; returns the first table.
    ''' </summary>
    Public Shared Function getAssetGroups() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "asset_groups"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Lookup for mode "status"; returns the first table.
    ''' </summary>
    Public Shared Function getStatus() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "status"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Lookup for mode "tags"; returns the first table.
    ''' </summary>
    Public Shared Function getAssetTags() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "tags"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Lookup for mode "supplierTypes"; returns the first table.
    ''' </summary>
    Public Shared Function getSupplierTypes() As DataTable
        Dim parameters() As SqlParameter = New SqlParameter(0) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "supplierTypes"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters).Tables(0)
    End Function

    ''' <summary>
    ''' Sets both ends of a record's period under mode "change_period" and records the acting user.
    ''' The dates are typed DateTime here, so the time of day is sent, unlike save, which sends Date
    ''' only.
    ''' </summary>
    Public Shared Sub changePeriod(ByVal Id As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal userId As Integer)
        Dim parameters() As SqlParameter = New SqlParameter(4) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "change_period"

        parameters(1) = New SqlParameter("@StartDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = startDate

        parameters(2) = New SqlParameter("@endDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = endDate

        parameters(3) = New SqlParameter("@UserId", SqlDbType.Int)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = userId

        parameters(4) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = Id

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters)
    End Sub

    ''' <summary>
    ''' Moves only the end date under mode "change_enddate". The start date is not sent, so it stays
    ''' as the procedure leaves it.
    ''' </summary>
    Public Shared Sub changeEndDate(ByVal Id As Long, ByVal endDate As Date, ByVal userId As Integer)
        Dim parameters() As SqlParameter = New SqlParameter(3) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "change_enddate"

        parameters(1) = New SqlParameter("@endDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = endDate

        parameters(2) = New SqlParameter("@UserId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = userId

        parameters(3) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Id

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters)
    End Sub

    ''' <summary>
    ''' Under mode "change_customer", a CustomerId of 0 or less is sent as NULL. This differs from
    ''' save, which passes CustomerId through unchanged.
    ''' </summary>
    Public Shared Sub changeCustomer(ByVal Id As Long, ByVal CustomerId As Integer, ByVal userId As Integer)
        Dim parameters() As SqlParameter = New SqlParameter(3) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "change_customer"

        parameters(1) = New SqlParameter("@CustomerId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = IIf(CustomerId > 0, CustomerId, DBNull.Value)


        parameters(2) = New SqlParameter("@UserId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = userId

        parameters(3) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Id

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters)
    End Sub

    ''' <summary>
    ''' Under mode "change_siteaddress", a SiteAddressId of 0 or less is sent as NULL, matching how
    ''' save treats the same key.
    ''' </summary>
    Public Shared Sub changeSiteAddress(ByVal Id As Long, ByVal SiteAddressId As Integer, ByVal userId As Integer)
        Dim parameters() As SqlParameter = New SqlParameter(3) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "change_siteaddress"

        parameters(1) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = IIf(SiteAddressId > 0, SiteAddressId, DBNull.Value)


        parameters(2) = New SqlParameter("@UserId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = userId

        parameters(3) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Id

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters)
    End Sub
    ''' <summary>
    ''' Reads one record under mode "edit". It returns Nothing when the first table has no rows, and
    ''' otherwise the first row even if more come back. If the procedure returns no table at all,
    ''' Tables(0) throws.
    ''' </summary>
    Public Shared Function Edit(ByVal Id As Long) As DataRow
        Dim parameters() As SqlParameter = New SqlParameter(1) {}

        parameters(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "edit"

        parameters(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Id

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spProjectSplitPlanner", parameters)
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        Else
            Return ds.Tables(0).Rows(0)
        End If
    End Function
End Class
End Namespace
