' Wraps the database reads and writes for supplier machine configuration records (assets) as
' Shared functions and subs. Each one builds its own SqlParameter array and hands it to SqlHelper
' with Utils.ConnectionString, running either a stored procedure or inline parameterized SQL.
' There is no shared state, so the methods are independent and can be called in any order. Several
' procedures serve more than one operation and take a mode string that picks the branch:
' spSupplierScreen, spTrack365, procTransportation and rpt_MonthlyAssetUtilisation. Most lookups
' return Nothing, String.Empty, False or 0 when no row comes back, and the Try-wrapped selectors
' log exceptions through Errors.LogError and return Nothing instead of throwing.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Has only Shared members, so nothing is carried between calls. Each call passes the connection
''' string rather than a shared connection, so no transaction spans two calls.
''' </summary>
Public Class SupplierMachineConfigExtended


    ''' <summary>
    ''' Passes both id lists to rptAssetPortfolioItemsMatrix unchanged as VarChar strings; the
    ''' stored procedure decides how to read them. No empty-result guard is applied, so callers
    ''' receive the DataSet exactly as SqlHelper returns it.
    ''' </summary>
    Public Shared Function rptAssetPortfolioItemsMatrix(SupplierIds As String, MachineIds As String) As DataSet
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@SupplierIds", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierIds

        params(1) = New SqlParameter("@MachineIds", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptAssetPortfolioItemsMatrix", params)
    End Function

    Public Shared Sub deleteAsset(SupplierMachineID As Integer)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete_asset"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSupplierScreen", params)
    End Sub

    ''' <summary>
    ''' Returns AssetID from the first row of the first table, or String.Empty when the procedure
    ''' returns no row.
    ''' </summary>
    Public Shared Function getSupplierMachineAssetID_ByBookingID(BookingID As Integer) As String
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineGetAssetIDByBookingID", params)
        If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' DBNull.ToString returns an empty string, so a row whose AssetID is NULL also gives
            ' String.Empty and looks the same as "not found".
            Return ds.Tables(0).Rows(0)("AssetID").ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Reads the transport flag with inline SQL. ISNULL turns a NULL flag into 0, so a row with no
    ''' value set yields False, as does a missing row.
    ''' </summary>
    Public Shared Function isDoesTransport(SupplierMachineID As Integer) As Boolean
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isnull(isDoesTransport,0) as isDoesTransport  from SupplierMachineConfig where SupplierMachineID=@SupplierMachineID", params)
        If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' The column value comes back as Object and is converted implicitly to Boolean, so a
            ' bit 1 becomes True and 0 becomes False.
            Return ds.Tables(0).Rows(0)("isDoesTransport")
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns MachineId for the given SupplierMachineID, or 0 when no row matches. Unlike
    ''' getMachineIDBySupplierMachineId, it neither skips the query for non-positive ids nor checks
    ''' for a NULL MachineId.
    ''' </summary>
    Public Shared Function getMachineIdFromSupplierMachineId(SupplierMachineID As Integer) As Integer
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select MachineId from SupplierMachineConfig where SupplierMachineID=@SupplierMachineID", params)
        If (ds.Tables(0).Rows.Count > 0) Then
            Return ds.Tables(0).Rows(0)("MachineId")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reads AssetId directly from SupplierMachineConfig, not through a booking. A missing row
    ''' gives String.Empty, and so does a NULL AssetId because of DBNull.ToString.
    ''' </summary>
    Public Shared Function getAssetId(SupplierMachineID As Integer) As String
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "Select AssetId from SupplierMachineConfig where SupplierMachineId=@SupplierMachineId", params)
        If (ds.Tables(0).Rows.Count > 0) Then
            Return ds.Tables(0).Rows(0)("AssetId").ToString()
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Builds a SupplierMachineConfig object from the first returned row using its DataRow
    ''' constructor. Nothing means no DataSet, no table, no row or a logged exception, so callers
    ''' cannot tell "not found" from "failed".
    ''' </summary>
    Public Shared Function SelectSupplierMachineConfig_By_SupplierMachineID(SupplierMachineID As Integer) As SupplierMachineConfig
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_Select_By_SupplierMachineID", params)
            ' The guards run in this order so each indexer below is reached only when the level
            ' above it exists.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SupplierMachineConfig(ds.Tables(0).Rows(0))

        Catch ex As Exception
            ' The exception is logged and not rethrown; execution falls through to the final
            ' Return Nothing.
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the whole DataSet, including any extra tables, instead of mapping it to an object.
    ''' An empty first table is turned into Nothing, so callers test for Nothing rather than
    ''' Rows.Count.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineConfig_By_SupplierMachineID(SupplierMachineID As Integer) As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAll_By_SupplierMachineID", params)
            If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Asks spTrack365 for its "LIST" branch and returns the first table. This method has no Try or
    ''' Nothing guard, so database errors reach the caller.
    ''' </summary>
    Public Shared Function getValidMachinesForGPS() As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "LIST"

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTrack365", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function SelectMachineNameAndAssetID_By_SupplierMachineConfigID(SupplierMachineConfigID As Integer) As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineConfigID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectMachineNameAndAssetID_By_SupplierMachineConfigID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs CheckCanDeleteAsset and returns its result set, or Nothing when it yields no table or
    ''' no row. Callers read the returned rows to decide whether deleteAsset may proceed.
    ''' </summary>
    Public Shared Function CheckCanDeleteAsset(SuppliermachineConfigID As Long) As DataSet
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@SuppliermachineConfigID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SuppliermachineConfigID

        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CheckCanDeleteAsset", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            End Using

        Catch ex As Exception
            ' Chr(13) and Chr(10) form a CR LF line break, so the log entry shows the message and
            ' stack trace on separate lines along with the exception object.
            Errors.LogError.Write(ex.Message & Chr(13) & Chr(10) & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends the supplier id list as NVarChar, unlike the VarChar lists used by the other report
    ''' methods, and returns the procedure's DataSet unchanged.
    ''' </summary>
    Public Shared Function rptSupplierFleet(SupplierIDs As String) As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierIDs", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierIDs

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptSupplierFleet", params)
    End Function

    ''' <summary>
    ''' Nothing in an Integer function evaluates to 0. The method therefore returns 0 in three
    ''' cases: a non-positive id (for example -3 returns 0 with no query), no matching row, or a
    ''' NULL SupplierContactID.
    ''' </summary>
    Public Shared Function getDefaultSupplierContactID(SupplierMachineConfigID As Integer) As Integer
        If SupplierMachineConfigID <= 0 Then
            Return Nothing
        End If
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineConfigID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select SupplierContactID from SupplierMachineConfig where SupplierMachineConfigID=@SupplierMachineConfigID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            ' The DBNull test is needed because converting DBNull to Integer would throw
            ' InvalidCastException instead of returning 0.
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("SupplierContactID")) Then
                Return ds.Tables(0).Rows(0)("SupplierContactID")
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same pattern as getDefaultSupplierContactID but keyed on SupplierMachineId. It
    ''' returns MachineId, or 0 when the id is zero or negative, the row is missing, or MachineId is
    ''' NULL.
    ''' </summary>
    Public Shared Function getMachineIDBySupplierMachineId(SupplierMachineId As Integer) As Integer
        If SupplierMachineId <= 0 Then
            Return Nothing
        End If
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select MachineId from SupplierMachineconfig where SupplierMachineId=@SupplierMachineId", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("MachineId")) Then
                Return ds.Tables(0).Rows(0)("MachineId")
            End If
        End If
        Return Nothing
    End Function


    Public Shared Function SelectAll_By_SupplierIDs(SupplierIDs As String, Optional ValidOnly As Boolean = False, Optional SupplierMachineId As Integer = Nothing) As DataSet
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@SupplierIDs", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierIDs

        params(1) = New SqlParameter("@ValidOnly", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ValidOnly

        params(2) = New SqlParameter("@SupplierMachineId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierMachineId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAll_By_SupplierIDs", params)
    End Function
    ''' <summary>
    ''' Calls SupplierMachineConfig_SelectAll_By_SupplierContactID with both the contact id and the
    ''' machine id. It returns Nothing when the result is empty or an exception was logged.
    ''' </summary>
    Public Shared Function SelectAllSupplierMachineConfig_By_SupplierContactIDandMachineID(SupplierContactID As Integer, MachineID As Integer) As DataSet
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectAll_By_SupplierContactID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Passes the date range, the machine and a booking id to exclude, then reads IsAvailable from
    ''' the first row and converts it implicitly to Boolean. There is no empty-result guard, so the
    ''' procedure is expected to always return one row.
    ''' </summary>
    Public Shared Function isSupplierMachineAvailabile(FromDate As DateTime, ToDate As DateTime, SupplierMachineID As Integer, ExcludeBookingID As Integer) As Boolean
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate

        params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierMachineID

        params(3) = New SqlParameter("@ExcludeBookingID", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = ExcludeBookingID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_Available_ByDate", params)
        Return ds.Tables(0).Rows(0)("IsAvailable")

    End Function
    ''' <summary>
    ''' Uses ExecuteScalar only to run the procedure; whatever it returns is discarded. Reading is
    ''' sent as Decimal with no precision or scale set on the parameter.
    ''' </summary>
    Public Shared Sub UpdateReading(SupplierMachineConfigID As Integer, Reading As Decimal, UpdatedBy As Integer)
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineConfigID

        params(1) = New SqlParameter("@Reading", SqlDbType.Decimal)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Reading

        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_UpdateReading", params)
    End Sub
    Public Shared Sub UpdateSecondReading(SupplierMachineConfigID As Integer, SecondReading As Decimal, UpdatedBy As Integer)
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineConfigID

        params(1) = New SqlParameter("@Reading", SqlDbType.Decimal)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SecondReading

        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_UpdateSecondReading", params)
    End Sub

    ''' <summary>
    ''' Filters by supplier, machine and two attachment id lists passed as strings. It returns the
    ''' DataSet when the first table has rows, and Nothing for an empty result or a logged
    ''' exception.
    ''' </summary>
    Public Shared Function SelectBySupplierIDMachineIDAndAttachments(SupplierID As Integer, MachineID As Integer, attachmentIDs As String, attachmentSizeIDs As String) As DataSet
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@MachineID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineID

        ' With no size given, SqlClient sizes the VarChar from the value. The same applies to
        ' @AttachmentSizeIDs.
        params(2) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = attachmentIDs

        params(3) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = attachmentSizeIDs

        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectBySupplierIDMachineIDAndAttachments", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            End Using
        Catch ex As Exception

            Errors.LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Works like SelectBySupplierIDMachineIDAndAttachments but has no machine filter. The
    ''' procedure chosen is SupplierMachineConfig_SelectTransportationMachines, and the attachment
    ''' lists are passed unchanged.
    ''' </summary>
    Public Shared Function SelectBySupplierIDTransportationMachines(SupplierID As Integer, attachmentIDs As String, attachmentSizeIDs As String) As DataSet
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@AttachmentIDs", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = attachmentIDs

        params(2) = New SqlParameter("@AttachmentSizeIDs", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = attachmentSizeIDs

        Try
            Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierMachineConfig_SelectTransportationMachines", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            End Using
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the stored AssetPhoto bytes. The Object value is converted implicitly to Byte().
    ''' Nothing is returned when no row matches or the photo column is NULL.
    ''' </summary>
    Public Shared Function getAssetPhoto(SupplierMachineID As Long) As Byte()
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        Using ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "Select AssetPhoto from SupplierMachineConfig where SupplierMachineID=@SupplierMachineID", params)
            If ds.Tables(0).Rows.Count > 0 Then
                If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("AssetPhoto")) Then
                    Return ds.Tables(0).Rows(0)("AssetPhoto")
                End If
            End If
        End Using
        Return Nothing
    End Function

    Public Shared Function getAllTransportationTruck(SupplierID As Integer, SelectedIds As String) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "getTransportationTruck"

        params(1) = New SqlParameter("@SupplierID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID

        params(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SelectedIds

        Using ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTransportation", params)
            getAllTransportationTruck = ds.Tables(0)
        End Using
    End Function

    'supplier asset report
    Public Shared Function MonthlyAssetUtilisation_GetAssets(MachineIds As String, SupplierIDs As String) As DataTable
        ' Runs rpt_MonthlyAssetUtilisation in "get_asset" mode with the machine and supplier id
        ' lists. Unlike RunReport, empty strings here are sent as-is, not as NULL.
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "get_asset"

        params(1) = New SqlParameter("@MachineIds", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineIds

        params(2) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierIDs

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_MonthlyAssetUtilisation", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Calls the same report procedure in "supplier" mode with no other parameters and returns its
    ''' first table.
    ''' </summary>
    Public Shared Function MonthlyAssetUtilisation_Supplier() As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "supplier"

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_MonthlyAssetUtilisation", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Calls the same report procedure in "machine" mode with no other parameters and returns its
    ''' first table.
    ''' </summary>
    Public Shared Function MonthlyAssetUtilisation_Machine() As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "machine"

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_MonthlyAssetUtilisation", params)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Runs the report itself in "run" mode for the month given. Empty or non-positive filters
    ''' become NULL, so "no filter" reaches the procedure as NULL. For example, MachineIds "" and
    ''' SupplierMachineID 0 send NULL for both, while "3,7" and 57 send those values.
    ''' </summary>
    Public Shared Function MonthlyAssetUtilisation_RunReport(theMonth As DateTime, MachineIds As String, SupplierIds As String, SupplierMachineID As Long) As DataTable
        Dim params(4) As SqlParameter

        params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "run"

        params(1) = New SqlParameter("@MachineIds", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' MachineIds must not be Nothing, because its Length is read to decide between NULL and
        ' the list.
        If MachineIds.Length = 0 Then
            params(1).Value = DBNull.Value
        Else
            params(1).Value = MachineIds
        End If


        params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        ' Zero or a negative id means "all assets" and is sent as DBNull; a positive id narrows
        ' the report to that one asset.
        If SupplierMachineID <= 0 Then
            params(2).Value = DBNull.Value
        Else
            params(2).Value = SupplierMachineID
        End If


        params(3) = New SqlParameter("@Month", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = theMonth

        params(4) = New SqlParameter("@SupplierIds", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        ' SupplierIds gets no empty-to-NULL conversion, unlike MachineIds, so an empty string
        ' reaches the procedure as an empty string.
        params(4).Value = SupplierIds

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_MonthlyAssetUtilisation", params)
        Return ds.Tables(0)
    End Function

End Class
End Namespace
