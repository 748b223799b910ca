' A DevExpress form for browsing file attachments, with a reference text box, a portfolio lookup,
' and supplier, asset, operator and customer pickers that each pair a popup container with a grid
' and a check-box column. The constructor builds the controls and then stores the user ID,
' attachment location, connection string, location type and log delegate for the form's later
' work. Two helpers change the form's state: one makes it view-only, and the other toggles the
' search button while work runs.
Imports _dorvirio.Attachment.DAL.FileAttachment
Partial Public Class frmFileExplorer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each control is declared WithEvents, so handlers elsewhere in the class can bind to it with
    ''' a Handles clause.
    ''' </summary>
    Friend WithEvents cmdClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents loRef As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loPreview As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents PopupSupplier As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents griSupplier As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwSupplier As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkSelectSupplier As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents cboSupplier As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cboAsset As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents cboOperator As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents cboCustomer As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents cboPorfolio As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents loPortfolio As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents popupCustomer As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents griCustomer As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwCustomer As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkSelectCustomer As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents popupOperator As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents griOperator As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwOperator As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkSelectOperator As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents popupAsset As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents griAsset As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwAsset As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkSelectAsset As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn15 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn16 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loFile As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents loSupplier As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loAsset As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loOperator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loCustomer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents GridColumn17 As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' This property has no initializer, so it stays Nothing until a caller assigns a dictionary
    ''' that maps a string key to a colour.
    ''' </summary>
    Public Property SupplierTypeColours As Dictionary(Of String, Color)
    ''' <summary>
    ''' InitializeComponent runs before any parameter is stored, so the controls exist before the
    ''' form keeps its settings and log delegate.
    ''' </summary>
    Sub New(ByVal UserID As Integer, ByVal AttachmentLocation As String, ByVal ConnectionString As String, LocationType As _dorvirio.Attachment.DAL.FileLocations.FileLocationTypes, logFunc As Utils.WriteLogDelegate)

        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        writeLog = logFunc
        mLocationType = LocationType

        g_AttachmentLocation = AttachmentLocation
        g_ConnectionString = ConnectionString

        g_UserID = UserID

    End Sub

    ''' <summary>
    ''' This field starts as Nothing, which means no file's details are held yet.
    ''' </summary>
    Private mDetails As _dorvirio.Attachment.DAL.FileAttachment.FileDetails = Nothing
    ''' <summary>
    ''' Both flags start False, so the form begins neither in progress nor loading.
    ''' </summary>
    Private m_isInprogress As Boolean = False
    Private mIsLoading As Boolean = False
    ''' <summary>
    ''' These extension lists are lowercase and include the leading dot. Note that .html belongs to
    ''' the rich-edit list.
    ''' </summary>
    Private RICH_EDIT_TYPES() As String = {".doc", ".docx", ".rtf", ".html"}
    ''' <summary>
    ''' Plain-text .txt and .csv files are grouped with the spreadsheet types, not with the
    ''' rich-edit types.
    ''' </summary>
    Private SPREAD_SHEET_TYPES() As String = {".xls", ".xlsx", ".txt", ".csv"}
    Private IMAGE_TYPES() As String = {".png", ".tif", ".jpg", ".gif", ".bmp", ".jpeg"}
    ''' <summary>
    ''' The literal 0.15F is a Single that is widened to Double, so the stored value is about
    ''' 0.150000006 rather than exactly 0.15.
    ''' </summary>
    Private zoomSpeedFactor As Double = 0.15F


    ''' <summary>
    ''' This locks the attachments grid against edits and disables all four bar buttons. View is
    ''' included, so no toolbar action stays available after the call.
    ''' </summary>
    Private Sub SetViewOnly()
        vwAttachments.OptionsBehavior.Editable = False
        vwAttachments.OptionsBehavior.ReadOnly = True

        bbiAdd.Enabled = False
        bbiEdit.Enabled = False
        bbiDelete.Enabled = False
        bbiView.Enabled = False

    End Sub

    ''' <summary>
    ''' Only the search button follows the flag. For example, controlMode(True) sets Enabled to
    ''' False, and controlMode(False) turns it back on, so callers should pair the two calls around
    ''' a long task.
    ''' </summary>
    Private Sub controlMode(ByVal isWorking As Boolean)

        cmdSearch.Enabled = Not isWorking

    End Sub

End Class
