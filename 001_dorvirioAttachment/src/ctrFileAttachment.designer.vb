<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrFileAttachment
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrFileAttachment))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.bbiAdd = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiView = New DevExpress.XtraBars.BarButtonItem()
        Me.cboFilter = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bbiRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiEdit = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdArchive = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdUndoArchive = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiShowDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiHideDoc = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiChangeDes = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdcopyFile2Clipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdDownload = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdAddToInvoice = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdRemoveFromInvoice = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSignable = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiNonSignable = New DevExpress.XtraBars.BarButtonItem()
        Me.griAttachments = New DevExpress.XtraGrid.GridControl()
        Me.bs_Attachments = New System.Windows.Forms.BindingSource(Me.components)
        Me.vwAttachments = New DevExpress.XtraGrid.Views.Grid.GridView()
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
        Me.colSignOffTemplate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboSignOffTemplate = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cbodocumentType = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.pePreview = New ctrPreview()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.chkShowPreview = New DevExpress.XtraEditors.CheckEdit()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bs_Attachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSignOffTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbodocumentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiAdd, Me.bbiDelete, Me.bbiEdit, Me.bbiView, Me.cboFilter, Me.cmdArchive, Me.cmdUndoArchive, Me.bbiShowDoc, Me.bbiHideDoc, Me.bbiRefresh, Me.bbiChangeDes, Me.cmdcopyFile2Clipboard, Me.cmdDownload, Me.BarButtonItem1, Me.cmdAddToInvoice, Me.cmdRemoveFromInvoice, Me.bbiSignable, Me.bbiNonSignable})
        Me.BarManager1.MaxItemId = 19
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1})
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAdd), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiView, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cboFilter), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefresh)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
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
        'bbiView
        '
        Me.bbiView.Caption = "View"
        Me.bbiView.Id = 3
        Me.bbiView.ImageOptions.Image = My.Resources.Resources.View_16px
        Me.bbiView.Name = "bbiView"
        '
        'cboFilter
        '
        Me.cboFilter.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.cboFilter.Edit = Me.RepositoryItemComboBox1
        Me.cboFilter.EditWidth = 100
        Me.cboFilter.Id = 5
        Me.cboFilter.ImageOptions.Image = My.Resources.Resources.Filter_16px
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"All", "Active", "Archived"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'bbiRefresh
        '
        Me.bbiRefresh.Caption = "Refresh"
        Me.bbiRefresh.Id = 10
        Me.bbiRefresh.ImageOptions.Image = CType(resources.GetObject("bbiRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiRefresh.ImageOptions.LargeImage = CType(resources.GetObject("bbiRefresh.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiRefresh.Name = "bbiRefresh"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(932, 28)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 395)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(932, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 28)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 367)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(932, 28)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 367)
        '
        'bbiEdit
        '
        Me.bbiEdit.Caption = "Edit"
        Me.bbiEdit.Id = 2
        Me.bbiEdit.ImageOptions.Image = My.Resources.Resources.Pencil16x16
        Me.bbiEdit.Name = "bbiEdit"
        Me.bbiEdit.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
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
        'griAttachments
        '
        Me.griAttachments.AllowDrop = True
        Me.griAttachments.DataSource = Me.bs_Attachments
        Me.griAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griAttachments.Location = New System.Drawing.Point(0, 28)
        Me.griAttachments.MainView = Me.vwAttachments
        Me.griAttachments.MenuManager = Me.BarManager1
        Me.griAttachments.Name = "griAttachments"
        Me.griAttachments.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit1, Me.chkCheck, Me.cboSignOffTemplate, Me.cbodocumentType})
        Me.griAttachments.Size = New System.Drawing.Size(445, 367)
        Me.griAttachments.TabIndex = 0
        Me.griAttachments.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwAttachments})
        '
        'vwAttachments
        '
        Me.vwAttachments.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colFileAttachmentId, Me.colName, Me.colDescription, Me.GridColumn4, Me.colAttachDate, Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.colSignOffTemplate, Me.GridColumn5, Me.GridColumn6})
        Me.vwAttachments.GridControl = Me.griAttachments
        Me.vwAttachments.Name = "vwAttachments"
        Me.vwAttachments.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAttachments.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwAttachments.OptionsCustomization.AllowRowSizing = True
        Me.vwAttachments.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwAttachments.OptionsSelection.MultiSelect = True
        Me.vwAttachments.OptionsView.ColumnAutoWidth = False
        Me.vwAttachments.OptionsView.RowAutoHeight = True
        Me.vwAttachments.OptionsView.ShowGroupPanel = False
        '
        'colFileAttachmentId
        '
        Me.colFileAttachmentId.FieldName = "FileAttachmentId"
        Me.colFileAttachmentId.Name = "colFileAttachmentId"
        Me.colFileAttachmentId.OptionsColumn.AllowEdit = False
        Me.colFileAttachmentId.OptionsColumn.ShowInCustomizationForm = False
        '
        'colName
        '
        Me.colName.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colName.FieldName = "Name"
        Me.colName.Name = "colName"
        Me.colName.OptionsColumn.AllowEdit = False
        Me.colName.Visible = True
        Me.colName.VisibleIndex = 0
        Me.colName.Width = 142
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'colDescription
        '
        Me.colDescription.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colDescription.FieldName = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 1
        Me.colDescription.Width = 111
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Signable"
        Me.GridColumn4.ColumnEdit = Me.chkCheck
        Me.GridColumn4.FieldName = "isSignable"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.FixedWidth = True
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 4
        Me.GridColumn4.Width = 63
        '
        'chkCheck
        '
        Me.chkCheck.AutoHeight = False
        Me.chkCheck.Name = "chkCheck"
        '
        'colAttachDate
        '
        Me.colAttachDate.Caption = "Added"
        Me.colAttachDate.FieldName = "AttachDate"
        Me.colAttachDate.Name = "colAttachDate"
        Me.colAttachDate.OptionsColumn.AllowEdit = False
        Me.colAttachDate.OptionsColumn.FixedWidth = True
        Me.colAttachDate.Visible = True
        Me.colAttachDate.VisibleIndex = 8
        Me.colAttachDate.Width = 128
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Archived"
        Me.GridColumn1.ColumnEdit = Me.chkCheck
        Me.GridColumn1.FieldName = "isArchive"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.Width = 73
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.Caption = "Viewable"
        Me.GridColumn2.ColumnEdit = Me.chkCheck
        Me.GridColumn2.FieldName = "isViewable"
        Me.GridColumn2.MinWidth = 21
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.FixedWidth = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 6
        Me.GridColumn2.Width = 76
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn3.Caption = "Add To Invoice"
        Me.GridColumn3.ColumnEdit = Me.chkCheck
        Me.GridColumn3.FieldName = "AddToInvoice"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.FixedWidth = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 5
        Me.GridColumn3.Width = 93
        '
        'colSignOffTemplate
        '
        Me.colSignOffTemplate.Caption = "Sign Off Template"
        Me.colSignOffTemplate.ColumnEdit = Me.cboSignOffTemplate
        Me.colSignOffTemplate.FieldName = "SignOffTemplateId"
        Me.colSignOffTemplate.Name = "colSignOffTemplate"
        Me.colSignOffTemplate.OptionsColumn.FixedWidth = True
        Me.colSignOffTemplate.Visible = True
        Me.colSignOffTemplate.VisibleIndex = 3
        Me.colSignOffTemplate.Width = 125
        '
        'cboSignOffTemplate
        '
        Me.cboSignOffTemplate.AutoHeight = False
        Me.cboSignOffTemplate.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSignOffTemplate.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Name", "Sign Off Template")})
        Me.cboSignOffTemplate.DisplayMember = "Name"
        Me.cboSignOffTemplate.Name = "cboSignOffTemplate"
        Me.cboSignOffTemplate.NullText = "(use default)"
        Me.cboSignOffTemplate.ValueMember = "Id"
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn5.Caption = "Size (KB)"
        Me.GridColumn5.DisplayFormat.FormatString = "#,##0.00"
        Me.GridColumn5.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.GridColumn5.FieldName = "SizeInKB"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.OptionsColumn.FixedWidth = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 63
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Document Type"
        Me.GridColumn6.ColumnEdit = Me.cbodocumentType
        Me.GridColumn6.FieldName = "documentType"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 7
        Me.GridColumn6.Width = 95
        '
        'cbodocumentType
        '
        Me.cbodocumentType.AutoHeight = False
        Me.cbodocumentType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbodocumentType.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("name", "Name")})
        Me.cbodocumentType.Name = "cbodocumentType"
        Me.cbodocumentType.NullText = ""
        Me.cbodocumentType.ShowFooter = False
        Me.cbodocumentType.ShowHeader = False
        Me.cbodocumentType.ValueMember = "id"
        '
        'pePreview
        '
        Me.pePreview.Dock = System.Windows.Forms.DockStyle.Right
        Me.pePreview.Location = New System.Drawing.Point(451, 28)
        Me.pePreview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pePreview.Name = "pePreview"
        Me.pePreview.Size = New System.Drawing.Size(481, 367)
        Me.pePreview.TabIndex = 0
        Me.pePreview.Visible = False
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.SplitterControl1.Location = New System.Drawing.Point(445, 28)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.ShowSplitGlyph = DevExpress.Utils.DefaultBoolean.[True]
        Me.SplitterControl1.Size = New System.Drawing.Size(6, 367)
        Me.SplitterControl1.TabIndex = 18
        Me.SplitterControl1.TabStop = False
        Me.SplitterControl1.Visible = False
        '
        'chkShowPreview
        '
        Me.chkShowPreview.Location = New System.Drawing.Point(182, 5)
        Me.chkShowPreview.MenuManager = Me.BarManager1
        Me.chkShowPreview.Name = "chkShowPreview"
        Me.chkShowPreview.Properties.Caption = "Show Preview"
        Me.chkShowPreview.Size = New System.Drawing.Size(98, 19)
        Me.chkShowPreview.TabIndex = 23
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdArchive), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdUndoArchive), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiShowDoc, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiHideDoc), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiChangeDes, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdcopyFile2Clipboard, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDownload, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdAddToInvoice, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdRemoveFromInvoice), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSignable, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiNonSignable)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'ctrFileAttachment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.griAttachments)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.chkShowPreview)
        Me.Controls.Add(Me.pePreview)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctrFileAttachment"
        Me.Size = New System.Drawing.Size(932, 395)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bs_Attachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSignOffTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbodocumentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents bbiAdd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiEdit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents griAttachments As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwAttachments As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pePreview As ctrPreview
    Friend WithEvents bs_Attachments As BindingSource
    Friend WithEvents colFileAttachmentId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAttachDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents chkShowPreview As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cboFilter As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cmdArchive As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdUndoArchive As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents bbiShowDoc As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiHideDoc As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiChangeDes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents cmdcopyFile2Clipboard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdDownload As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdAddToInvoice As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdRemoveFromInvoice As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents bbiSignable As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiNonSignable As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents chkCheck As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents colSignOffTemplate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cboSignOffTemplate As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cbodocumentType As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit

End Class
