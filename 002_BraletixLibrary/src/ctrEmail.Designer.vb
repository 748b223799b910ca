<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrEmail
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrEmail))
        Dim EditorButtonImageOptions6 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject19 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject20 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject21 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject22 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject23 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject24 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject25 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject26 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions3 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject27 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject28 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject29 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject30 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions4 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject31 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject32 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject33 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject34 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject35 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject36 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject37 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject38 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.cmdSelect = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdDeselect = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.txtContent = New DevExpress.XtraEditors.MemoEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.txtBCC = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtHTMLContent = New DevExpress.XtraRichEdit.RichEditControl()
        Me.griLinkedAssetWSH = New DevExpress.XtraGrid.GridControl()
        Me.vwLinkedAssetWSH = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboTypeLinkedAsset = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.griJobAssetWSH = New DevExpress.XtraGrid.GridControl()
        Me.vwJobAssetWSH = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboTypeJobAsset = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.griWHS = New DevExpress.XtraGrid.GridControl()
        Me.vwWHS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkWHS = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cboWHSType = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txtCC = New DevExpress.XtraEditors.ButtonEdit()
        Me.griFile = New DevExpress.XtraGrid.GridControl()
        Me.vwFile = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chkSelect = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cmdSelectTemplate = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn29 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txtSubject = New DevExpress.XtraEditors.TextEdit()
        Me.txtSendTo = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loPlainText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loCC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loAttachments = New DevExpress.XtraLayout.LayoutControlItem()
        Me.spSplitLeft = New DevExpress.XtraLayout.SplitterItem()
        Me.loWHS = New DevExpress.XtraLayout.TabbedControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.tabWHS = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.tabJobAsset = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.tabLinkedAsset = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SimpleSeparator1 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.SimpleSeparator2 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.SplitterItem_WHS = New DevExpress.XtraLayout.SplitterItem()
        Me.loHTML = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(frmWaitForm), True, True, GetType(System.Windows.Forms.UserControl))
        Me.icBookingGrid = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txtBCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griLinkedAssetWSH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwLinkedAssetWSH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeLinkedAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griJobAssetWSH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwJobAssetWSH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeJobAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griWHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwWHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboWHSType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSelectTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSendTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loPlainText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spSplitLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loWHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabWHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabJobAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabLinkedAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem_WHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loHTML, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icBookingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdSelect), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDeselect)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'cmdSelect
        '
        Me.cmdSelect.Caption = "Select All"
        Me.cmdSelect.Id = 0
        Me.cmdSelect.ImageOptions.Image = CType(resources.GetObject("cmdSelect.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdSelect.ImageOptions.LargeImage = CType(resources.GetObject("cmdSelect.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdSelect.Name = "cmdSelect"
        '
        'cmdDeselect
        '
        Me.cmdDeselect.Caption = "Deselect all"
        Me.cmdDeselect.Id = 1
        Me.cmdDeselect.ImageOptions.Image = CType(resources.GetObject("cmdDeselect.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdDeselect.ImageOptions.LargeImage = CType(resources.GetObject("cmdDeselect.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.cmdDeselect.Name = "cmdDeselect"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.cmdSelect, Me.cmdDeselect})
        Me.BarManager1.MaxItemId = 2
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlTop.Size = New System.Drawing.Size(1009, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 623)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1009, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 623)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1009, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Margin = New System.Windows.Forms.Padding(2)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 623)
        '
        'txtContent
        '
        Me.txtContent.Location = New System.Drawing.Point(7, 266)
        Me.txtContent.Name = "txtContent"
        Me.txtContent.Properties.Appearance.Options.UseTextOptions = True
        Me.txtContent.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.txtContent.Size = New System.Drawing.Size(547, 350)
        Me.txtContent.StyleController = Me.LayoutControl1
        Me.txtContent.TabIndex = 5
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.txtBCC)
        Me.LayoutControl1.Controls.Add(Me.txtHTMLContent)
        Me.LayoutControl1.Controls.Add(Me.griLinkedAssetWSH)
        Me.LayoutControl1.Controls.Add(Me.griJobAssetWSH)
        Me.LayoutControl1.Controls.Add(Me.griWHS)
        Me.LayoutControl1.Controls.Add(Me.txtCC)
        Me.LayoutControl1.Controls.Add(Me.griFile)
        Me.LayoutControl1.Controls.Add(Me.txtSubject)
        Me.LayoutControl1.Controls.Add(Me.txtContent)
        Me.LayoutControl1.Controls.Add(Me.txtSendTo)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(785, 132, 650, 631))
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1009, 623)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'txtBCC
        '
        Me.txtBCC.Location = New System.Drawing.Point(7, 103)
        Me.txtBCC.Name = "txtBCC"
        Me.txtBCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions6, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject19, SerializableAppearanceObject20, SerializableAppearanceObject21, SerializableAppearanceObject22, "Select Contact", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.txtBCC.Size = New System.Drawing.Size(547, 20)
        Me.txtBCC.StyleController = Me.LayoutControl1
        Me.txtBCC.TabIndex = 2
        '
        'txtHTMLContent
        '
        Me.txtHTMLContent.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.txtHTMLContent.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.txtHTMLContent.Location = New System.Drawing.Point(7, 183)
        Me.txtHTMLContent.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtHTMLContent.MenuManager = Me.BarManager1
        Me.txtHTMLContent.Name = "txtHTMLContent"
        Me.txtHTMLContent.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.txtHTMLContent.Options.Printing.PrintPreviewFormKind = DevExpress.XtraRichEdit.PrintPreviewFormKind.Default
        Me.txtHTMLContent.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.txtHTMLContent.Size = New System.Drawing.Size(547, 63)
        Me.txtHTMLContent.TabIndex = 4
        '
        'griLinkedAssetWSH
        '
        Me.griLinkedAssetWSH.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.griLinkedAssetWSH.Location = New System.Drawing.Point(573, 313)
        Me.griLinkedAssetWSH.MainView = Me.vwLinkedAssetWSH
        Me.griLinkedAssetWSH.Name = "griLinkedAssetWSH"
        Me.griLinkedAssetWSH.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit3, Me.cboTypeLinkedAsset, Me.RepositoryItemCheckEdit2})
        Me.griLinkedAssetWSH.Size = New System.Drawing.Size(420, 294)
        Me.griLinkedAssetWSH.TabIndex = 60
        Me.griLinkedAssetWSH.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwLinkedAssetWSH})
        '
        'vwLinkedAssetWSH
        '
        Me.vwLinkedAssetWSH.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn24, Me.GridColumn17, Me.GridColumn18, Me.GridColumn19, Me.GridColumn20, Me.GridColumn21, Me.GridColumn22})
        Me.vwLinkedAssetWSH.GridControl = Me.griLinkedAssetWSH
        Me.vwLinkedAssetWSH.GroupCount = 1
        Me.vwLinkedAssetWSH.GroupFormat = "{1}"
        Me.vwLinkedAssetWSH.Name = "vwLinkedAssetWSH"
        Me.vwLinkedAssetWSH.NewItemRowText = "Click here to add new WHS"
        Me.vwLinkedAssetWSH.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwLinkedAssetWSH.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwLinkedAssetWSH.OptionsEditForm.PopupEditFormWidth = 686
        Me.vwLinkedAssetWSH.OptionsPrint.AutoWidth = False
        Me.vwLinkedAssetWSH.OptionsSelection.InvertSelection = True
        Me.vwLinkedAssetWSH.OptionsView.ShowGroupPanel = False
        Me.vwLinkedAssetWSH.OptionsView.ShowIndicator = False
        Me.vwLinkedAssetWSH.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn24, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumn24
        '
        Me.GridColumn24.Caption = "Asset"
        Me.GridColumn24.FieldName = "displayName"
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.OptionsColumn.AllowEdit = False
        Me.GridColumn24.Visible = True
        Me.GridColumn24.VisibleIndex = 0
        '
        'GridColumn17
        '
        Me.GridColumn17.Caption = "chk"
        Me.GridColumn17.ColumnEdit = Me.RepositoryItemCheckEdit2
        Me.GridColumn17.FieldName = "chk"
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn17.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn17.OptionsColumn.AllowMove = False
        Me.GridColumn17.OptionsColumn.AllowShowHide = False
        Me.GridColumn17.OptionsColumn.FixedWidth = True
        Me.GridColumn17.OptionsColumn.ShowCaption = False
        Me.GridColumn17.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn17.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn17.OptionsFilter.AllowFilter = False
        Me.GridColumn17.Visible = True
        Me.GridColumn17.VisibleIndex = 0
        Me.GridColumn17.Width = 30
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'GridColumn18
        '
        Me.GridColumn18.Caption = "Type"
        Me.GridColumn18.ColumnEdit = Me.cboTypeLinkedAsset
        Me.GridColumn18.FieldName = "WHSTypeId"
        Me.GridColumn18.Name = "GridColumn18"
        Me.GridColumn18.OptionsColumn.AllowEdit = False
        Me.GridColumn18.Visible = True
        Me.GridColumn18.VisibleIndex = 1
        Me.GridColumn18.Width = 164
        '
        'cboTypeLinkedAsset
        '
        Me.cboTypeLinkedAsset.AutoHeight = False
        Me.cboTypeLinkedAsset.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTypeLinkedAsset.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Name", "WSH type", 100, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboTypeLinkedAsset.DisplayMember = "Name"
        Me.cboTypeLinkedAsset.Name = "cboTypeLinkedAsset"
        Me.cboTypeLinkedAsset.NullText = ""
        Me.cboTypeLinkedAsset.ShowFooter = False
        Me.cboTypeLinkedAsset.ShowHeader = False
        Me.cboTypeLinkedAsset.ValueMember = "Id"
        '
        'GridColumn19
        '
        Me.GridColumn19.Caption = "Name"
        Me.GridColumn19.ColumnEdit = Me.RepositoryItemTextEdit3
        Me.GridColumn19.FieldName = "Name"
        Me.GridColumn19.Name = "GridColumn19"
        Me.GridColumn19.OptionsColumn.AllowEdit = False
        Me.GridColumn19.Visible = True
        Me.GridColumn19.VisibleIndex = 2
        Me.GridColumn19.Width = 502
        '
        'RepositoryItemTextEdit3
        '
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.MaxLength = 50
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'GridColumn20
        '
        Me.GridColumn20.Caption = "Template File"
        Me.GridColumn20.FieldName = "Template"
        Me.GridColumn20.Name = "GridColumn20"
        Me.GridColumn20.OptionsColumn.AllowEdit = False
        Me.GridColumn20.OptionsColumn.ReadOnly = True
        Me.GridColumn20.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn20.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn20.Width = 178
        '
        'GridColumn21
        '
        Me.GridColumn21.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn21.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn21.Caption = "Date Added"
        Me.GridColumn21.DisplayFormat.FormatString = "dd/MM/yy"
        Me.GridColumn21.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn21.FieldName = "DateAdded"
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn21.Width = 107
        '
        'GridColumn22
        '
        Me.GridColumn22.Caption = "Asset Related"
        Me.GridColumn22.ColumnEdit = Me.RepositoryItemCheckEdit2
        Me.GridColumn22.FieldName = "isAssetRelated"
        Me.GridColumn22.Name = "GridColumn22"
        Me.GridColumn22.OptionsColumn.AllowEdit = False
        Me.GridColumn22.OptionsColumn.FixedWidth = True
        Me.GridColumn22.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn22.Width = 88
        '
        'griJobAssetWSH
        '
        Me.griJobAssetWSH.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.griJobAssetWSH.Location = New System.Drawing.Point(573, 313)
        Me.griJobAssetWSH.MainView = Me.vwJobAssetWSH
        Me.griJobAssetWSH.Name = "griJobAssetWSH"
        Me.griJobAssetWSH.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit2, Me.cboTypeJobAsset, Me.RepositoryItemCheckEdit1})
        Me.griJobAssetWSH.Size = New System.Drawing.Size(420, 294)
        Me.griJobAssetWSH.TabIndex = 1
        Me.griJobAssetWSH.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwJobAssetWSH})
        '
        'vwJobAssetWSH
        '
        Me.vwJobAssetWSH.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn23, Me.GridColumn11, Me.GridColumn12, Me.GridColumn13, Me.GridColumn14, Me.GridColumn15, Me.GridColumn16})
        Me.vwJobAssetWSH.GridControl = Me.griJobAssetWSH
        Me.vwJobAssetWSH.GroupCount = 1
        Me.vwJobAssetWSH.GroupFormat = "{1}"
        Me.vwJobAssetWSH.Name = "vwJobAssetWSH"
        Me.vwJobAssetWSH.NewItemRowText = "Click here to add new WHS"
        Me.vwJobAssetWSH.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwJobAssetWSH.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwJobAssetWSH.OptionsEditForm.PopupEditFormWidth = 686
        Me.vwJobAssetWSH.OptionsPrint.AutoWidth = False
        Me.vwJobAssetWSH.OptionsSelection.InvertSelection = True
        Me.vwJobAssetWSH.OptionsView.ShowGroupPanel = False
        Me.vwJobAssetWSH.OptionsView.ShowIndicator = False
        Me.vwJobAssetWSH.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn23, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumn23
        '
        Me.GridColumn23.Caption = "Asset"
        Me.GridColumn23.FieldName = "displayName"
        Me.GridColumn23.Name = "GridColumn23"
        Me.GridColumn23.OptionsColumn.AllowEdit = False
        Me.GridColumn23.Visible = True
        Me.GridColumn23.VisibleIndex = 0
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "chk"
        Me.GridColumn11.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumn11.FieldName = "chk"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn11.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn11.OptionsColumn.AllowMove = False
        Me.GridColumn11.OptionsColumn.AllowShowHide = False
        Me.GridColumn11.OptionsColumn.FixedWidth = True
        Me.GridColumn11.OptionsColumn.ShowCaption = False
        Me.GridColumn11.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn11.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn11.OptionsFilter.AllowFilter = False
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 0
        Me.GridColumn11.Width = 30
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "Type"
        Me.GridColumn12.ColumnEdit = Me.cboTypeJobAsset
        Me.GridColumn12.FieldName = "WHSTypeId"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.OptionsColumn.AllowEdit = False
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 1
        Me.GridColumn12.Width = 164
        '
        'cboTypeJobAsset
        '
        Me.cboTypeJobAsset.AutoHeight = False
        Me.cboTypeJobAsset.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTypeJobAsset.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Name", "WSH type", 100, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboTypeJobAsset.DisplayMember = "Name"
        Me.cboTypeJobAsset.Name = "cboTypeJobAsset"
        Me.cboTypeJobAsset.NullText = ""
        Me.cboTypeJobAsset.ShowFooter = False
        Me.cboTypeJobAsset.ShowHeader = False
        Me.cboTypeJobAsset.ValueMember = "Id"
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "Name"
        Me.GridColumn13.ColumnEdit = Me.RepositoryItemTextEdit2
        Me.GridColumn13.FieldName = "Name"
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.OptionsColumn.AllowEdit = False
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 2
        Me.GridColumn13.Width = 502
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.MaxLength = 50
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "Template File"
        Me.GridColumn14.FieldName = "Template"
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.OptionsColumn.AllowEdit = False
        Me.GridColumn14.OptionsColumn.ReadOnly = True
        Me.GridColumn14.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn14.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn14.Width = 178
        '
        'GridColumn15
        '
        Me.GridColumn15.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn15.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn15.Caption = "Date Added"
        Me.GridColumn15.DisplayFormat.FormatString = "dd/MM/yy"
        Me.GridColumn15.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn15.FieldName = "DateAdded"
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.OptionsColumn.AllowEdit = False
        Me.GridColumn15.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn15.Width = 107
        '
        'GridColumn16
        '
        Me.GridColumn16.Caption = "Asset Related"
        Me.GridColumn16.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumn16.FieldName = "isAssetRelated"
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.OptionsColumn.FixedWidth = True
        Me.GridColumn16.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn16.Width = 88
        '
        'griWHS
        '
        Me.griWHS.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.griWHS.Location = New System.Drawing.Point(573, 313)
        Me.griWHS.MainView = Me.vwWHS
        Me.griWHS.Name = "griWHS"
        Me.griWHS.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.cboWHSType, Me.chkWHS})
        Me.griWHS.Size = New System.Drawing.Size(420, 294)
        Me.griWHS.TabIndex = 7
        Me.griWHS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwWHS})
        '
        'vwWHS
        '
        Me.vwWHS.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn10, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9})
        Me.vwWHS.GridControl = Me.griWHS
        Me.vwWHS.Name = "vwWHS"
        Me.vwWHS.NewItemRowText = "Click here to add new WHS"
        Me.vwWHS.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwWHS.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwWHS.OptionsEditForm.PopupEditFormWidth = 686
        Me.vwWHS.OptionsPrint.AutoWidth = False
        Me.vwWHS.OptionsSelection.InvertSelection = True
        Me.vwWHS.OptionsView.ShowGroupPanel = False
        Me.vwWHS.OptionsView.ShowIndicator = False
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "chk"
        Me.GridColumn10.ColumnEdit = Me.chkWHS
        Me.GridColumn10.FieldName = "chk"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn10.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn10.OptionsColumn.AllowMove = False
        Me.GridColumn10.OptionsColumn.AllowShowHide = False
        Me.GridColumn10.OptionsColumn.FixedWidth = True
        Me.GridColumn10.OptionsColumn.ShowCaption = False
        Me.GridColumn10.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn10.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn10.OptionsFilter.AllowFilter = False
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 0
        Me.GridColumn10.Width = 30
        '
        'chkWHS
        '
        Me.chkWHS.AutoHeight = False
        Me.chkWHS.Name = "chkWHS"
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Type"
        Me.GridColumn5.ColumnEdit = Me.cboWHSType
        Me.GridColumn5.FieldName = "WHSTypeId"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 1
        Me.GridColumn5.Width = 164
        '
        'cboWHSType
        '
        Me.cboWHSType.AutoHeight = False
        Me.cboWHSType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboWHSType.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Name", "WSH type", 100, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboWHSType.DisplayMember = "Name"
        Me.cboWHSType.Name = "cboWHSType"
        Me.cboWHSType.NullText = ""
        Me.cboWHSType.ShowFooter = False
        Me.cboWHSType.ShowHeader = False
        Me.cboWHSType.ValueMember = "Id"
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Name"
        Me.GridColumn6.ColumnEdit = Me.RepositoryItemTextEdit1
        Me.GridColumn6.FieldName = "Name"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 2
        Me.GridColumn6.Width = 502
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.MaxLength = 50
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Template File"
        Me.GridColumn7.FieldName = "Template"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.OptionsColumn.ReadOnly = True
        Me.GridColumn7.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn7.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn7.Width = 178
        '
        'GridColumn8
        '
        Me.GridColumn8.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn8.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn8.Caption = "Date Added"
        Me.GridColumn8.DisplayFormat.FormatString = "dd/MM/yy"
        Me.GridColumn8.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn8.FieldName = "DateAdded"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn8.Width = 107
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Asset Related"
        Me.GridColumn9.ColumnEdit = Me.chkWHS
        Me.GridColumn9.FieldName = "isAssetRelated"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.OptionsColumn.FixedWidth = True
        Me.GridColumn9.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn9.Width = 88
        '
        'txtCC
        '
        Me.txtCC.Location = New System.Drawing.Point(7, 63)
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject23, SerializableAppearanceObject24, SerializableAppearanceObject25, SerializableAppearanceObject26, "Select Contact", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.txtCC.Size = New System.Drawing.Size(547, 20)
        Me.txtCC.StyleController = Me.LayoutControl1
        Me.txtCC.TabIndex = 1
        '
        'griFile
        '
        Me.griFile.AllowDrop = True
        Me.griFile.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.griFile.Location = New System.Drawing.Point(564, 23)
        Me.griFile.MainView = Me.vwFile
        Me.griFile.Name = "griFile"
        Me.griFile.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.cmdSelectTemplate, Me.chkSelect})
        Me.griFile.Size = New System.Drawing.Size(438, 247)
        Me.griFile.TabIndex = 6
        Me.griFile.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwFile})
        '
        'vwFile
        '
        Me.vwFile.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn2, Me.GridColumn28, Me.GridColumn1, Me.GridColumn3, Me.GridColumn4, Me.GridColumn25, Me.GridColumn26, Me.GridColumn27, Me.GridColumn29})
        Me.vwFile.GridControl = Me.griFile
        Me.vwFile.GroupCount = 1
        Me.vwFile.GroupFormat = "{1} {2}"
        Me.vwFile.Name = "vwFile"
        Me.vwFile.NewItemRowText = "Click here to add new file"
        Me.vwFile.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwFile.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.vwFile.OptionsEditForm.PopupEditFormWidth = 686
        Me.vwFile.OptionsPrint.AutoWidth = False
        Me.vwFile.OptionsSelection.InvertSelection = True
        Me.vwFile.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.vwFile.OptionsView.ShowFooter = True
        Me.vwFile.OptionsView.ShowGroupPanel = False
        Me.vwFile.OptionsView.ShowIndicator = False
        Me.vwFile.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn4, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Select"
        Me.GridColumn2.ColumnEdit = Me.chkSelect
        Me.GridColumn2.FieldName = "isselected"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn2.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn2.OptionsColumn.AllowShowHide = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn2.OptionsColumn.FixedWidth = True
        Me.GridColumn2.OptionsColumn.ShowCaption = False
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 30
        '
        'chkSelect
        '
        Me.chkSelect.AutoHeight = False
        Me.chkSelect.Name = "chkSelect"
        '
        'GridColumn28
        '
        Me.GridColumn28.Caption = "isExpired"
        Me.GridColumn28.FieldName = "isExpired1"
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.OptionsColumn.AllowEdit = False
        Me.GridColumn28.OptionsColumn.AllowFocus = False
        Me.GridColumn28.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn28.OptionsColumn.AllowIncrementalSearch = False
        Me.GridColumn28.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn28.OptionsColumn.AllowMove = False
        Me.GridColumn28.OptionsColumn.FixedWidth = True
        Me.GridColumn28.OptionsColumn.Printable = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridColumn28.OptionsColumn.ShowCaption = False
        Me.GridColumn28.OptionsColumn.ShowInCustomizationForm = False
        Me.GridColumn28.OptionsFilter.AllowAutoFilter = False
        Me.GridColumn28.OptionsFilter.AllowFilter = False
        Me.GridColumn28.Visible = True
        Me.GridColumn28.VisibleIndex = 1
        Me.GridColumn28.Width = 23
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Item"
        Me.GridColumn1.FieldName = "displayname"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 2
        Me.GridColumn1.Width = 189
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "File Name"
        Me.GridColumn3.ColumnEdit = Me.cmdSelectTemplate
        Me.GridColumn3.FieldName = "filename"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 3
        Me.GridColumn3.Width = 106
        '
        'cmdSelectTemplate
        '
        Me.cmdSelectTemplate.AutoHeight = False
        EditorButtonImageOptions3.Image = CType(resources.GetObject("EditorButtonImageOptions3.Image"), System.Drawing.Image)
        EditorButtonImageOptions4.Image = CType(resources.GetObject("EditorButtonImageOptions4.Image"), System.Drawing.Image)
        EditorButtonImageOptions5.Image = CType(resources.GetObject("EditorButtonImageOptions5.Image"), System.Drawing.Image)
        Me.cmdSelectTemplate.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions3, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject27, SerializableAppearanceObject28, SerializableAppearanceObject29, SerializableAppearanceObject30, "Select file", "add", Nothing, DevExpress.Utils.ToolTipAnchor.Default), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.OpenRead, "", -1, True, True, False, EditorButtonImageOptions4, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject31, SerializableAppearanceObject32, SerializableAppearanceObject33, SerializableAppearanceObject34, "View file", "open", Nothing, DevExpress.Utils.ToolTipAnchor.Default), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, EditorButtonImageOptions5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject35, SerializableAppearanceObject36, SerializableAppearanceObject37, SerializableAppearanceObject38, "Delete attachment", "delete", Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.cmdSelectTemplate.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.cmdSelectTemplate.Name = "cmdSelectTemplate"
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Group"
        Me.GridColumn4.FieldName = "groupname"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        '
        'GridColumn25
        '
        Me.GridColumn25.Caption = "Supplier/Operator/Asset Name"
        Me.GridColumn25.FieldName = "operator_asset"
        Me.GridColumn25.Name = "GridColumn25"
        Me.GridColumn25.OptionsColumn.AllowEdit = False
        Me.GridColumn25.Width = 172
        '
        'GridColumn26
        '
        Me.GridColumn26.Caption = "Portfolio Type"
        Me.GridColumn26.FieldName = "portfolio_type"
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.OptionsColumn.AllowEdit = False
        Me.GridColumn26.Width = 106
        '
        'GridColumn27
        '
        Me.GridColumn27.Caption = "Portfolio Expiry Date"
        Me.GridColumn27.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.GridColumn27.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn27.FieldName = "expirydate"
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.OptionsColumn.AllowEdit = False
        Me.GridColumn27.Width = 125
        '
        'GridColumn29
        '
        Me.GridColumn29.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn29.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.GridColumn29.Caption = "Size (KB)"
        Me.GridColumn29.DisplayFormat.FormatString = "#,##0.0"
        Me.GridColumn29.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.GridColumn29.FieldName = "filesize"
        Me.GridColumn29.Name = "GridColumn29"
        Me.GridColumn29.OptionsColumn.AllowEdit = False
        Me.GridColumn29.OptionsColumn.FixedWidth = True
        Me.GridColumn29.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "filesize", "{0:#,##0.0}")})
        Me.GridColumn29.Visible = True
        Me.GridColumn29.VisibleIndex = 4
        Me.GridColumn29.Width = 60
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(7, 143)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(547, 20)
        Me.txtSubject.StyleController = Me.LayoutControl1
        Me.txtSubject.TabIndex = 3
        '
        'txtSendTo
        '
        Me.txtSendTo.Location = New System.Drawing.Point(7, 23)
        Me.txtSendTo.Name = "txtSendTo"
        Me.txtSendTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, SerializableAppearanceObject5, "Select Contact", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.txtSendTo.Size = New System.Drawing.Size(547, 20)
        Me.txtSendTo.StyleController = Me.LayoutControl1
        Me.txtSendTo.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.loPlainText, Me.LayoutControlItem3, Me.loCC, Me.loAttachments, Me.spSplitLeft, Me.loWHS, Me.SimpleSeparator1, Me.SimpleSeparator2, Me.SplitterItem_WHS, Me.loHTML, Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1009, 623)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.txtSendTo
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(551, 40)
        Me.LayoutControlItem1.Text = "To:"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(77, 13)
        '
        'loPlainText
        '
        Me.loPlainText.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loPlainText.AppearanceItemCaption.Options.UseFont = True
        Me.loPlainText.Control = Me.txtContent
        Me.loPlainText.Location = New System.Drawing.Point(0, 243)
        Me.loPlainText.Name = "loPlainText"
        Me.loPlainText.Size = New System.Drawing.Size(551, 370)
        Me.loPlainText.Text = "Content:"
        Me.loPlainText.TextLocation = DevExpress.Utils.Locations.Left
        Me.loPlainText.TextSize = New System.Drawing.Size(77, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.txtSubject
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(551, 40)
        Me.LayoutControlItem3.Text = "Subject:"
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(77, 13)
        '
        'loCC
        '
        Me.loCC.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loCC.AppearanceItemCaption.Options.UseFont = True
        Me.loCC.Control = Me.txtCC
        Me.loCC.Location = New System.Drawing.Point(0, 40)
        Me.loCC.Name = "loCC"
        Me.loCC.Size = New System.Drawing.Size(551, 40)
        Me.loCC.Text = "CC:"
        Me.loCC.TextLocation = DevExpress.Utils.Locations.Left
        Me.loCC.TextSize = New System.Drawing.Size(77, 13)
        '
        'loAttachments
        '
        Me.loAttachments.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loAttachments.AppearanceItemCaption.Options.UseFont = True
        Me.loAttachments.Control = Me.griFile
        Me.loAttachments.Location = New System.Drawing.Point(557, 0)
        Me.loAttachments.Name = "loAttachments"
        Me.loAttachments.Size = New System.Drawing.Size(442, 267)
        Me.loAttachments.Text = "Attachments:"
        Me.loAttachments.TextLocation = DevExpress.Utils.Locations.Left
        Me.loAttachments.TextSize = New System.Drawing.Size(77, 13)
        '
        'spSplitLeft
        '
        Me.spSplitLeft.AllowHotTrack = True
        Me.spSplitLeft.Location = New System.Drawing.Point(551, 0)
        Me.spSplitLeft.Name = "spSplitLeft"
        Me.spSplitLeft.Size = New System.Drawing.Size(6, 613)
        '
        'loWHS
        '
        Me.loWHS.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loWHS.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.loWHS.Location = New System.Drawing.Point(557, 277)
        Me.loWHS.Name = "loWHS"
        Me.loWHS.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.loWHS.SelectedTabPage = Me.LayoutControlGroup2
        Me.loWHS.Size = New System.Drawing.Size(442, 336)
        Me.loWHS.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup3, Me.LayoutControlGroup4})
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.tabWHS})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(424, 298)
        Me.LayoutControlGroup2.Text = "WHS"
        '
        'tabWHS
        '
        Me.tabWHS.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabWHS.AppearanceItemCaption.Options.UseFont = True
        Me.tabWHS.Control = Me.griWHS
        Me.tabWHS.Location = New System.Drawing.Point(0, 0)
        Me.tabWHS.Name = "tabWHS"
        Me.tabWHS.Size = New System.Drawing.Size(424, 298)
        Me.tabWHS.Text = "WHS"
        Me.tabWHS.TextLocation = DevExpress.Utils.Locations.Left
        Me.tabWHS.TextSize = New System.Drawing.Size(0, 0)
        Me.tabWHS.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.tabJobAsset})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(424, 298)
        Me.LayoutControlGroup3.Text = "Job Asset"
        '
        'tabJobAsset
        '
        Me.tabJobAsset.Control = Me.griJobAssetWSH
        Me.tabJobAsset.Location = New System.Drawing.Point(0, 0)
        Me.tabJobAsset.Name = "tabJobAsset"
        Me.tabJobAsset.Size = New System.Drawing.Size(424, 298)
        Me.tabJobAsset.TextSize = New System.Drawing.Size(0, 0)
        Me.tabJobAsset.TextVisible = False
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.tabLinkedAsset})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(424, 298)
        Me.LayoutControlGroup4.Text = "Linked Assets"
        '
        'tabLinkedAsset
        '
        Me.tabLinkedAsset.Control = Me.griLinkedAssetWSH
        Me.tabLinkedAsset.Location = New System.Drawing.Point(0, 0)
        Me.tabLinkedAsset.Name = "tabLinkedAsset"
        Me.tabLinkedAsset.Size = New System.Drawing.Size(424, 298)
        Me.tabLinkedAsset.TextSize = New System.Drawing.Size(0, 0)
        Me.tabLinkedAsset.TextVisible = False
        '
        'SimpleSeparator1
        '
        Me.SimpleSeparator1.AllowHotTrack = False
        Me.SimpleSeparator1.Location = New System.Drawing.Point(557, 275)
        Me.SimpleSeparator1.Name = "SimpleSeparator1"
        Me.SimpleSeparator1.Size = New System.Drawing.Size(442, 2)
        '
        'SimpleSeparator2
        '
        Me.SimpleSeparator2.AllowHotTrack = False
        Me.SimpleSeparator2.Location = New System.Drawing.Point(557, 273)
        Me.SimpleSeparator2.Name = "SimpleSeparator2"
        Me.SimpleSeparator2.Size = New System.Drawing.Size(442, 2)
        '
        'SplitterItem_WHS
        '
        Me.SplitterItem_WHS.AllowHotTrack = True
        Me.SplitterItem_WHS.Location = New System.Drawing.Point(557, 267)
        Me.SplitterItem_WHS.Name = "SplitterItem_WHS"
        Me.SplitterItem_WHS.Size = New System.Drawing.Size(442, 6)
        '
        'loHTML
        '
        Me.loHTML.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loHTML.AppearanceItemCaption.Options.UseFont = True
        Me.loHTML.Control = Me.txtHTMLContent
        Me.loHTML.Location = New System.Drawing.Point(0, 160)
        Me.loHTML.Name = "loHTML"
        Me.loHTML.Size = New System.Drawing.Size(551, 83)
        Me.loHTML.Text = "Content:"
        Me.loHTML.TextLocation = DevExpress.Utils.Locations.Left
        Me.loHTML.TextSize = New System.Drawing.Size(77, 13)
        Me.loHTML.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.txtBCC
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 80)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(551, 40)
        Me.LayoutControlItem2.Text = "BBC:"
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(77, 13)
        '
        'SplashScreenManager1
        '
        Me.SplashScreenManager1.ClosingDelay = 500
        '
        'icBookingGrid
        '
        Me.icBookingGrid.ImageStream = CType(resources.GetObject("icBookingGrid.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.icBookingGrid.Images.SetKeyName(0, "Expired")
        '
        'ctrEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctrEmail"
        Me.Size = New System.Drawing.Size(1009, 623)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txtBCC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griLinkedAssetWSH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwLinkedAssetWSH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeLinkedAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griJobAssetWSH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwJobAssetWSH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeJobAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griWHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwWHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboWHSType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSelectTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSendTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loPlainText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spSplitLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loWHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabWHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabJobAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabLinkedAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem_WHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loHTML, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icBookingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents cmdSelect As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdDeselect As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents txtContent As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtSendTo As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents txtSubject As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loPlainText As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents griFile As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwFile As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cmdSelectTemplate As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents loAttachments As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtCC As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents loCC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkSelect As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents spSplitLeft As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents griWHS As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwWHS As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cboWHSType As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkWHS As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents griLinkedAssetWSH As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwLinkedAssetWSH As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn17 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn18 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cboTypeLinkedAsset As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumn19 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn20 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn21 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn22 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents griJobAssetWSH As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwJobAssetWSH As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cboTypeJobAsset As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn15 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn16 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents loWHS As DevExpress.XtraLayout.TabbedControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents tabWHS As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents tabJobAsset As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents tabLinkedAsset As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn23 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn24 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn25 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn26 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn27 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SimpleSeparator1 As DevExpress.XtraLayout.SimpleSeparator
    Friend WithEvents SimpleSeparator2 As DevExpress.XtraLayout.SimpleSeparator
    Friend WithEvents SplitterItem_WHS As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents icBookingGrid As DevExpress.Utils.ImageCollection
    Friend WithEvents GridColumn28 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtHTMLContent As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents loHTML As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GridColumn29 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtBCC As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
