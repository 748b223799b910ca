' Loads and stores one user's settings row, which holds display flags, SMTP credentials, a booking
' layout, a port and a set of saved view IDs. Reads go through SqlHelper to stored procedures, and
' each returned DataRow is mapped by the DataRow constructor; that constructor calls newView
' first, so viewSetting is rebuilt before any flag is read. Writes are shared methods keyed by
' UserID. They call stored procedures or parameterized UPDATE statements, and each saves a
' different subset of columns, so no single method writes every field this class holds. The
' select, Save and Delete methods catch, log and return Nothing or -1, while the other write
' methods let database exceptions reach the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
  Public Class UserSetting
    ''' <summary>
    ''' These initial values are what an object built with the parameterless constructor holds, and
    ''' they are what the DataRow constructor keeps for a column that is DBNull.
    ''' </summary>
    Private m_UserSettingID As Integer = 0
    Private m_UserID As Integer = 0
    Private m_BookingLayout As Integer = 0
    Private m_ShowDashBoard As Boolean = False
    Private m_SmtpUsername As String = ""
    Private m_SmtpPassword As String = ""
    Private m_ShowNotesBar As Boolean = False
    ''' <summary>
    ''' Unlike the other Show flags this is a string; Save and Save_Options send it as
    ''' nvarchar(max).
    ''' </summary>
    Private m_ShowSideBar As String = ""
    Private m_Skin As String = ""
    Private m_Port As Integer = 0
    Private m_Show365Track As Boolean = False
    Private m_ShowNote As Boolean = False
    Private m_ShowChat As Boolean = False
    Private m_ShowAlert As Boolean = False
    Private m_ComplianceAlert As Boolean = False
    Private m_ShowSupplierOnHold As Boolean = False
    Private m_DashBoardNoWarning As Boolean = False
    ''' <summary>
    ''' Stays Nothing until a constructor assigns it, either directly or through newView via the
    ''' viewSetting property.
    ''' </summary>
    Private mViewSettings As ViewIDSettings = Nothing
    ''' <summary>
    ''' Starts True only for objects from the parameterless constructor; the DataRow constructor
    ''' resets it to False before reading the optional column.
    ''' </summary>
    Private m_ShowJobRequest As Boolean = True
    Private m_ShowProjectInventory As Boolean = False
    Private m_isShowMaintain365Alert As Boolean = False
    Private m_FutureOrder As Boolean = False
    Private m_AutoHideWidgetBar As Boolean = False
    Private m_ShowCivilProject As Boolean = False
    Private m_UseCustomFilter As Boolean = False
    Private m_TruckView As Boolean = False

    ''' <summary>
    ''' Leaves every field at its initializer, so viewSetting is Nothing and ShowJobRequest is True.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies arguments straight into fields with no DBNull handling. The view IDs object passed in
    ''' becomes the instance's viewSetting.
    ''' </summary>
    Public Sub New(ByVal UserSettingID As Integer, ByVal UserID As Integer, ByVal BookingLayout As Integer, ByVal ShowDashBoard As Boolean, ByVal SmtpUsername As String, ByVal SmtpPassword As String, ByVal ShowNotesBar As Boolean, ByVal ShowSideBar As String, ByVal Skin As String, Port As Integer, showAlert As Boolean, showNote As Boolean, showChat As Boolean, ShowRentalView As Boolean, ShowSupplierOnHold As Boolean, TruckView As Boolean, UseCustomFilter As Boolean, isShowMaintain365Alert As Boolean, Show365Track As Boolean, ComplianceAlert As Boolean, DashBoardNoWarning As String, ShowJobRequest As Boolean, ShowProjectInventory As Boolean, viewIds As ViewIDSettings, FutureOrder As Boolean, AutoHideWidgetBar As Boolean)
      mViewSettings = viewIds
      m_AutoHideWidgetBar = AutoHideWidgetBar
      m_UserSettingID = UserSettingID
      m_UserID = UserID
      m_BookingLayout = BookingLayout
      m_ShowDashBoard = ShowDashBoard
      m_SmtpUsername = SmtpUsername
      m_SmtpPassword = SmtpPassword
      m_ShowNotesBar = ShowNotesBar
      m_ShowSideBar = ShowSideBar
      m_Skin = Skin
      m_Port = Port
      m_ShowAlert = showAlert
      m_ShowChat = showChat
      m_ShowNote = showNote
      m_ShowSupplierOnHold = ShowSupplierOnHold
      m_TruckView = TruckView
      m_UseCustomFilter = UseCustomFilter
      m_isShowMaintain365Alert = isShowMaintain365Alert
      m_Show365Track = Show365Track
      m_ComplianceAlert = ComplianceAlert
      m_DashBoardNoWarning = DashBoardNoWarning
      m_ShowJobRequest = ShowJobRequest
      m_ShowProjectInventory = ShowProjectInventory
      m_FutureOrder = FutureOrder
    End Sub


    ''' <summary>
    ''' Maps a row from the UserSetting result sets. Columns read without a Columns.Contains check
    ''' must exist in the table, or the DataRow indexer throws. Columns read with the check are
    ''' optional and fall back to False. Values are assigned from Object, so each column must
    ''' convert to the field's type.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
      ' Read with no DBNull test: a null UserSettingID or UserID cannot convert to Integer and
      ' throws, so these two columns must always carry values.
      m_UserSettingID = Data("UserSettingID")
      m_UserID = Data("UserID")
      ' Runs before the flags so viewSetting is a fresh ViewIDSettings filled from the same row,
      ' replacing anything set earlier.
      newView(Data)
      ' Explicit 0 so a DBNull BookingLayout yields 0 whatever the field held before.
      m_BookingLayout = 0
      ' Each of these required columns is overwritten only when non-null; a DBNull leaves the
      ' field initializer's value (False, "" or 0).
      If Not TypeOf (Data("BookingLayout")) Is DBNull Then
        m_BookingLayout = Data("BookingLayout")
      End If
      If Not TypeOf (Data("ShowDashBoard")) Is DBNull Then
        m_ShowDashBoard = Data("ShowDashBoard")
      End If
      If Not TypeOf (Data("SmtpUsername")) Is DBNull Then
        m_SmtpUsername = Data("SmtpUsername")
      End If
      If Not TypeOf (Data("SmtpPassword")) Is DBNull Then
        m_SmtpPassword = Data("SmtpPassword")
      End If
      If Not TypeOf (Data("ShowNotesBar")) Is DBNull Then
        m_ShowNotesBar = Data("ShowNotesBar")
      End If
      If Not TypeOf (Data("ShowSideBar")) Is DBNull Then
        m_ShowSideBar = Data("ShowSideBar")
      End If
      If Not TypeOf (Data("Skin")) Is DBNull Then
        m_Skin = Data("Skin")
      End If
      If Not TypeOf (Data("Port")) Is DBNull Then
        m_Port = Data("Port")
      End If
      If Not TypeOf (Data("ShowChat")) Is DBNull Then
        m_ShowChat = Data("ShowChat")
      End If
      If Not TypeOf (Data("ShowAlert")) Is DBNull Then
        m_ShowAlert = Data("ShowAlert")
      End If
      If Not TypeOf (Data("ShowNote")) Is DBNull Then
        m_ShowNote = Data("ShowNote")
      End If
      If Not TypeOf (Data("ShowSupplierOnHold")) Is DBNull Then
        m_ShowSupplierOnHold = Data("ShowSupplierOnHold")
      End If
      ' Same rule written as default-then-overwrite: Equals against DBNull.Value tests for a null
      ' just as the TypeOf checks above do. The column itself is still required.
      m_TruckView = False
      If Not Equals(Data("TruckView"), DBNull.Value) Then
        m_TruckView = Data("TruckView")
      End If
      m_UseCustomFilter = False
      If Not Equals(Data("UseCustomFilter"), DBNull.Value) Then
        m_UseCustomFilter = Data("UseCustomFilter")
      End If
      m_isShowMaintain365Alert = False
      If Not Equals(Data("isShowMaintain365Alert"), DBNull.Value) Then
        m_isShowMaintain365Alert = Data("isShowMaintain365Alert")
      End If
      m_Show365Track = False
      If Not Equals(Data("Show365Track"), DBNull.Value) Then
        m_Show365Track = Data("Show365Track")
      End If
      m_ShowProjectInventory = False
      If Not Equals(Data("ShowProjectInventory"), DBNull.Value) Then
        m_ShowProjectInventory = Data("ShowProjectInventory")
      End If
      m_ComplianceAlert = False
      If Not Equals(Data("ComplianceAlert"), DBNull.Value) Then
        m_ComplianceAlert = Data("ComplianceAlert")
      End If
      m_DashBoardNoWarning = False
      ' Optional column: a table without DashBoardNoWarning, or a null in it, leaves False. For
      ' example, a result set from a procedure that omits the column still constructs
      ' successfully.
      If Data.Table.Columns.Contains("DashBoardNoWarning") Then
        If Not TypeOf (Data("DashBoardNoWarning")) Is DBNull Then
          m_DashBoardNoWarning = Data("DashBoardNoWarning")
        End If
      End If
      ' Reset to False here even though the field starts True. A row lacking ShowJobRequest
      ' therefore gives False, while New() with no row gives True.
      m_ShowJobRequest = False
      If Data.Table.Columns.Contains("ShowJobRequest") Then
        If Not TypeOf (Data("ShowJobRequest")) Is DBNull Then
          m_ShowJobRequest = Data("ShowJobRequest")
        End If
      End If
      ' Optional, same as above: missing or null means False.
      m_FutureOrder = False
      If Data.Table.Columns.Contains("FutureOrder") Then
        If Not TypeOf (Data("FutureOrder")) Is DBNull Then
          m_FutureOrder = Data("FutureOrder")
        End If
      End If

      ' Optional column; AutoHideWidgetBar is written back only through Save_Options.
      m_AutoHideWidgetBar = False
      If Data.Table.Columns.Contains("AutoHideWidgetBar") Then
        If Not TypeOf (Data("AutoHideWidgetBar")) Is DBNull Then
          m_AutoHideWidgetBar = Data("AutoHideWidgetBar")
        End If
      End If
      ' Optional column; ShowCivilProject is written back only through Save_Options among the
      ' shown save methods.
      m_ShowCivilProject = False
      If Data.Table.Columns.Contains("ShowCivilProject") Then
        If Not TypeOf (Data("ShowCivilProject")) Is DBNull Then
          m_ShowCivilProject = Data("ShowCivilProject")
        End If
      End If
    End Sub

    ''' <summary>
    ''' Builds a new ViewIDSettings from the row's view ID columns and stores it through the
    ''' viewSetting property. The first group of columns is required and only non-null values are
    ''' copied. The later group is guarded by Columns.Contains, so older result sets without those
    ''' columns still load.
    ''' </summary>
    Private Sub newView(data As DataRow)
      viewSetting = New ViewIDSettings
      ' Required column: its absence throws from the DataRow indexer and aborts the whole
      ' constructor.
      If Not TypeOf (data("BookingEquipmentViewID")) Is DBNull Then viewSetting.BookingEquipmentViewID = data("BookingEquipmentViewID")
      If Not TypeOf (data("UserViewID")) Is DBNull Then viewSetting.UserViewID = data("UserViewID")
      If Not TypeOf (data("PickupViewID")) Is DBNull Then viewSetting.PickupViewID = data("PickupViewID")
      If Not TypeOf (data("DeliveryViewID")) Is DBNull Then viewSetting.DeliveryViewID = data("DeliveryViewID")
      If Not TypeOf (data("SiteMoveViewID")) Is DBNull Then viewSetting.SiteMoveViewID = data("SiteMoveViewID")
      If Not TypeOf (data("VisualizeViewId_Asset")) Is DBNull Then viewSetting.VisualizeViewId_Asset = data("VisualizeViewId_Asset")
      If Not TypeOf (data("VisualizeViewId_OP")) Is DBNull Then viewSetting.VisualizeViewId_OP = data("VisualizeViewId_OP")
      If Not TypeOf (data("PlanningBoardViewID_Asset")) Is DBNull Then viewSetting.PlanningBoardViewID_Asset = data("PlanningBoardViewID_Asset")
      If Not TypeOf (data("PlanningBoardViewID_OP")) Is DBNull Then viewSetting.PlanningBoardViewID_OP = data("PlanningBoardViewID_OP")
      If Not TypeOf (data("Availability_Asset")) Is DBNull Then viewSetting.Availability_Asset = data("Availability_Asset")
      If Not TypeOf (data("Availability_OP")) Is DBNull Then viewSetting.Availability_OP = data("Availability_OP")
      ' Column PlanningBoardJobViewId feeds property PlanningBoardJobViewID; the DataRow indexer
      ' matches column names case-insensitively when no exact match exists, but the property name
      ' is fixed here.
      If Not TypeOf (data("PlanningBoardJobViewId")) Is DBNull Then viewSetting.PlanningBoardJobViewID = data("PlanningBoardJobViewId")
      If Not TypeOf (data("DocketViewId")) Is DBNull Then viewSetting.DocketViewId = data("DocketViewId")
      If Not TypeOf (data("SiteMoveViewID")) Is DBNull Then viewSetting.SiteMoveViewID = data("SiteMoveViewID")
      ' The single-line nested If copies the value only when the column exists and is non-null.
      ' Otherwise the property keeps whatever the new ViewIDSettings starts with.
      If data.Table.Columns.Contains("AssetRegisterViewId") Then If Not TypeOf (data("AssetRegisterViewId")) Is DBNull Then viewSetting.AssetRegisterViewID = data("AssetRegisterViewId")
      If data.Table.Columns.Contains("AssetUtilisationViewID") Then If Not TypeOf (data("AssetUtilisationViewID")) Is DBNull Then viewSetting.AssetUtilisationViewID = data("AssetUtilisationViewID")
      If data.Table.Columns.Contains("OperatorUtilisationViewID") Then If Not TypeOf (data("OperatorUtilisationViewID")) Is DBNull Then viewSetting.OperatorUtilisationViewID = data("OperatorUtilisationViewID")
      If data.Table.Columns.Contains("TimeSheetDetailViewID") Then If Not TypeOf (data("TimeSheetDetailViewID")) Is DBNull Then viewSetting.TimeSheetDetailViewID = data("TimeSheetDetailViewID")
      If data.Table.Columns.Contains("TransportationDocketedViewId") Then If Not TypeOf (data("TransportationDocketedViewId")) Is DBNull Then viewSetting.TransportationDocketedViewId = data("TransportationDocketedViewId")
      If data.Table.Columns.Contains("VisualizeJobsViewID") Then If Not TypeOf (data("VisualizeJobsViewID")) Is DBNull Then viewSetting.VisualizeJobsViewID = data("VisualizeJobsViewID")
      If data.Table.Columns.Contains("AssetUtilisationTreeViewID") Then If Not TypeOf (data("AssetUtilisationTreeViewID")) Is DBNull Then viewSetting.AssetUtilisationTreeViewID = data("AssetUtilisationTreeViewID")
      If data.Table.Columns.Contains("SupplierEquipmentViewId") Then If Not TypeOf (data("SupplierEquipmentViewId")) Is DBNull Then viewSetting.SupplierEquipmentViewId = data("SupplierEquipmentViewId")
      If data.Table.Columns.Contains("DocketDetailViewId") Then If Not TypeOf (data("DocketDetailViewId")) Is DBNull Then viewSetting.DocketDetailViewId = data("DocketDetailViewId")
      If data.Table.Columns.Contains("QuoteListViewId") Then If Not TypeOf (data("QuoteListViewId")) Is DBNull Then viewSetting.QuoteListViewId = data("QuoteListViewId")
      If data.Table.Columns.Contains("TruckQuoteListViewId") Then If Not TypeOf (data("TruckQuoteListViewId")) Is DBNull Then viewSetting.TruckQuoteListViewId = data("TruckQuoteListViewId")
      If data.Table.Columns.Contains("ProjectQuoteListViewId") Then If Not TypeOf (data("ProjectQuoteListViewId")) Is DBNull Then viewSetting.ProjectQuoteListViewId = data("ProjectQuoteListViewId")
      If data.Table.Columns.Contains("CraneQuoteListViewId") Then If Not TypeOf (data("CraneQuoteListViewId")) Is DBNull Then viewSetting.CraneQuoteListViewId = data("CraneQuoteListViewId")
      If data.Table.Columns.Contains("CraneQuoteItemViewId") Then If Not TypeOf (data("CraneQuoteItemViewId")) Is DBNull Then viewSetting.CraneQuoteItemViewId = data("CraneQuoteItemViewId")
      If data.Table.Columns.Contains("CivilProject_JobViewId") Then If Not TypeOf (data("CivilProject_JobViewId")) Is DBNull Then viewSetting.CivilProject_JobViewId = data("CivilProject_JobViewId")
      If data.Table.Columns.Contains("CivilProject_LabourViewId") Then If Not TypeOf (data("CivilProject_LabourViewId")) Is DBNull Then viewSetting.CivilProject_LabourViewId = data("CivilProject_LabourViewId")
      If data.Table.Columns.Contains("CivilProject_JobSearchViewId") Then If Not TypeOf (data("CivilProject_JobSearchViewId")) Is DBNull Then viewSetting.CivilProject_JobSearchViewId = data("CivilProject_JobSearchViewId")
      ' Column ComplianceViewId is stored in the property spelled ComplienceAlertViewId; a rename
      ' on either side must keep this mapping.
      If data.Table.Columns.Contains("ComplianceViewId") Then If Not TypeOf (data("ComplianceViewId")) Is DBNull Then viewSetting.ComplienceAlertViewId = data("ComplianceViewId")
      If data.Table.Columns.Contains("InvoiceSaleViewId") Then If Not TypeOf (data("InvoiceSaleViewId")) Is DBNull Then viewSetting.InvoiceSaleViewId = data("InvoiceSaleViewId")
      If data.Table.Columns.Contains("InvoicePurchaseViewId") Then If Not TypeOf (data("InvoicePurchaseViewId")) Is DBNull Then viewSetting.InvoicePurchaseViewId = data("InvoicePurchaseViewId")
      If data.Table.Columns.Contains("CivilInvoiceItemId") Then If Not TypeOf (data("CivilInvoiceItemId")) Is DBNull Then viewSetting.CivilInvoiceItemId = data("CivilInvoiceItemId")
      If data.Table.Columns.Contains("MaintenaceAlertViewId") Then If Not TypeOf (data("MaintenaceAlertViewId")) Is DBNull Then viewSetting.MaintenaceAlertViewId = data("MaintenaceAlertViewId")
      If data.Table.Columns.Contains("InvoiceViewId") Then If Not TypeOf (data("InvoiceViewId")) Is DBNull Then viewSetting.InvoiceViewId = data("InvoiceViewId")
      If data.Table.Columns.Contains("ContactViewId") Then If Not TypeOf (data("ContactViewId")) Is DBNull Then viewSetting.ContactViewId = data("ContactViewId")
      ' These four IDs are forced to 0 before their optional read, so a missing or null column
      ' yields 0 regardless of ViewIDSettings' own initial value.
      viewSetting.CraneSetupViewId = 0
      If data.Table.Columns.Contains("CraneSetupViewId") Then If Not TypeOf (data("CraneSetupViewId")) Is DBNull Then viewSetting.CraneSetupViewId = data("CraneSetupViewId")
      viewSetting.CraneAssetViewId = 0
      If data.Table.Columns.Contains("CraneAssetViewId") Then If Not TypeOf (data("CraneAssetViewId")) Is DBNull Then viewSetting.CraneAssetViewId = data("CraneAssetViewId")
      viewSetting.SupplierSearchWidgetViewId = 0
      If data.Table.Columns.Contains("SupplierSearchWidgetViewId") Then If Not TypeOf (data("SupplierSearchWidgetViewId")) Is DBNull Then viewSetting.SupplierSearchWidgetViewId = data("SupplierSearchWidgetViewId")
      viewSetting.CustomerSearchWidgetViewId = 0
      If data.Table.Columns.Contains("CustomerSearchWidgetViewId") Then If Not TypeOf (data("CustomerSearchWidgetViewId")) Is DBNull Then viewSetting.CustomerSearchWidgetViewId = data("CustomerSearchWidgetViewId")

    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from UserSetting_SelectAll for callers that bind tables directly.
    ''' Any exception is logged and Nothing is returned, so callers must test for Nothing.
    ''' </summary>
    Public Shared Function SelectAllUserSetting() As DataSet
      Try
        Return SqlHelper.ExecuteDataset( _
                             Utils.ConnectionString, _
                             CommandType.StoredProcedure, _
                             "UserSetting_SelectAll")
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ''' <summary>
    ''' Same query as SelectAllUserSetting, mapped through the DataRow constructor. An empty table
    ''' gives an empty list. If any row fails to map, for example because a required column is
    ''' missing, the exception is caught, the partly built list is dropped, and Nothing is returned.
    ''' </summary>
    Public Shared Function SelectAllAsListUserSetting() As List(Of UserSetting)
      Dim resultList As New List(Of UserSetting)
      Try
        Dim ds As DataSet = SqlHelper.ExecuteDataset( _
                                                   Utils.ConnectionString, _
                                                   CommandType.StoredProcedure, _
                                                   "UserSetting_SelectAll")

        ' Only the first table is used; if the dataset has no tables, Tables(0) throws and the
        ' catch returns Nothing.
        For Each row As DataRow In ds.Tables(0).Rows
          resultList.Add(New UserSetting(row))
        Next

        Return resultList
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ''' <summary>
    ''' Sets only ShowDashBoard for every row with this userId; if no row matches, nothing is
    ''' written and nothing reports it. No Try, so SQL errors reach the caller.
    ''' </summary>
    Public Shared Sub changeShowDashboard(userId As Integer, showdashboard As Boolean)
      ' A VB array bound is the last index, so myparams(1) holds two parameters; the same rule
      ' gives Save 38 slots from myparams(37).
      Dim myparams(1) As SqlParameter
      myparams(0) = New SqlParameter("@userId", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = userId

      myparams(1) = New SqlParameter("@ShowDashBoard", SqlDbType.Bit)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = showdashboard

      SqlHelper.ExecuteNonQuery( _
         Utils.ConnectionString, _
         CommandType.Text, _
         "update UserSetting set ShowDashBoard=@ShowDashBoard where userId=@userId", myparams)
    End Sub

    ''' <summary>
    ''' Looks up by UserSettingID, the row key, not by UserID. It returns Nothing when the call
    ''' fails, when no table comes back, or when the table is empty. Otherwise it maps only the
    ''' first row.
    ''' </summary>
    Public Shared Function SelectUserSetting(ByVal UserSettingID As Integer) As UserSetting
      Dim myparams(0) As SqlParameter

      myparams(0) = New SqlParameter("@UserSettingID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserSettingID

      Try
        Dim myDS As DataSet = SqlHelper.ExecuteDataset( _
                                                       Utils.ConnectionString, _
                                                       CommandType.StoredProcedure, _
                                                       "UserSetting_Select", _
                                                       myparams)
        ' The three guards run in order so each later index, Tables(0) and then Rows(0), is known
        ' to exist.
        If myDS Is Nothing Then Return Nothing
        If myDS.Tables.Count < 1 Then Return Nothing
        If myDS.Tables(0).Rows.Count < 1 Then Return Nothing

        Return (New UserSetting(myDS.Tables(0).Rows(0)))
      Catch ex As Exception
        LogError.Write(ex)
      End Try

      Return Nothing
    End Function

    ''' <summary>
    ''' Full save through Save_UserSetting. Returns 0 when the call completes without an exception
    ''' and -1 after logging one. The parameters are built before the Try, so a Nothing viewIds
    ''' throws NullReferenceException to the caller instead of producing -1. It does not send
    ''' AutoHideWidgetBar or ShowCivilProject; those go through Save_Options.
    ''' </summary>
    Public Shared Function Save(ByVal UserID As Integer, ByVal BookingLayout As Integer, ByVal ShowDashBoard As Boolean, ByVal SmtpUsername As String, ByVal SmtpPassword As String, ByVal ShowNotesBar As Boolean, ByVal ShowSideBar As String, ByVal Skin As String, Port As Integer, shownote As Boolean, showalert As Boolean, showchat As Boolean, ShowRentalView As Boolean, ShowSupplierOnHold As Boolean, TruckView As Boolean, UseCustomFilter As Boolean, isShowMaintain365Alert As Boolean, Show365Track As Boolean, ComplianceAlert As Boolean, DashBoardNoWarning As Boolean, ShowJobRequest As Boolean, ShowProjectInventory As Boolean, viewIds As ViewIDSettings, FutureOrder As Boolean) As Integer
      Dim myparams(37) As SqlParameter

      myparams(0) = New SqlParameter("@UserSettingID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      ' Always sent as 0, whatever the caller's row holds; UserID is the only caller-supplied
      ' identity.
      myparams(0).Value = 0

      myparams(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = UserID

      myparams(2) = New SqlParameter("@BookingLayout", SqlDbType.Int, 4)
      myparams(2).Direction = ParameterDirection.Input
      myparams(2).Value = BookingLayout

      myparams(3) = New SqlParameter("@ShowDashBoard", SqlDbType.Bit, 1)
      myparams(3).Direction = ParameterDirection.Input
      myparams(3).Value = ShowDashBoard

      ' Input strings longer than the declared size are truncated by SqlParameter. A 120-character
      ' username sends only its first 100 characters, and the password is handled the same way.
      myparams(4) = New SqlParameter("@SmtpUsername", SqlDbType.NVarChar, 100)
      myparams(4).Direction = ParameterDirection.Input
      myparams(4).Value = SmtpUsername

      myparams(5) = New SqlParameter("@SmtpPassword", SqlDbType.NVarChar, 100)
      myparams(5).Direction = ParameterDirection.Input
      myparams(5).Value = SmtpPassword

      myparams(6) = New SqlParameter("@ShowNotesBar", SqlDbType.Bit, 1)
      myparams(6).Direction = ParameterDirection.Input
      myparams(6).Value = ShowNotesBar

      ' Size -1 declares nvarchar(max), so ShowSideBar is not truncated.
      myparams(7) = New SqlParameter("@ShowSideBar", SqlDbType.NVarChar, -1)
      myparams(7).Direction = ParameterDirection.Input
      myparams(7).Value = ShowSideBar

      ' VarChar is non-Unicode and capped at 255; a longer skin name is cut at 255 characters.
      myparams(8) = New SqlParameter("@Skin", SqlDbType.VarChar, 255)
      myparams(8).Direction = ParameterDirection.Input
      myparams(8).Value = Skin

      myparams(9) = New SqlParameter("@Port", SqlDbType.Int, 0)
      myparams(9).Direction = ParameterDirection.Input
      myparams(9).Value = Port

      myparams(10) = New SqlParameter("@showalert", SqlDbType.Bit, 0)
      myparams(10).Direction = ParameterDirection.Input
      myparams(10).Value = showalert

      myparams(11) = New SqlParameter("@showchat", SqlDbType.Bit, 0)
      myparams(11).Direction = ParameterDirection.Input
      myparams(11).Value = showchat

      myparams(12) = New SqlParameter("@shownote", SqlDbType.Bit, 0)
      myparams(12).Direction = ParameterDirection.Input
      myparams(12).Value = shownote

      ' ShowRentalView has no field in this class; it reaches the database only through Save and
      ' Save_Options.
      myparams(13) = New SqlParameter("@ShowRentalView", SqlDbType.Bit, 0)
      myparams(13).Direction = ParameterDirection.Input
      myparams(13).Value = ShowRentalView

      myparams(14) = New SqlParameter("@ShowSupplierOnHold", SqlDbType.Bit)
      myparams(14).Direction = ParameterDirection.Input
      myparams(14).Value = ShowSupplierOnHold

      myparams(15) = New SqlParameter("@TruckView", SqlDbType.Bit)
      myparams(15).Direction = ParameterDirection.Input
      myparams(15).Value = TruckView

      myparams(16) = New SqlParameter("@UseCustomFilter", SqlDbType.Bit)
      myparams(16).Direction = ParameterDirection.Input
      myparams(16).Value = UseCustomFilter

      myparams(17) = New SqlParameter("@isShowMaintain365Alert", SqlDbType.Bit)
      myparams(17).Direction = ParameterDirection.Input
      myparams(17).Value = isShowMaintain365Alert

      myparams(18) = New SqlParameter("@Show365Track", SqlDbType.Bit)
      myparams(18).Direction = ParameterDirection.Input
      myparams(18).Value = Show365Track

      myparams(19) = New SqlParameter("@ComplianceAlert", SqlDbType.Bit)
      myparams(19).Direction = ParameterDirection.Input
      myparams(19).Value = ComplianceAlert

      myparams(20) = New SqlParameter("@DashBoardNoWarning", SqlDbType.Bit)
      myparams(20).Direction = ParameterDirection.Input
      myparams(20).Value = DashBoardNoWarning

      myparams(21) = New SqlParameter("@ShowJobRequest", SqlDbType.Bit)
      myparams(21).Direction = ParameterDirection.Input
      myparams(21).Value = ShowJobRequest

      myparams(22) = New SqlParameter("@ShowProjectInventory", SqlDbType.Bit)
      myparams(22).Direction = ParameterDirection.Input
      myparams(22).Value = ShowProjectInventory


      ' View IDs are sent from viewIds. For a stored procedure SqlClient binds parameters by name,
      ' so the array order here need not match SaveViews or the procedure's declaration order.
      myparams(23) = New SqlParameter("@UserViewID", SqlDbType.Int)
      myparams(23).Direction = ParameterDirection.Input
      myparams(23).Value = viewIds.UserViewID

      myparams(24) = New SqlParameter("@BookingEquipmentViewID", SqlDbType.Int)
      myparams(24).Direction = ParameterDirection.Input
      myparams(24).Value = viewIds.BookingEquipmentViewID

      myparams(25) = New SqlParameter("@PickupViewID", SqlDbType.Int)
      myparams(25).Direction = ParameterDirection.Input
      myparams(25).Value = viewIds.PickupViewID

      myparams(26) = New SqlParameter("@DeliveryViewID", SqlDbType.Int)
      myparams(26).Direction = ParameterDirection.Input
      myparams(26).Value = viewIds.DeliveryViewID

      myparams(27) = New SqlParameter("@VisualizeViewId_Asset", SqlDbType.Int)
      myparams(27).Direction = ParameterDirection.Input
      myparams(27).Value = viewIds.VisualizeViewId_Asset

      myparams(28) = New SqlParameter("@VisualizeViewId_OP", SqlDbType.Int)
      myparams(28).Direction = ParameterDirection.Input
      myparams(28).Value = viewIds.VisualizeViewId_OP

      myparams(29) = New SqlParameter("@PlanningBoardViewID_Asset", SqlDbType.Int)
      myparams(29).Direction = ParameterDirection.Input
      myparams(29).Value = viewIds.PlanningBoardViewID_Asset

      myparams(30) = New SqlParameter("@PlanningBoardViewID_OP", SqlDbType.Int)
      myparams(30).Direction = ParameterDirection.Input
      myparams(30).Value = viewIds.PlanningBoardViewID_OP

      myparams(31) = New SqlParameter("@Availability_Asset", SqlDbType.Int)
      myparams(31).Direction = ParameterDirection.Input
      myparams(31).Value = viewIds.Availability_Asset

      myparams(32) = New SqlParameter("@Availability_OP", SqlDbType.Int)
      myparams(32).Direction = ParameterDirection.Input
      myparams(32).Value = viewIds.Availability_OP

      myparams(33) = New SqlParameter("@PlanningBoardJobViewId", SqlDbType.Int)
      myparams(33).Direction = ParameterDirection.Input
      myparams(33).Value = viewIds.PlanningBoardJobViewID

      myparams(34) = New SqlParameter("@DocketViewId", SqlDbType.Int)
      myparams(34).Direction = ParameterDirection.Input
      myparams(34).Value = viewIds.DocketViewId

      myparams(35) = New SqlParameter("@SiteMoveViewID", SqlDbType.Int)
      myparams(35).Direction = ParameterDirection.Input
      ' Only the view IDs up to AssetRegisterViewID are sent here; the utilisation views are saved
      ' by SaveViews.
      myparams(35).Value = viewIds.SiteMoveViewID

      myparams(36) = New SqlParameter("@AssetRegisterViewId", SqlDbType.Int)
      myparams(36).Direction = ParameterDirection.Input
      myparams(36).Value = viewIds.AssetRegisterViewID


      myparams(37) = New SqlParameter("@FutureOrder", SqlDbType.Bit)
      myparams(37).Direction = ParameterDirection.Input
      myparams(37).Value = FutureOrder

      Try
        ' The scalar result is discarded; success means only that no exception was raised.
        SqlHelper.ExecuteScalar( _
                               Utils.ConnectionString, _
                               CommandType.StoredProcedure, _
                               "Save_UserSetting", myparams)
        Return 0
      Catch ex As Exception
        LogError.Write(ex)
      End Try
      Return -1
    End Function

    ''' <summary>
    ''' Updates DisableRecurringPrompt for every row with this UserID. The DataRow constructor never
    ''' reads that column, so the value is stored but not loaded into this class. Exceptions
    ''' propagate.
    ''' </summary>
    Public Shared Sub SaveSetting_Job(ByVal UserID As Integer, ByVal DisableRecurringPrompt As Boolean)
      Dim myparams(1) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@DisableRecurringPrompt", SqlDbType.Bit)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = DisableRecurringPrompt

      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.Text, _
                              "Update UserSetting set DisableRecurringPrompt=@DisableRecurringPrompt Where UserID=@UserID", myparams)

    End Sub

    ''' <summary>
    ''' Writes DashBoardNoWarning alone. The DataRow constructor reads it back only when the result
    ''' set includes that optional column.
    ''' </summary>
    Public Shared Sub SaveSetting_PlanningBoard(ByVal UserID As Integer, ByVal DashBoardNoWarning As Boolean)
      Dim myparams(1) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@DashBoardNoWarning", SqlDbType.Bit)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = DashBoardNoWarning

      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.Text, _
                              "Update UserSetting set DashBoardNoWarning=@DashBoardNoWarning Where UserID=@UserID", myparams)

    End Sub

    ''' <summary>
    ''' Saves just the two SMTP strings through Save_UserSetting_SMTP; they are truncated to 100
    ''' characters as in Save. No Try, so failures reach the caller.
    ''' </summary>
    Public Shared Sub Save_SMTP(ByVal UserID As Integer, ByVal SmtpUsername As String, ByVal SmtpPassword As String)
      Dim myparams(2) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@SmtpUsername", SqlDbType.NVarChar, 100)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = SmtpUsername

      myparams(2) = New SqlParameter("@SmtpPassword", SqlDbType.NVarChar, 100)
      myparams(2).Direction = ParameterDirection.Input
      myparams(2).Value = SmtpPassword

      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.StoredProcedure, _
                              "Save_UserSetting_SMTP", myparams)
    End Sub

    ''' <summary>
    ''' Saves the display options without touching BookingLayout, SMTP credentials,
    ''' DashBoardNoWarning or any view ID. Unlike Save, it includes ShowDashBoard, AutoHideWidgetBar
    ''' and ShowCivilProject. No Try, so failures reach the caller.
    ''' </summary>
    Public Shared Sub Save_Options(ByVal UserID As Integer, ByVal ShowNotesBar As Boolean, ByVal ShowSideBar As String, ByVal Skin As String, Port As Integer, shownote As Boolean, showalert As Boolean, showchat As Boolean, ShowRentalView As Boolean, ShowSupplierOnHold As Boolean, TruckView As Boolean, UseCustomFilter As Boolean, isShowMaintain365Alert As Boolean, Show365Track As Boolean, ComplianceAlert As Boolean, ShowJobRequest As Boolean, ShowProjectInventory As Boolean, FutureOrder As Boolean, ShowDashboard As Boolean, AutoHideWidgetBar As Boolean, ShowCivilProject As Boolean)
      ' Twenty-one parameters, indices 0 through 20, each filled below.
      Dim myparams(20) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@ShowNotesBar", SqlDbType.Bit, 1)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = ShowNotesBar

      myparams(2) = New SqlParameter("@ShowSideBar", SqlDbType.NVarChar, -1)
      myparams(2).Direction = ParameterDirection.Input
      myparams(2).Value = ShowSideBar

      myparams(3) = New SqlParameter("@Skin", SqlDbType.VarChar, 255)
      myparams(3).Direction = ParameterDirection.Input
      myparams(3).Value = Skin

      myparams(4) = New SqlParameter("@Port", SqlDbType.Int, 0)
      myparams(4).Direction = ParameterDirection.Input
      myparams(4).Value = Port

      myparams(5) = New SqlParameter("@showalert", SqlDbType.Bit, 0)
      myparams(5).Direction = ParameterDirection.Input
      myparams(5).Value = showalert

      myparams(6) = New SqlParameter("@showchat", SqlDbType.Bit, 0)
      myparams(6).Direction = ParameterDirection.Input
      myparams(6).Value = showchat

      myparams(7) = New SqlParameter("@shownote", SqlDbType.Bit, 0)
      myparams(7).Direction = ParameterDirection.Input
      myparams(7).Value = shownote

      myparams(8) = New SqlParameter("@ShowRentalView", SqlDbType.Bit, 0)
      myparams(8).Direction = ParameterDirection.Input
      myparams(8).Value = ShowRentalView

      myparams(9) = New SqlParameter("@ShowSupplierOnHold", SqlDbType.Bit)
      myparams(9).Direction = ParameterDirection.Input
      myparams(9).Value = ShowSupplierOnHold

      myparams(10) = New SqlParameter("@TruckView", SqlDbType.Bit)
      myparams(10).Direction = ParameterDirection.Input
      myparams(10).Value = TruckView

      myparams(11) = New SqlParameter("@UseCustomFilter", SqlDbType.Bit)
      myparams(11).Direction = ParameterDirection.Input
      myparams(11).Value = UseCustomFilter

      myparams(12) = New SqlParameter("@isShowMaintain365Alert", SqlDbType.Bit)
      myparams(12).Direction = ParameterDirection.Input
      myparams(12).Value = isShowMaintain365Alert

      myparams(13) = New SqlParameter("@Show365Track", SqlDbType.Bit)
      myparams(13).Direction = ParameterDirection.Input
      myparams(13).Value = Show365Track


      myparams(14) = New SqlParameter("@ComplianceAlert", SqlDbType.Bit)
      myparams(14).Direction = ParameterDirection.Input
      myparams(14).Value = ComplianceAlert


      myparams(15) = New SqlParameter("@ShowJobRequest", SqlDbType.Bit)
      myparams(15).Direction = ParameterDirection.Input
      myparams(15).Value = ShowJobRequest

      myparams(16) = New SqlParameter("@ShowProjectInventory", SqlDbType.Bit)
      myparams(16).Direction = ParameterDirection.Input
      myparams(16).Value = ShowProjectInventory


      myparams(17) = New SqlParameter("@FutureOrder", SqlDbType.Bit)
      myparams(17).Direction = ParameterDirection.Input
      myparams(17).Value = FutureOrder

      ' The procedure parameter is @ShowDashBoard while the argument is ShowDashboard; only the
      ' parameter name matters for binding.
      myparams(18) = New SqlParameter("@ShowDashBoard", SqlDbType.Bit)
      myparams(18).Direction = ParameterDirection.Input
      myparams(18).Value = ShowDashboard

      myparams(19) = New SqlParameter("@AutoHideWidgetBar", SqlDbType.Bit)
      myparams(19).Direction = ParameterDirection.Input
      myparams(19).Value = AutoHideWidgetBar

      myparams(20) = New SqlParameter("@ShowCivilProject", SqlDbType.Bit)
      myparams(20).Direction = ParameterDirection.Input
      myparams(20).Value = ShowCivilProject

      ' ExecuteScalar's return is ignored; this call is used only for its side effect.
      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.StoredProcedure, _
                              "Save_UserSetting_Options", myparams)
    End Sub

    ''' <summary>
    ''' Saves the view IDs through Save_UserSetting_Views, including AssetUtilisationViewID and
    ''' OperatorUtilisationViewID, which Save does not send. viewIds must not be Nothing, or reading
    ''' its first property throws before the call.
    ''' </summary>
    Public Shared Sub SaveViews(ByVal UserID As Integer, viewIds As ViewIDSettings)
      Dim myparams(17) As SqlParameter

      myparams(1) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = UserID

      myparams(2) = New SqlParameter("@UserViewID", SqlDbType.Int)
      myparams(2).Direction = ParameterDirection.Input
      myparams(2).Value = viewIds.UserViewID

      myparams(3) = New SqlParameter("@BookingEquipmentViewID", SqlDbType.Int)
      myparams(3).Direction = ParameterDirection.Input
      myparams(3).Value = viewIds.BookingEquipmentViewID

      myparams(4) = New SqlParameter("@PickupViewID", SqlDbType.Int)
      myparams(4).Direction = ParameterDirection.Input
      myparams(4).Value = viewIds.PickupViewID

      myparams(5) = New SqlParameter("@DeliveryViewID", SqlDbType.Int)
      myparams(5).Direction = ParameterDirection.Input
      myparams(5).Value = viewIds.DeliveryViewID

      myparams(6) = New SqlParameter("@VisualizeViewId_Asset", SqlDbType.Int)
      myparams(6).Direction = ParameterDirection.Input
      myparams(6).Value = viewIds.VisualizeViewId_Asset

      myparams(7) = New SqlParameter("@VisualizeViewId_OP", SqlDbType.Int)
      myparams(7).Direction = ParameterDirection.Input
      myparams(7).Value = viewIds.VisualizeViewId_OP

      myparams(8) = New SqlParameter("@PlanningBoardViewID_Asset", SqlDbType.Int)
      myparams(8).Direction = ParameterDirection.Input
      myparams(8).Value = viewIds.PlanningBoardViewID_Asset

      myparams(9) = New SqlParameter("@PlanningBoardViewID_OP", SqlDbType.Int)
      myparams(9).Direction = ParameterDirection.Input
      myparams(9).Value = viewIds.PlanningBoardViewID_OP

      myparams(10) = New SqlParameter("@Availability_Asset", SqlDbType.Int)
      myparams(10).Direction = ParameterDirection.Input
      myparams(10).Value = viewIds.Availability_Asset

      myparams(11) = New SqlParameter("@Availability_OP", SqlDbType.Int)
      myparams(11).Direction = ParameterDirection.Input
      myparams(11).Value = viewIds.Availability_OP

      myparams(12) = New SqlParameter("@PlanningBoardJobViewId", SqlDbType.Int)
      myparams(12).Direction = ParameterDirection.Input
      myparams(12).Value = viewIds.PlanningBoardJobViewID

      myparams(13) = New SqlParameter("@DocketViewId", SqlDbType.Int)
      myparams(13).Direction = ParameterDirection.Input
      myparams(13).Value = viewIds.DocketViewId

      myparams(14) = New SqlParameter("@SiteMoveViewID", SqlDbType.Int)
      myparams(14).Direction = ParameterDirection.Input
      myparams(14).Value = viewIds.SiteMoveViewID

      myparams(15) = New SqlParameter("@AssetRegisterViewId", SqlDbType.Int)
      myparams(15).Direction = ParameterDirection.Input
      myparams(15).Value = viewIds.AssetRegisterViewID

      myparams(16) = New SqlParameter("@AssetUtilisationViewID", SqlDbType.Int)
      myparams(16).Direction = ParameterDirection.Input
      myparams(16).Value = viewIds.AssetUtilisationViewID

      myparams(17) = New SqlParameter("@OperatorUtilisationViewID", SqlDbType.Int)
      myparams(17).Direction = ParameterDirection.Input
      myparams(17).Value = viewIds.OperatorUtilisationViewID

      ' Exceptions from the stored procedure are not caught here.
      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.StoredProcedure, _
                              "Save_UserSetting_Views", myparams)
    End Sub

    ''' <summary>
    ''' Changes BookingLayout alone with an inline UPDATE keyed by userId; a user with no settings
    ''' row is left unchanged and no error is raised.
    ''' </summary>
    Public Shared Sub Save_UserSettingBookingLayout(ByVal UserID As Integer, ByVal BookingLayout As Integer)
      Dim myparams(1) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@BookingLayout", SqlDbType.Int, 4)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = BookingLayout

      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.Text, _
                              "update usersetting set BookingLayout=@BookingLayout where userId=@UserId", myparams)
    End Sub

    Public Shared Sub Save_UserSettingDefaultView(ByVal UserID As Integer, ByVal viewId As Integer, ByVal fieldName As String)
      Dim myparams(32) As SqlParameter

      myparams(0) = New SqlParameter("@UserID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserID

      myparams(1) = New SqlParameter("@viewId", SqlDbType.Int, 4)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = viewId

      ' No size is given, so SqlParameter infers the length from the fieldName string passed in.
      myparams(2) = New SqlParameter("@fieldName", SqlDbType.VarChar)
      myparams(2).Direction = ParameterDirection.Input
      myparams(2).Value = fieldName

      SqlHelper.ExecuteScalar( _
                              Utils.ConnectionString, _
                              CommandType.StoredProcedure, _
                              "Save_UserSettingDefaultView", myparams)
    End Sub

    ''' <summary>
    ''' Deletes by UserSettingID through UserSetting_Delete. Returns 0 when no exception occurs and
    ''' -1 after logging one.
    ''' </summary>
    Public Shared Function DeleteUserSetting(ByVal UserSettingID As Integer, ByVal UpdateVer() As Byte) As Integer
      Dim myparams(1) As SqlParameter

      myparams(0) = New SqlParameter("@UserSettingID", SqlDbType.Int, 4)
      myparams(0).Direction = ParameterDirection.Input
      myparams(0).Value = UserSettingID

      ' Timestamp is SQL Server's rowversion type, 8 bytes; UpdateVer is passed to the procedure
      ' as is.
      myparams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
      myparams(1).Direction = ParameterDirection.Input
      myparams(1).Value = UpdateVer

      Try
        SqlHelper.ExecuteScalar( _
                                Utils.ConnectionString, _
                                CommandType.StoredProcedure, _
                                "UserSetting_Delete", myparams)
        Return 0
      Catch ex As Exception
        LogError.Write(ex)
      End Try
      Return -1
    End Function

    ''' <summary>
    ''' Loaded only from the optional ShowCivilProject column; the long constructor does not set it.
    ''' </summary>
    Public Property ShowCivilProject As Boolean
      Get
        Return m_ShowCivilProject
      End Get
      Set(ByVal value As Boolean)
        m_ShowCivilProject = value
      End Set
    End Property


    Public Property AutoHideWidgetBar As Boolean
      Get
        Return m_AutoHideWidgetBar
      End Get
      Set(value As Boolean)
        m_AutoHideWidgetBar = value
      End Set
    End Property
    ''' <summary>
    ''' Reads True on an object from New() but False on one built from a row without the column, as
    ''' set in the DataRow constructor.
    ''' </summary>
    Public Property ShowJobRequest As Boolean
      Get
        Return m_ShowJobRequest
      End Get
      Set(value As Boolean)
        m_ShowJobRequest = value
      End Set
    End Property

    ''' <summary>
    ''' Persisted individually by SaveSetting_PlanningBoard or as part of Save.
    ''' </summary>
    Public Property DashBoardNoWarning As Boolean
      Get
        Return m_DashBoardNoWarning
      End Get
      Set(value As Boolean)
        m_DashBoardNoWarning = value
      End Set
    End Property
    Public Property isShowMaintain365Alert As Boolean
      Get
        Return m_isShowMaintain365Alert
      End Get
      Set(value As Boolean)
        m_isShowMaintain365Alert = value
      End Set
    End Property

    ''' <summary>
    ''' The row key used by SelectUserSetting and DeleteUserSetting; the save methods identify rows
    ''' by UserID instead.
    ''' </summary>
    Public Property UserSettingID() As Integer
      Get
        Return m_UserSettingID
      End Get
      Set(ByVal Value As Integer)
        m_UserSettingID = Value
      End Set
    End Property

    Public Property Port() As Integer
      Get
        Return m_Port
      End Get
      Set(ByVal Value As Integer)
        m_Port = Value
      End Set
    End Property
    ''' <summary>
    ''' UserID is the key every update method filters on.
    ''' </summary>
    Public Property UserID() As Integer
      Get
        Return m_UserID
      End Get
      Set(ByVal Value As Integer)
        m_UserID = Value
      End Set
    End Property
    ''' <summary>
    ''' Zero when the row's BookingLayout is null; changed alone by Save_UserSettingBookingLayout.
    ''' </summary>
    Public Property BookingLayout() As Integer
      Get
        Return m_BookingLayout
      End Get
      Set(ByVal Value As Integer)
        m_BookingLayout = Value
      End Set
    End Property
    Public Property ShowDashBoard() As Boolean
      Get
        Return m_ShowDashBoard
      End Get
      Set(ByVal Value As Boolean)
        m_ShowDashBoard = Value
      End Set
    End Property
    Public Property SmtpUsername() As String
      Get
        Return m_SmtpUsername
      End Get
      Set(ByVal Value As String)
        m_SmtpUsername = Value
      End Set
    End Property
    ''' <summary>
    ''' Holds whatever string the row or caller supplied, and is sent back unchanged by Save and
    ''' Save_SMTP.
    ''' </summary>
    Public Property SmtpPassword() As String
      Get
        Return m_SmtpPassword
      End Get
      Set(ByVal Value As String)
        m_SmtpPassword = Value
      End Set
    End Property
    Public Property ShowNotesBar() As Boolean
      Get
        Return m_ShowNotesBar
      End Get
      Set(ByVal Value As Boolean)
        m_ShowNotesBar = Value
      End Set
    End Property
    ''' <summary>
    ''' Kept as a string, unlike the Boolean Show flags, and stored as nvarchar(max).
    ''' </summary>
    Public Property ShowSideBar() As String
      Get
        Return m_ShowSideBar
      End Get
      Set(ByVal Value As String)
        m_ShowSideBar = Value
      End Set
    End Property

    Public Property Skin() As String
      Get
        Return m_Skin
      End Get
      Set(ByVal Value As String)
        m_Skin = Value
      End Set
    End Property

    Public Property ComplianceAlert() As Boolean
      Get
        Return m_ComplianceAlert
      End Get
      Set(ByVal Value As Boolean)
        m_ComplianceAlert = Value
      End Set
    End Property

    Public Property ShowNote() As Boolean
      Get
        Return m_ShowNote
      End Get
      Set(ByVal Value As Boolean)
        m_ShowNote = Value
      End Set
    End Property

    Public Property Show365Track() As Boolean
      Get
        Return m_Show365Track
      End Get
      Set(ByVal Value As Boolean)
        m_Show365Track = Value
      End Set
    End Property

    Public Property ShowProjectInventory() As Boolean
      Get
        Return m_ShowProjectInventory
      End Get
      Set(ByVal Value As Boolean)
        m_ShowProjectInventory = Value
      End Set
    End Property

    Public Property ShowSupplierOnHold() As Boolean
      Get
        Return m_ShowSupplierOnHold
      End Get
      Set(ByVal Value As Boolean)
        m_ShowSupplierOnHold = Value
      End Set
    End Property

    Public Property ShowChat() As Boolean
      Get
        Return m_ShowChat
      End Get
      Set(ByVal Value As Boolean)
        m_ShowChat = Value
      End Set
    End Property

    Public Property ShowAlert() As Boolean
      Get
        Return m_ShowAlert
      End Get
      Set(ByVal Value As Boolean)
        m_ShowAlert = Value
      End Set
    End Property

    Public Property UseCustomFilter() As Boolean
      Get
        Return m_UseCustomFilter
      End Get
      Set(ByVal Value As Boolean)
        m_UseCustomFilter = Value
      End Set
    End Property


    Public Property FutureOrder() As Boolean
      Get
        Return m_FutureOrder
      End Get
      Set(ByVal Value As Boolean)
        m_FutureOrder = Value
      End Set
    End Property

    Public Property TruckView() As Boolean
      Get
        Return m_TruckView
      End Get
      Set(ByVal Value As Boolean)
        m_TruckView = Value
      End Set
    End Property
    ''' <summary>
    ''' newView assigns through this setter. After the parameterless constructor it returns Nothing,
    ''' and callers that pass it to Save or SaveViews must set it first.
    ''' </summary>
    Public Property viewSetting() As ViewIDSettings
      Get
        Return mViewSettings
      End Get
      Set(ByVal Value As ViewIDSettings)
        mViewSettings = Value
      End Set
    End Property
  End Class
End Namespace
