Partial Class frmFileExplorer
    Inherits DevExpress.XtraEditors.XtraForm

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileExplorer))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiAdd = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiEdit = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiView = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdArchive = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdUndoArchive = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiShowDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiHideDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiChangeDes = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdcopyFile2Clipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdDownload = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdAddToInvoice = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdRemoveFromInvoice = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSignable = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiNonSignable = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.griAttachments = New DevExpress.XtraGrid.GridControl()
        Me.vwAttachments = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFileAttachmentId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkCheck = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.colAttachDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pePreview = New _dorvirio.Attachment.ctrPreview()
        Me.chkShowPreview = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboPorfolio = New DevExpress.XtraEditors.LookUpEdit()
        Me.cboCustomer = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.popupCustomer = New DevExpress.XtraEditors.PopupContainerControl()
        Me.griCustomer = New DevExpress.XtraGrid.GridControl()
        Me.vwCustomer = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkSelectCustomer = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboOperator = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.popupOperator = New DevExpress.XtraEditors.PopupContainerControl()
        Me.griOperator = New DevExpress.XtraGrid.GridControl()
        Me.vwOperator = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkSelectOperator = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboAsset = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.popupAsset = New DevExpress.XtraEditors.PopupContainerControl()
        Me.griAsset = New DevExpress.XtraGrid.GridControl()
        Me.vwAsset = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkSelectAsset = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboSupplier = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.PopupSupplier = New DevExpress.XtraEditors.PopupContainerControl()
        Me.griSupplier = New DevExpress.XtraGrid.GridControl()
        Me.vwSupplier = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkSelectSupplier = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txtRef = New DevExpress.XtraEditors.TextEdit()
        Me.cmdClear = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.dtTo = New DevExpress.XtraEditors.DateEdit()
        Me.dtFrom = New DevExpress.XtraEditors.DateEdit()
        Me.cboStatus = New DevExpress.XtraEditors.LookUpEdit()
        Me.cboSource = New DevExpress.XtraEditors.LookUpEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loPortfolio = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loPreview = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loRef = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loTo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loFrom = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loFile = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.loSupplier = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loAsset = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loOperator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loCustomer = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(WaitForm1), True, True)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboPorfolio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCustomer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupCustomer.SuspendLayout()
        CType(Me.griCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOperator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupOperator.SuspendLayout()
        CType(Me.griOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAsset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupAsset.SuspendLayout()
        CType(Me.griAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSupplier.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupSupplier.SuspendLayout()
        CType(Me.griSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSource.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiAdd, Me.bbiDelete, Me.bbiEdit, Me.bbiView, Me.cmdArchive, Me.cmdUndoArchive, Me.bbiShowDoc, Me.bbiHideDoc, Me.bbiRefresh, Me.bbiChangeDes, Me.cmdcopyFile2Clipboard, Me.cmdDownload, Me.BarButtonItem1, Me.cmdAddToInvoice, Me.cmdRemoveFromInvoice, Me.bbiSignable, Me.bbiNonSignable})
        Me.BarManager1.MaxItemId = 19
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1})
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.barDockControlTop.Size = New System.Drawing.Size(1521, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 802)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1521, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 802)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1521, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 802)
        '
        'bbiAdd
        '
        Me.bbiAdd.Caption = "Add"
        Me.bbiAdd.Id = 0
        Me.bbiAdd.ImageOptions.Image = My.Resources.Resources.Add_16
        Me.bbiAdd.Name = "bbiAdd"
        '
        'bbiDelete
        '
        Me.bbiDelete.Caption = "Delete"
        Me.bbiDelete.Id = 1
        Me.bbiDelete.ImageOptions.Image = My.Resources.Resources.Delete_16px
        Me.bbiDelete.Name = "bbiDelete"
        '
        'bbiEdit
        '
        Me.bbiEdit.Caption = "Edit"
        Me.bbiEdit.Id = 2
        Me.bbiEdit.ImageOptions.Image = My.Resources.Resources.Pencil16x16
        Me.bbiEdit.Name = "bbiEdit"
        Me.bbiEdit.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'bbiView
        '
        Me.bbiView.Caption = "View"
        Me.bbiView.Id = 3
        Me.bbiView.ImageOptions.Image = My.Resources.Resources.View_16px
        Me.bbiView.Name = "bbiView"
        '
        'cmdArchive
        '
        Me.cmdArchive.Caption = "Archive"
        Me.cmdArchive.Id = 6
        Me.cmdArchive.ImageOptions.Image = CType(resources.GetObject("cmdArchive.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdArchive.ImageOptions.LargeImage = CType(resources.GetObject("cmdArchive.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdArchive.Name = "cmdArchive"
        '
        'cmdUndoArchive
        '
        Me.cmdUndoArchive.Caption = "Undo Archive"
        Me.cmdUndoArchive.Id = 7
        Me.cmdUndoArchive.ImageOptions.Image = CType(resources.GetObject("cmdUndoArchive.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdUndoArchive.ImageOptions.LargeImage = CType(resources.GetObject("cmdUndoArchive.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdUndoArchive.Name = "cmdUndoArchive"
        '
        'bbiShowDoc
        '
        Me.bbiShowDoc.Caption = "Show Document"
        Me.bbiShowDoc.Id = 8
        Me.bbiShowDoc.ImageOptions.Image = CType(resources.GetObject("bbiShowDoc.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiShowDoc.ImageOptions.LargeImage = CType(resources.GetObject("bbiShowDoc.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiShowDoc.Name = "bbiShowDoc"
        '
        'bbiHideDoc
        '
        Me.bbiHideDoc.Caption = "Hide Document"
        Me.bbiHideDoc.Id = 9
        Me.bbiHideDoc.ImageOptions.Image = CType(resources.GetObject("bbiHideDoc.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiHideDoc.ImageOptions.LargeImage = CType(resources.GetObject("bbiHideDoc.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiHideDoc.Name = "bbiHideDoc"
        '
        'bbiRefresh
        '
        Me.bbiRefresh.Caption = "Refresh"
        Me.bbiRefresh.Id = 10
        Me.bbiRefresh.ImageOptions.Image = CType(resources.GetObject("bbiRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiRefresh.ImageOptions.LargeImage = CType(resources.GetObject("bbiRefresh.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiRefresh.Name = "bbiRefresh"
        '
        'bbiChangeDes
        '
        Me.bbiChangeDes.Caption = "Change Description"
        Me.bbiChangeDes.Id = 11
        Me.bbiChangeDes.ImageOptions.Image = My.Resources.Resources.Pencil16x16
        Me.bbiChangeDes.Name = "bbiChangeDes"
        '
        'cmdcopyFile2Clipboard
        '
        Me.cmdcopyFile2Clipboard.Caption = "Copy files to clipboard"
        Me.cmdcopyFile2Clipboard.Id = 12
        Me.cmdcopyFile2Clipboard.ImageOptions.Image = CType(resources.GetObject("cmdcopyFile2Clipboard.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdcopyFile2Clipboard.ImageOptions.LargeImage = CType(resources.GetObject("cmdcopyFile2Clipboard.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdcopyFile2Clipboard.Name = "cmdcopyFile2Clipboard"
        '
        'cmdDownload
        '
        Me.cmdDownload.Caption = "Download ..."
        Me.cmdDownload.Id = 13
        Me.cmdDownload.ImageOptions.Image = CType(resources.GetObject("cmdDownload.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdDownload.ImageOptions.LargeImage = CType(resources.GetObject("cmdDownload.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdDownload.Name = "cmdDownload"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.BarButtonItem1.Caption = "Rorate"
        Me.BarButtonItem1.Id = 14
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'cmdAddToInvoice
        '
        Me.cmdAddToInvoice.Caption = "Add To Invoice"
        Me.cmdAddToInvoice.Id = 15
        Me.cmdAddToInvoice.ImageOptions.SvgImage = CType(resources.GetObject("cmdAddToInvoice.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.cmdAddToInvoice.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.cmdAddToInvoice.Name = "cmdAddToInvoice"
        '
        'cmdRemoveFromInvoice
        '
        Me.cmdRemoveFromInvoice.Caption = "Remove From Invoice"
        Me.cmdRemoveFromInvoice.Id = 16
        Me.cmdRemoveFromInvoice.ImageOptions.SvgImage = CType(resources.GetObject("cmdRemoveFromInvoice.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.cmdRemoveFromInvoice.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.cmdRemoveFromInvoice.Name = "cmdRemoveFromInvoice"
        '
        'bbiSignable
        '
        Me.bbiSignable.Caption = "Signable "
        Me.bbiSignable.Id = 17
        Me.bbiSignable.ImageOptions.SvgImage = CType(resources.GetObject("bbiSignable.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiSignable.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.bbiSignable.Name = "bbiSignable"
        '
        'bbiNonSignable
        '
        Me.bbiNonSignable.Caption = "Non-Signable"
        Me.bbiNonSignable.Id = 18
        Me.bbiNonSignable.ImageOptions.SvgImage = CType(resources.GetObject("bbiNonSignable.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiNonSignable.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.bbiNonSignable.Name = "bbiNonSignable"
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"All", "Active", "Archived"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'griAttachments
        '
        Me.griAttachments.AllowDrop = True
        Me.griAttachments.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.griAttachments.Location = New System.Drawing.Point(14, 79)
        Me.griAttachments.MainView = Me.vwAttachments
        Me.griAttachments.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.griAttachments.MenuManager = Me.BarManager1
        Me.griAttachments.Name = "griAttachments"
        Me.griAttachments.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit1, Me.chkCheck})
        Me.griAttachments.Size = New System.Drawing.Size(862, 688)
        Me.griAttachments.TabIndex = 0
        Me.griAttachments.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwAttachments})
        '
        'vwAttachments
        '
        Me.vwAttachments.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn5, Me.colFileAttachmentId, Me.colName, Me.colDescription, Me.GridColumn4, Me.colAttachDate, Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn17})
        Me.vwAttachments.DetailHeight = 431
        Me.vwAttachments.GridControl = Me.griAttachments
        Me.vwAttachments.Name = "vwAttachments"
        Me.vwAttachments.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAttachments.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAttachments.OptionsCustomization.AllowRowSizing = True
        Me.vwAttachments.OptionsEditForm.PopupEditFormWidth = 933
        Me.vwAttachments.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwAttachments.OptionsSelection.MultiSelect = True
        Me.vwAttachments.OptionsView.RowAutoHeight = True
        Me.vwAttachments.OptionsView.ShowGroupPanel = False
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn5.Caption = "Source#"
        Me.GridColumn5.FieldName = "SourceId"
        Me.GridColumn5.MinWidth = 23
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.OptionsColumn.FixedWidth = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 0
        '
        'colFileAttachmentId
        '
        Me.colFileAttachmentId.FieldName = "FileAttachmentId"
        Me.colFileAttachmentId.MinWidth = 23
        Me.colFileAttachmentId.Name = "colFileAttachmentId"
        Me.colFileAttachmentId.OptionsColumn.AllowEdit = False
        Me.colFileAttachmentId.OptionsColumn.ShowInCustomizationForm = False
        Me.colFileAttachmentId.Width = 87
        '
        'colName
        '
        Me.colName.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colName.FieldName = "Name"
        Me.colName.MinWidth = 23
        Me.colName.Name = "colName"
        Me.colName.OptionsColumn.AllowEdit = False
        Me.colName.Visible = True
        Me.colName.VisibleIndex = 1
        Me.colName.Width = 94
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'colDescription
        '
        Me.colDescription.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colDescription.FieldName = "Description"
        Me.colDescription.MinWidth = 23
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 2
        Me.colDescription.Width = 96
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Signable"
        Me.GridColumn4.ColumnEdit = Me.chkCheck
        Me.GridColumn4.FieldName = "isSignable"
        Me.GridColumn4.MinWidth = 23
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 4
        Me.GridColumn4.Width = 70
        '
        'chkCheck
        '
        Me.chkCheck.AutoHeight = False
        Me.chkCheck.Name = "chkCheck"
        '
        'colAttachDate
        '
        Me.colAttachDate.Caption = "Added"
        Me.colAttachDate.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.colAttachDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.colAttachDate.FieldName = "AttachDate"
        Me.colAttachDate.MinWidth = 23
        Me.colAttachDate.Name = "colAttachDate"
        Me.colAttachDate.OptionsColumn.AllowEdit = False
        Me.colAttachDate.OptionsColumn.FixedWidth = True
        Me.colAttachDate.Visible = True
        Me.colAttachDate.VisibleIndex = 8
        Me.colAttachDate.Width = 140
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Archived"
        Me.GridColumn1.FieldName = "isArchive"
        Me.GridColumn1.MinWidth = 23
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 7
        Me.GridColumn1.Width = 85
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.Caption = "Viewable"
        Me.GridColumn2.ColumnEdit = Me.chkCheck
        Me.GridColumn2.FieldName = "isViewable"
        Me.GridColumn2.MinWidth = 24
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.FixedWidth = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 6
        Me.GridColumn2.Width = 77
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "Add To Invoice"
        Me.GridColumn3.ColumnEdit = Me.chkCheck
        Me.GridColumn3.FieldName = "AddToInvoice"
        Me.GridColumn3.MinWidth = 23
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.FixedWidth = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 5
        Me.GridColumn3.Width = 105
        '
        'GridColumn17
        '
        Me.GridColumn17.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn17.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn17.Caption = "Size (KB)"
        Me.GridColumn17.DisplayFormat.FormatString = "#,##0.00"
        Me.GridColumn17.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.GridColumn17.FieldName = "SizeInKB"
        Me.GridColumn17.MinWidth = 23
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.OptionsColumn.AllowEdit = False
        Me.GridColumn17.OptionsColumn.FixedWidth = True
        Me.GridColumn17.Visible = True
        Me.GridColumn17.VisibleIndex = 3
        Me.GridColumn17.Width = 71
        '
        'pePreview
        '
        Me.pePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pePreview.Location = New System.Drawing.Point(0, 0)
        Me.pePreview.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.pePreview.Name = "pePreview"
        Me.pePreview.Size = New System.Drawing.Size(1162, 688)
        Me.pePreview.TabIndex = 0
        '
        'chkShowPreview
        '
        Me.chkShowPreview.Location = New System.Drawing.Point(1629, 33)
        Me.chkShowPreview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkShowPreview.MenuManager = Me.BarManager1
        Me.chkShowPreview.Name = "chkShowPreview"
        Me.chkShowPreview.Properties.AutoWidth = True
        Me.chkShowPreview.Properties.Caption = "Show Preview"
        Me.chkShowPreview.Size = New System.Drawing.Size(104, 20)
        Me.chkShowPreview.StyleController = Me.LayoutControl1
        Me.chkShowPreview.TabIndex = 23
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.griAttachments)
        Me.LayoutControl1.Controls.Add(Me.Panel1)
        Me.LayoutControl1.Controls.Add(Me.cboPorfolio)
        Me.LayoutControl1.Controls.Add(Me.cboCustomer)
        Me.LayoutControl1.Controls.Add(Me.cboOperator)
        Me.LayoutControl1.Controls.Add(Me.cboAsset)
        Me.LayoutControl1.Controls.Add(Me.cboSupplier)
        Me.LayoutControl1.Controls.Add(Me.txtRef)
        Me.LayoutControl1.Controls.Add(Me.chkShowPreview)
        Me.LayoutControl1.Controls.Add(Me.cmdClear)
        Me.LayoutControl1.Controls.Add(Me.cmdSearch)
        Me.LayoutControl1.Controls.Add(Me.dtTo)
        Me.LayoutControl1.Controls.Add(Me.dtFrom)
        Me.LayoutControl1.Controls.Add(Me.cboStatus)
        Me.LayoutControl1.Controls.Add(Me.cboSource)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(370, 467, 650, 400))
        Me.LayoutControl1.OptionsView.HighlightFocusedItem = True
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(1521, 802)
        Me.LayoutControl1.TabIndex = 33
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pePreview)
        Me.Panel1.Location = New System.Drawing.Point(887, 79)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1162, 688)
        Me.Panel1.TabIndex = 34
        '
        'cboPorfolio
        '
        Me.cboPorfolio.Location = New System.Drawing.Point(164, 34)
        Me.cboPorfolio.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboPorfolio.MenuManager = Me.BarManager1
        Me.cboPorfolio.Name = "cboPorfolio"
        Me.cboPorfolio.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cboPorfolio.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboPorfolio.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("name", "Name1", 23, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Default, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboPorfolio.Properties.NullText = ""
        Me.cboPorfolio.Properties.ShowHeader = False
        Me.cboPorfolio.Size = New System.Drawing.Size(122, 23)
        Me.cboPorfolio.StyleController = Me.LayoutControl1
        Me.cboPorfolio.TabIndex = 74
        '
        'cboCustomer
        '
        Me.cboCustomer.Location = New System.Drawing.Point(1047, 34)
        Me.cboCustomer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboCustomer.MenuManager = Me.BarManager1
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCustomer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCustomer.Properties.CloseOnLostFocus = False
        Me.cboCustomer.Properties.PopupControl = Me.popupCustomer
        Me.cboCustomer.Size = New System.Drawing.Size(227, 23)
        Me.cboCustomer.StyleController = Me.LayoutControl1
        Me.cboCustomer.TabIndex = 73
        '
        'popupCustomer
        '
        Me.popupCustomer.Controls.Add(Me.griCustomer)
        Me.popupCustomer.Location = New System.Drawing.Point(418, 364)
        Me.popupCustomer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.popupCustomer.Name = "popupCustomer"
        Me.popupCustomer.Size = New System.Drawing.Size(458, 481)
        Me.popupCustomer.TabIndex = 74
        '
        'griCustomer
        '
        Me.griCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griCustomer.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.griCustomer.Location = New System.Drawing.Point(0, 0)
        Me.griCustomer.MainView = Me.vwCustomer
        Me.griCustomer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.griCustomer.Name = "griCustomer"
        Me.griCustomer.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.chkSelectCustomer})
        Me.griCustomer.Size = New System.Drawing.Size(458, 481)
        Me.griCustomer.TabIndex = 40
        Me.griCustomer.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwCustomer})
        '
        'vwCustomer
        '
        Me.vwCustomer.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn7, Me.GridColumn8})
        Me.vwCustomer.DetailHeight = 431
        Me.vwCustomer.GridControl = Me.griCustomer
        Me.vwCustomer.GroupFormat = "{1} {2}"
        Me.vwCustomer.Name = "vwCustomer"
        Me.vwCustomer.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwCustomer.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwCustomer.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown
        Me.vwCustomer.OptionsCustomization.AdvancedCustomizationFormSortMode = DevExpress.XtraGrid.Views.Grid.CustomizationFormSortMode.Alphabetically
        Me.vwCustomer.OptionsCustomization.AllowRowSizing = True
        Me.vwCustomer.OptionsCustomization.CustomizationFormSearchBoxVisible = True
        Me.vwCustomer.OptionsDetail.ShowDetailTabs = False
        Me.vwCustomer.OptionsEditForm.PopupEditFormWidth = 933
        Me.vwCustomer.OptionsFind.AlwaysVisible = True
        Me.vwCustomer.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwCustomer.OptionsView.ShowGroupPanel = False
        Me.vwCustomer.OptionsView.ShowIndicator = False
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Select"
        Me.GridColumn7.ColumnEdit = Me.chkSelectCustomer
        Me.GridColumn7.FieldName = "chk"
        Me.GridColumn7.MinWidth = 23
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.FixedWidth = True
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 0
        Me.GridColumn7.Width = 57
        '
        'chkSelectCustomer
        '
        Me.chkSelectCustomer.AutoHeight = False
        Me.chkSelectCustomer.Caption = "Check"
        Me.chkSelectCustomer.Name = "chkSelectCustomer"
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Name"
        Me.GridColumn8.FieldName = "name"
        Me.GridColumn8.MinWidth = 23
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 1
        Me.GridColumn8.Width = 397
        '
        'cboOperator
        '
        Me.cboOperator.Location = New System.Drawing.Point(837, 34)
        Me.cboOperator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboOperator.MenuManager = Me.BarManager1
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboOperator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOperator.Properties.CloseOnLostFocus = False
        Me.cboOperator.Properties.PopupControl = Me.popupOperator
        Me.cboOperator.Size = New System.Drawing.Size(206, 23)
        Me.cboOperator.StyleController = Me.LayoutControl1
        Me.cboOperator.TabIndex = 72
        '
        'popupOperator
        '
        Me.popupOperator.Controls.Add(Me.griOperator)
        Me.popupOperator.Location = New System.Drawing.Point(883, 390)
        Me.popupOperator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.popupOperator.Name = "popupOperator"
        Me.popupOperator.Size = New System.Drawing.Size(586, 512)
        Me.popupOperator.TabIndex = 79
        '
        'griOperator
        '
        Me.griOperator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griOperator.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.griOperator.Location = New System.Drawing.Point(0, 0)
        Me.griOperator.MainView = Me.vwOperator
        Me.griOperator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.griOperator.Name = "griOperator"
        Me.griOperator.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.chkSelectOperator})
        Me.griOperator.Size = New System.Drawing.Size(586, 512)
        Me.griOperator.TabIndex = 40
        Me.griOperator.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwOperator})
        '
        'vwOperator
        '
        Me.vwOperator.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn9, Me.GridColumn11, Me.GridColumn10})
        Me.vwOperator.DetailHeight = 431
        Me.vwOperator.GridControl = Me.griOperator
        Me.vwOperator.GroupFormat = "{1} {2}"
        Me.vwOperator.Name = "vwOperator"
        Me.vwOperator.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwOperator.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwOperator.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown
        Me.vwOperator.OptionsCustomization.AdvancedCustomizationFormSortMode = DevExpress.XtraGrid.Views.Grid.CustomizationFormSortMode.Alphabetically
        Me.vwOperator.OptionsCustomization.AllowRowSizing = True
        Me.vwOperator.OptionsCustomization.CustomizationFormSearchBoxVisible = True
        Me.vwOperator.OptionsDetail.ShowDetailTabs = False
        Me.vwOperator.OptionsEditForm.PopupEditFormWidth = 933
        Me.vwOperator.OptionsFind.AlwaysVisible = True
        Me.vwOperator.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwOperator.OptionsView.ShowGroupPanel = False
        Me.vwOperator.OptionsView.ShowIndicator = False
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Select"
        Me.GridColumn9.ColumnEdit = Me.chkSelectOperator
        Me.GridColumn9.FieldName = "chk"
        Me.GridColumn9.MinWidth = 23
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.FixedWidth = True
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 0
        Me.GridColumn9.Width = 63
        '
        'chkSelectOperator
        '
        Me.chkSelectOperator.AutoHeight = False
        Me.chkSelectOperator.Caption = "Check"
        Me.chkSelectOperator.Name = "chkSelectOperator"
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "Supplier"
        Me.GridColumn11.FieldName = "SupplierName"
        Me.GridColumn11.MinWidth = 23
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.OptionsColumn.AllowEdit = False
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 1
        Me.GridColumn11.Width = 148
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "Operator Name"
        Me.GridColumn10.FieldName = "name"
        Me.GridColumn10.MinWidth = 23
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowEdit = False
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 2
        Me.GridColumn10.Width = 243
        '
        'cboAsset
        '
        Me.cboAsset.Location = New System.Drawing.Point(628, 34)
        Me.cboAsset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboAsset.MenuManager = Me.BarManager1
        Me.cboAsset.Name = "cboAsset"
        Me.cboAsset.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboAsset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAsset.Properties.CloseOnLostFocus = False
        Me.cboAsset.Properties.PopupControl = Me.popupAsset
        Me.cboAsset.Size = New System.Drawing.Size(205, 23)
        Me.cboAsset.StyleController = Me.LayoutControl1
        Me.cboAsset.TabIndex = 71
        '
        'popupAsset
        '
        Me.popupAsset.Controls.Add(Me.griAsset)
        Me.popupAsset.Location = New System.Drawing.Point(374, 527)
        Me.popupAsset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.popupAsset.Name = "popupAsset"
        Me.popupAsset.Size = New System.Drawing.Size(573, 484)
        Me.popupAsset.TabIndex = 84
        '
        'griAsset
        '
        Me.griAsset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griAsset.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.griAsset.Location = New System.Drawing.Point(0, 0)
        Me.griAsset.MainView = Me.vwAsset
        Me.griAsset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.griAsset.Name = "griAsset"
        Me.griAsset.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.chkSelectAsset})
        Me.griAsset.Size = New System.Drawing.Size(573, 484)
        Me.griAsset.TabIndex = 40
        Me.griAsset.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwAsset})
        '
        'vwAsset
        '
        Me.vwAsset.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn12, Me.GridColumn14, Me.GridColumn16, Me.GridColumn15})
        Me.vwAsset.DetailHeight = 431
        Me.vwAsset.GridControl = Me.griAsset
        Me.vwAsset.GroupFormat = "{1} {2}"
        Me.vwAsset.Name = "vwAsset"
        Me.vwAsset.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAsset.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAsset.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown
        Me.vwAsset.OptionsCustomization.AdvancedCustomizationFormSortMode = DevExpress.XtraGrid.Views.Grid.CustomizationFormSortMode.Alphabetically
        Me.vwAsset.OptionsCustomization.AllowRowSizing = True
        Me.vwAsset.OptionsCustomization.CustomizationFormSearchBoxVisible = True
        Me.vwAsset.OptionsDetail.ShowDetailTabs = False
        Me.vwAsset.OptionsEditForm.PopupEditFormWidth = 933
        Me.vwAsset.OptionsFind.AlwaysVisible = True
        Me.vwAsset.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwAsset.OptionsView.ShowGroupPanel = False
        Me.vwAsset.OptionsView.ShowIndicator = False
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "Select"
        Me.GridColumn12.ColumnEdit = Me.chkSelectAsset
        Me.GridColumn12.FieldName = "chk"
        Me.GridColumn12.MinWidth = 23
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.OptionsColumn.FixedWidth = True
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 0
        Me.GridColumn12.Width = 63
        '
        'chkSelectAsset
        '
        Me.chkSelectAsset.AutoHeight = False
        Me.chkSelectAsset.Caption = "Check"
        Me.chkSelectAsset.Name = "chkSelectAsset"
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "Supplier"
        Me.GridColumn14.FieldName = "SupplierName"
        Me.GridColumn14.MinWidth = 23
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.OptionsColumn.AllowEdit = False
        Me.GridColumn14.Visible = True
        Me.GridColumn14.VisibleIndex = 1
        Me.GridColumn14.Width = 192
        '
        'GridColumn16
        '
        Me.GridColumn16.Caption = "Asset Type"
        Me.GridColumn16.FieldName = "MachineName"
        Me.GridColumn16.MinWidth = 23
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.Visible = True
        Me.GridColumn16.VisibleIndex = 2
        Me.GridColumn16.Width = 174
        '
        'GridColumn15
        '
        Me.GridColumn15.Caption = "Asset Id"
        Me.GridColumn15.FieldName = "AssetID"
        Me.GridColumn15.MinWidth = 23
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.OptionsColumn.AllowEdit = False
        Me.GridColumn15.Visible = True
        Me.GridColumn15.VisibleIndex = 3
        Me.GridColumn15.Width = 139
        '
        'cboSupplier
        '
        Me.cboSupplier.Location = New System.Drawing.Point(422, 34)
        Me.cboSupplier.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboSupplier.MenuManager = Me.BarManager1
        Me.cboSupplier.Name = "cboSupplier"
        Me.cboSupplier.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboSupplier.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSupplier.Properties.CloseOnLostFocus = False
        Me.cboSupplier.Properties.PopupControl = Me.PopupSupplier
        Me.cboSupplier.Size = New System.Drawing.Size(202, 23)
        Me.cboSupplier.StyleController = Me.LayoutControl1
        Me.cboSupplier.TabIndex = 70
        '
        'PopupSupplier
        '
        Me.PopupSupplier.Controls.Add(Me.griSupplier)
        Me.PopupSupplier.Location = New System.Drawing.Point(26, 364)
        Me.PopupSupplier.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PopupSupplier.Name = "PopupSupplier"
        Me.PopupSupplier.Size = New System.Drawing.Size(418, 436)
        Me.PopupSupplier.TabIndex = 69
        '
        'griSupplier
        '
        Me.griSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griSupplier.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.griSupplier.Location = New System.Drawing.Point(0, 0)
        Me.griSupplier.MainView = Me.vwSupplier
        Me.griSupplier.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.griSupplier.Name = "griSupplier"
        Me.griSupplier.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.chkSelectSupplier})
        Me.griSupplier.Size = New System.Drawing.Size(418, 436)
        Me.griSupplier.TabIndex = 40
        Me.griSupplier.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwSupplier})
        '
        'vwSupplier
        '
        Me.vwSupplier.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn6, Me.GridColumn13})
        Me.vwSupplier.DetailHeight = 431
        Me.vwSupplier.GridControl = Me.griSupplier
        Me.vwSupplier.GroupFormat = "{1} {2}"
        Me.vwSupplier.Name = "vwSupplier"
        Me.vwSupplier.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwSupplier.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwSupplier.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown
        Me.vwSupplier.OptionsCustomization.AdvancedCustomizationFormSortMode = DevExpress.XtraGrid.Views.Grid.CustomizationFormSortMode.Alphabetically
        Me.vwSupplier.OptionsCustomization.AllowRowSizing = True
        Me.vwSupplier.OptionsCustomization.CustomizationFormSearchBoxVisible = True
        Me.vwSupplier.OptionsDetail.ShowDetailTabs = False
        Me.vwSupplier.OptionsEditForm.PopupEditFormWidth = 933
        Me.vwSupplier.OptionsFind.AlwaysVisible = True
        Me.vwSupplier.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwSupplier.OptionsView.ShowGroupPanel = False
        Me.vwSupplier.OptionsView.ShowIndicator = False
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Select"
        Me.GridColumn6.ColumnEdit = Me.chkSelectSupplier
        Me.GridColumn6.FieldName = "chk"
        Me.GridColumn6.MinWidth = 23
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.FixedWidth = True
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 0
        Me.GridColumn6.Width = 57
        '
        'chkSelectSupplier
        '
        Me.chkSelectSupplier.AutoHeight = False
        Me.chkSelectSupplier.Caption = "Check"
        Me.chkSelectSupplier.Name = "chkSelectSupplier"
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "Name"
        Me.GridColumn13.FieldName = "name"
        Me.GridColumn13.MinWidth = 23
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 1
        Me.GridColumn13.Width = 397
        '
        'txtRef
        '
        Me.txtRef.Location = New System.Drawing.Point(1510, 34)
        Me.txtRef.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRef.MenuManager = Me.BarManager1
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Size = New System.Drawing.Size(115, 23)
        Me.txtRef.StyleController = Me.LayoutControl1
        Me.txtRef.TabIndex = 38
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(1906, 33)
        Me.cmdClear.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(131, 30)
        Me.cmdClear.StyleController = Me.LayoutControl1
        Me.cmdClear.TabIndex = 37
        Me.cmdClear.Text = "&Clear"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(1775, 33)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(127, 30)
        Me.cmdSearch.StyleController = Me.LayoutControl1
        Me.cmdSearch.TabIndex = 35
        Me.cmdSearch.Text = "&Search"
        '
        'dtTo
        '
        Me.dtTo.EditValue = Nothing
        Me.dtTo.Location = New System.Drawing.Point(1397, 34)
        Me.dtTo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dtTo.MenuManager = Me.BarManager1
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtTo.Size = New System.Drawing.Size(109, 23)
        Me.dtTo.StyleController = Me.LayoutControl1
        Me.dtTo.TabIndex = 36
        '
        'dtFrom
        '
        Me.dtFrom.EditValue = Nothing
        Me.dtFrom.Location = New System.Drawing.Point(1278, 34)
        Me.dtFrom.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dtFrom.MenuManager = Me.BarManager1
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFrom.Size = New System.Drawing.Size(115, 23)
        Me.dtFrom.StyleController = Me.LayoutControl1
        Me.dtFrom.TabIndex = 35
        '
        'cboStatus
        '
        Me.cboStatus.Location = New System.Drawing.Point(290, 34)
        Me.cboStatus.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboStatus.MenuManager = Me.BarManager1
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cboStatus.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboStatus.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("name", "Name2", 23, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Default, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboStatus.Properties.NullText = ""
        Me.cboStatus.Properties.ShowHeader = False
        Me.cboStatus.Size = New System.Drawing.Size(128, 23)
        Me.cboStatus.StyleController = Me.LayoutControl1
        Me.cboStatus.TabIndex = 36
        '
        'cboSource
        '
        Me.cboSource.Location = New System.Drawing.Point(14, 34)
        Me.cboSource.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboSource.MenuManager = Me.BarManager1
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cboSource.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSource.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("name", "Name1", 23, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Default, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboSource.Properties.DropDownRows = 20
        Me.cboSource.Properties.NullText = ""
        Me.cboSource.Properties.ShowHeader = False
        Me.cboSource.Size = New System.Drawing.Size(146, 23)
        Me.cboSource.StyleController = Me.LayoutControl1
        Me.cboSource.TabIndex = 35
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup1})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(2063, 781)
        Me.Root.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem1, Me.loPortfolio, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.loPreview, Me.loRef, Me.loTo, Me.loFrom, Me.LayoutControlItem3, Me.loFile, Me.SplitterItem1, Me.loSupplier, Me.loAsset, Me.loOperator, Me.loCustomer, Me.EmptySpaceItem1, Me.EmptySpaceItem2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(2039, 757)
        Me.LayoutControlGroup1.Text = "Search"
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.cboStatus
        Me.LayoutControlItem2.Location = New System.Drawing.Point(276, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(132, 49)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(132, 49)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.OptionsTableLayoutItem.ColumnIndex = 1
        Me.LayoutControlItem2.Size = New System.Drawing.Size(132, 53)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Tag = "1"
        Me.LayoutControlItem2.Text = "Status:"
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(110, 17)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.cboSource
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(150, 49)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(150, 49)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(150, 53)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Tag = "1"
        Me.LayoutControlItem1.Text = "Source:"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(110, 17)
        '
        'loPortfolio
        '
        Me.loPortfolio.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loPortfolio.AppearanceItemCaption.Options.UseFont = True
        Me.loPortfolio.Control = Me.cboPorfolio
        Me.loPortfolio.Location = New System.Drawing.Point(150, 0)
        Me.loPortfolio.MaxSize = New System.Drawing.Size(126, 49)
        Me.loPortfolio.MinSize = New System.Drawing.Size(126, 49)
        Me.loPortfolio.Name = "loPortfolio"
        Me.loPortfolio.OptionsTableLayoutItem.ColumnIndex = 1
        Me.loPortfolio.OptionsTableLayoutItem.RowIndex = 7
        Me.loPortfolio.Size = New System.Drawing.Size(126, 53)
        Me.loPortfolio.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loPortfolio.Tag = "1"
        Me.loPortfolio.Text = "Portfolio:"
        Me.loPortfolio.TextLocation = DevExpress.Utils.Locations.Top
        Me.loPortfolio.TextSize = New System.Drawing.Size(110, 17)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.cmdSearch
        Me.LayoutControlItem5.Location = New System.Drawing.Point(1761, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(131, 53)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(131, 53)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.OptionsTableLayoutItem.RowIndex = 2
        Me.LayoutControlItem5.Size = New System.Drawing.Size(131, 53)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Tag = "1"
        Me.LayoutControlItem5.Text = " "
        Me.LayoutControlItem5.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(110, 16)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.cmdClear
        Me.LayoutControlItem6.Location = New System.Drawing.Point(1892, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(135, 53)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(135, 53)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.OptionsTableLayoutItem.ColumnIndex = 1
        Me.LayoutControlItem6.OptionsTableLayoutItem.RowIndex = 2
        Me.LayoutControlItem6.Size = New System.Drawing.Size(135, 53)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Tag = "1"
        Me.LayoutControlItem6.Text = " "
        Me.LayoutControlItem6.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(110, 16)
        '
        'loPreview
        '
        Me.loPreview.Control = Me.chkShowPreview
        Me.loPreview.Location = New System.Drawing.Point(1615, 0)
        Me.loPreview.MaxSize = New System.Drawing.Size(146, 48)
        Me.loPreview.MinSize = New System.Drawing.Size(146, 48)
        Me.loPreview.Name = "loPreview"
        Me.loPreview.OptionsTableLayoutItem.RowIndex = 5
        Me.loPreview.Size = New System.Drawing.Size(146, 53)
        Me.loPreview.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loPreview.Tag = "1"
        Me.loPreview.Text = " "
        Me.loPreview.TextLocation = DevExpress.Utils.Locations.Top
        Me.loPreview.TextSize = New System.Drawing.Size(110, 16)
        '
        'loRef
        '
        Me.loRef.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loRef.AppearanceItemCaption.Options.UseFont = True
        Me.loRef.Control = Me.txtRef
        Me.loRef.Location = New System.Drawing.Point(1496, 0)
        Me.loRef.MaxSize = New System.Drawing.Size(119, 49)
        Me.loRef.MinSize = New System.Drawing.Size(119, 49)
        Me.loRef.Name = "loRef"
        Me.loRef.OptionsTableLayoutItem.ColumnIndex = 6
        Me.loRef.Size = New System.Drawing.Size(119, 53)
        Me.loRef.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loRef.Tag = "1"
        Me.loRef.Text = "Ref.:"
        Me.loRef.TextLocation = DevExpress.Utils.Locations.Top
        Me.loRef.TextSize = New System.Drawing.Size(110, 17)
        '
        'loTo
        '
        Me.loTo.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loTo.AppearanceItemCaption.Options.UseFont = True
        Me.loTo.Control = Me.dtTo
        Me.loTo.Location = New System.Drawing.Point(1383, 0)
        Me.loTo.MaxSize = New System.Drawing.Size(113, 49)
        Me.loTo.MinSize = New System.Drawing.Size(113, 49)
        Me.loTo.Name = "loTo"
        Me.loTo.OptionsTableLayoutItem.ColumnIndex = 5
        Me.loTo.Size = New System.Drawing.Size(113, 53)
        Me.loTo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loTo.Tag = "1"
        Me.loTo.Text = "Uploaded To:"
        Me.loTo.TextLocation = DevExpress.Utils.Locations.Top
        Me.loTo.TextSize = New System.Drawing.Size(110, 17)
        '
        'loFrom
        '
        Me.loFrom.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loFrom.AppearanceItemCaption.Options.UseFont = True
        Me.loFrom.Control = Me.dtFrom
        Me.loFrom.Location = New System.Drawing.Point(1264, 0)
        Me.loFrom.MaxSize = New System.Drawing.Size(119, 49)
        Me.loFrom.MinSize = New System.Drawing.Size(119, 49)
        Me.loFrom.Name = "loFrom"
        Me.loFrom.OptionsTableLayoutItem.ColumnIndex = 2
        Me.loFrom.Size = New System.Drawing.Size(119, 53)
        Me.loFrom.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loFrom.Tag = "1"
        Me.loFrom.Text = "Uploaded From:"
        Me.loFrom.TextLocation = DevExpress.Utils.Locations.Top
        Me.loFrom.TextSize = New System.Drawing.Size(110, 17)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.griAttachments
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 65)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(866, 692)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'loFile
        '
        Me.loFile.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loFile.AppearanceItemCaption.Options.UseFont = True
        Me.loFile.Control = Me.Panel1
        Me.loFile.Location = New System.Drawing.Point(873, 65)
        Me.loFile.Name = "loFile"
        Me.loFile.Size = New System.Drawing.Size(1166, 692)
        Me.loFile.Text = "Preview"
        Me.loFile.TextLocation = DevExpress.Utils.Locations.Top
        Me.loFile.TextSize = New System.Drawing.Size(0, 0)
        Me.loFile.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.Location = New System.Drawing.Point(866, 65)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.ShowSplitGlyph = DevExpress.Utils.DefaultBoolean.[True]
        Me.SplitterItem1.Size = New System.Drawing.Size(7, 692)
        '
        'loSupplier
        '
        Me.loSupplier.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loSupplier.AppearanceItemCaption.Options.UseFont = True
        Me.loSupplier.Control = Me.cboSupplier
        Me.loSupplier.Location = New System.Drawing.Point(408, 0)
        Me.loSupplier.MaxSize = New System.Drawing.Size(206, 49)
        Me.loSupplier.MinSize = New System.Drawing.Size(206, 49)
        Me.loSupplier.Name = "loSupplier"
        Me.loSupplier.Size = New System.Drawing.Size(206, 53)
        Me.loSupplier.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loSupplier.Text = "Supplier:"
        Me.loSupplier.TextLocation = DevExpress.Utils.Locations.Top
        Me.loSupplier.TextSize = New System.Drawing.Size(110, 17)
        '
        'loAsset
        '
        Me.loAsset.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loAsset.AppearanceItemCaption.Options.UseFont = True
        Me.loAsset.Control = Me.cboAsset
        Me.loAsset.Location = New System.Drawing.Point(614, 0)
        Me.loAsset.MaxSize = New System.Drawing.Size(209, 49)
        Me.loAsset.MinSize = New System.Drawing.Size(209, 49)
        Me.loAsset.Name = "loAsset"
        Me.loAsset.OptionsTableLayoutItem.ColumnIndex = 1
        Me.loAsset.Size = New System.Drawing.Size(209, 53)
        Me.loAsset.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loAsset.Text = "Asset:"
        Me.loAsset.TextLocation = DevExpress.Utils.Locations.Top
        Me.loAsset.TextSize = New System.Drawing.Size(110, 17)
        '
        'loOperator
        '
        Me.loOperator.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loOperator.AppearanceItemCaption.Options.UseFont = True
        Me.loOperator.Control = Me.cboOperator
        Me.loOperator.Location = New System.Drawing.Point(823, 0)
        Me.loOperator.MaxSize = New System.Drawing.Size(210, 49)
        Me.loOperator.MinSize = New System.Drawing.Size(210, 49)
        Me.loOperator.Name = "loOperator"
        Me.loOperator.OptionsTableLayoutItem.ColumnIndex = 4
        Me.loOperator.Size = New System.Drawing.Size(210, 53)
        Me.loOperator.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loOperator.Text = "Operator:"
        Me.loOperator.TextLocation = DevExpress.Utils.Locations.Top
        Me.loOperator.TextSize = New System.Drawing.Size(110, 17)
        '
        'loCustomer
        '
        Me.loCustomer.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loCustomer.AppearanceItemCaption.Options.UseFont = True
        Me.loCustomer.Control = Me.cboCustomer
        Me.loCustomer.Location = New System.Drawing.Point(1033, 0)
        Me.loCustomer.MaxSize = New System.Drawing.Size(231, 49)
        Me.loCustomer.MinSize = New System.Drawing.Size(231, 49)
        Me.loCustomer.Name = "loCustomer"
        Me.loCustomer.OptionsTableLayoutItem.ColumnIndex = 3
        Me.loCustomer.Size = New System.Drawing.Size(231, 53)
        Me.loCustomer.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loCustomer.Text = "Customer:"
        Me.loCustomer.TextLocation = DevExpress.Utils.Locations.Top
        Me.loCustomer.TextSize = New System.Drawing.Size(110, 17)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(2027, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(12, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(12, 12)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(12, 53)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 53)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(2039, 12)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdArchive), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdUndoArchive), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiShowDoc, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiHideDoc), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiChangeDes, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdcopyFile2Clipboard, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDownload, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdAddToInvoice, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdRemoveFromInvoice), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSignable, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiNonSignable)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'SplashScreenManager1
        '
        Me.SplashScreenManager1.ClosingDelay = 500
        '
        'frmFileExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1521, 802)
        Me.Controls.Add(Me.popupAsset)
        Me.Controls.Add(Me.popupOperator)
        Me.Controls.Add(Me.popupCustomer)
        Me.Controls.Add(Me.PopupSupplier)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IconOptions.ShowIcon = False
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmFileExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Explorer"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboPorfolio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCustomer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupCustomer.ResumeLayout(False)
        CType(Me.griCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOperator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupOperator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupOperator.ResumeLayout(False)
        CType(Me.griOperator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwOperator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectOperator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAsset.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupAsset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupAsset.ResumeLayout(False)
        CType(Me.griAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSupplier.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupSupplier.ResumeLayout(False)
        CType(Me.griSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSource.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loOperator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
