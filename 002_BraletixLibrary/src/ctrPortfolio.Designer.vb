<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrPortfolio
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrPortfolio))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barPortfolio = New DevExpress.XtraBars.Bar()
        Me.cmdAdd = New Braletix.Library.BaseBarButtonItem(Me.components)
        Me.cmdEdit = New Braletix.Library.BaseBarButtonItem(Me.components)
        Me.cmdDelete = New Braletix.Library.BaseBarButtonItem(Me.components)
        Me.cmdRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.cboFilterPortfolio = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.StandaloneBarDockControl_Portfolio = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.RepositoryItemDateEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.griPortfolio = New DevExpress.XtraGrid.GridControl()
        Me.vwPortfolio = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colOperatorPortfolioID = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colPortfolioTypeID = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colName = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colIdentifier = New Braletix.Library.BaseGridColumn(Me.components)
        Me.BaseGridColumn1 = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colExpiryDate = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colObtained = New Braletix.Library.BaseGridColumn(Me.components)
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Bar6 = New DevExpress.XtraBars.Bar()
        Me.icImages = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit2.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwPortfolio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barPortfolio})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl_Portfolio)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.cmdAdd, Me.cmdEdit, Me.cmdDelete, Me.cboFilterPortfolio, Me.cmdRefresh})
        Me.BarManager1.MaxItemId = 79
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemDateEdit1, Me.RepositoryItemDateEdit2, Me.RepositoryItemTextEdit1, Me.RepositoryItemComboBox1})
        '
        'barPortfolio
        '
        Me.barPortfolio.BarName = "Portfolio"
        Me.barPortfolio.DockCol = 0
        Me.barPortfolio.DockRow = 0
        Me.barPortfolio.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.barPortfolio.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdAdd), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdRefresh, True), New DevExpress.XtraBars.LinkPersistInfo(Me.cboFilterPortfolio)})
        Me.barPortfolio.OptionsBar.AllowRename = True
        Me.barPortfolio.OptionsBar.DisableClose = True
        Me.barPortfolio.OptionsBar.DisableCustomization = True
        Me.barPortfolio.OptionsBar.DrawBorder = False
        Me.barPortfolio.OptionsBar.UseWholeRow = True
        Me.barPortfolio.StandaloneBarDockControl = Me.StandaloneBarDockControl_Portfolio
        Me.barPortfolio.Text = "Portfolio"
        '
        'cmdAdd
        '
        Me.cmdAdd.Caption = "Add"
        Me.cmdAdd.FunctionGroup = 0
        Me.cmdAdd.Id = 62
        Me.cmdAdd.ImageOptions.Image = My.Resources.Resources.Add_16
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RuntimeName = ""
        '
        'cmdEdit
        '
        Me.cmdEdit.Caption = "Edit"
        Me.cmdEdit.FunctionGroup = 0
        Me.cmdEdit.Id = 63
        Me.cmdEdit.ImageOptions.Image = My.Resources.Resources.Edit_16px
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RuntimeName = ""
        '
        'cmdDelete
        '
        Me.cmdDelete.Caption = "Delete"
        Me.cmdDelete.FunctionGroup = 0
        Me.cmdDelete.Id = 64
        Me.cmdDelete.ImageOptions.Image = My.Resources.Resources.Delete_16px
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RuntimeName = ""
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Caption = "Refresh"
        Me.cmdRefresh.Id = 78
        Me.cmdRefresh.ImageOptions.Image = My.Resources.Resources.Refresh_16
        Me.cmdRefresh.Name = "cmdRefresh"
        '
        'cboFilterPortfolio
        '
        Me.cboFilterPortfolio.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.cboFilterPortfolio.Edit = Me.RepositoryItemComboBox1
        Me.cboFilterPortfolio.EditWidth = 100
        Me.cboFilterPortfolio.Id = 70
        Me.cboFilterPortfolio.ImageOptions.Image = My.Resources.Resources.Filter_16px
        Me.cboFilterPortfolio.Name = "cboFilterPortfolio"
        Me.cboFilterPortfolio.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"All", "Active", "Archived"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'StandaloneBarDockControl_Portfolio
        '
        Me.StandaloneBarDockControl_Portfolio.CausesValidation = False
        Me.StandaloneBarDockControl_Portfolio.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl_Portfolio.Location = New System.Drawing.Point(0, 0)
        Me.StandaloneBarDockControl_Portfolio.Manager = Me.BarManager1
        Me.StandaloneBarDockControl_Portfolio.Margin = New System.Windows.Forms.Padding(2)
        Me.StandaloneBarDockControl_Portfolio.Name = "StandaloneBarDockControl_Portfolio"
        Me.StandaloneBarDockControl_Portfolio.Size = New System.Drawing.Size(927, 27)
        Me.StandaloneBarDockControl_Portfolio.Text = "StandaloneBarDockControl3"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(927, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 379)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(927, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 379)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(927, 0)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 379)
        '
        'RepositoryItemDateEdit1
        '
        Me.RepositoryItemDateEdit1.AutoHeight = False
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit1.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        '
        'RepositoryItemDateEdit2
        '
        Me.RepositoryItemDateEdit2.AutoHeight = False
        Me.RepositoryItemDateEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEdit2.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemDateEdit2.Name = "RepositoryItemDateEdit2"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'griPortfolio
        '
        Me.griPortfolio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griPortfolio.Location = New System.Drawing.Point(0, 27)
        Me.griPortfolio.MainView = Me.vwPortfolio
        Me.griPortfolio.MenuManager = Me.BarManager1
        Me.griPortfolio.Name = "griPortfolio"
        Me.griPortfolio.Size = New System.Drawing.Size(927, 352)
        Me.griPortfolio.TabIndex = 1
        Me.griPortfolio.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwPortfolio})
        '
        'vwPortfolio
        '
        Me.vwPortfolio.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colOperatorPortfolioID, Me.colPortfolioTypeID, Me.colName, Me.colIdentifier, Me.BaseGridColumn1, Me.colExpiryDate, Me.colObtained, Me.GridColumn6, Me.GridColumn7, Me.GridColumn1, Me.GridColumn2, Me.GridColumn3})
        Me.vwPortfolio.GridControl = Me.griPortfolio
        Me.vwPortfolio.Name = "vwPortfolio"
        Me.vwPortfolio.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwPortfolio.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.vwPortfolio.OptionsBehavior.Editable = False
        Me.vwPortfolio.OptionsBehavior.ReadOnly = True
        Me.vwPortfolio.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwPortfolio.OptionsView.ShowGroupPanel = False
        '
        'colOperatorPortfolioID
        '
        Me.colOperatorPortfolioID.Caption = "OperatorPortfolioID"
        Me.colOperatorPortfolioID.FieldName = "OperatorPortfolioID"
        Me.colOperatorPortfolioID.Name = "colOperatorPortfolioID"
        '
        'colPortfolioTypeID
        '
        Me.colPortfolioTypeID.Caption = "Type"
        Me.colPortfolioTypeID.FieldName = "proftfoliotype"
        Me.colPortfolioTypeID.Name = "colPortfolioTypeID"
        Me.colPortfolioTypeID.OptionsColumn.AllowEdit = False
        Me.colPortfolioTypeID.TranslationName = "PortfolioTypes"
        Me.colPortfolioTypeID.Visible = True
        Me.colPortfolioTypeID.VisibleIndex = 0
        Me.colPortfolioTypeID.Width = 101
        '
        'colName
        '
        Me.colName.Caption = "Name"
        Me.colName.FieldName = "Name"
        Me.colName.Name = "colName"
        Me.colName.OptionsColumn.AllowEdit = False
        Me.colName.TranslationName = "Name"
        Me.colName.Visible = True
        Me.colName.VisibleIndex = 1
        Me.colName.Width = 178
        '
        'colIdentifier
        '
        Me.colIdentifier.Caption = "Identifier"
        Me.colIdentifier.FieldName = "Identifier"
        Me.colIdentifier.Name = "colIdentifier"
        Me.colIdentifier.OptionsColumn.AllowEdit = False
        Me.colIdentifier.TranslationName = "Identifier"
        Me.colIdentifier.Visible = True
        Me.colIdentifier.VisibleIndex = 3
        Me.colIdentifier.Width = 119
        '
        'BaseGridColumn1
        '
        Me.BaseGridColumn1.Caption = "Description"
        Me.BaseGridColumn1.FieldName = "Description"
        Me.BaseGridColumn1.Name = "BaseGridColumn1"
        Me.BaseGridColumn1.TranslationName = "colDescription"
        Me.BaseGridColumn1.Width = 284
        '
        'colExpiryDate
        '
        Me.colExpiryDate.Caption = "Expiry Date"
        Me.colExpiryDate.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.colExpiryDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.colExpiryDate.FieldName = "ExpiryDate"
        Me.colExpiryDate.Name = "colExpiryDate"
        Me.colExpiryDate.OptionsColumn.AllowEdit = False
        Me.colExpiryDate.TranslationName = "ExpiryDate"
        Me.colExpiryDate.Visible = True
        Me.colExpiryDate.VisibleIndex = 6
        Me.colExpiryDate.Width = 111
        '
        'colObtained
        '
        Me.colObtained.Caption = "Obtained"
        Me.colObtained.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.colObtained.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.colObtained.FieldName = "Obtained"
        Me.colObtained.Name = "colObtained"
        Me.colObtained.OptionsColumn.AllowEdit = False
        Me.colObtained.TranslationName = "DateObtained"
        Me.colObtained.Visible = True
        Me.colObtained.VisibleIndex = 5
        Me.colObtained.Width = 90
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Public"
        Me.GridColumn6.FieldName = "isPublic"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.OptionsColumn.FixedWidth = True
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 7
        Me.GridColumn6.Width = 50
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Private"
        Me.GridColumn7.FieldName = "isPrivate"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.OptionsColumn.FixedWidth = True
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 8
        Me.GridColumn7.Width = 50
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Tags"
        Me.GridColumn1.FieldName = "PortfolioTags"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 4
        Me.GridColumn1.Width = 94
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Asset #"
        Me.GridColumn2.FieldName = "ObjectName"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 2
        Me.GridColumn2.Width = 59
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Archive"
        Me.GridColumn3.FieldName = "isArchive"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.FixedWidth = True
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 9
        Me.GridColumn3.Width = 50
        '
        'Bar6
        '
        Me.Bar6.BarName = "Portofolio"
        Me.Bar6.DockCol = 0
        Me.Bar6.DockRow = 0
        Me.Bar6.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar6.OptionsBar.AllowQuickCustomization = False
        Me.Bar6.OptionsBar.DisableClose = True
        Me.Bar6.OptionsBar.DisableCustomization = True
        Me.Bar6.OptionsBar.DrawDragBorder = False
        Me.Bar6.OptionsBar.UseWholeRow = True
        Me.Bar6.Text = "Portofolio"
        '
        'icImages
        '
        Me.icImages.ImageStream = CType(resources.GetObject("icImages.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.icImages.Images.SetKeyName(0, "chain_green")
        Me.icImages.Images.SetKeyName(1, "chain_red")
        Me.icImages.Images.SetKeyName(2, "chain_grey")
        '
        'ctrPortfolio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.griPortfolio)
        Me.Controls.Add(Me.StandaloneBarDockControl_Portfolio)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctrPortfolio"
        Me.Size = New System.Drawing.Size(927, 379)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit2.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwPortfolio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents RepositoryItemDateEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents StandaloneBarDockControl_Portfolio As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents Bar6 As DevExpress.XtraBars.Bar
    Friend WithEvents barPortfolio As DevExpress.XtraBars.Bar
    Friend WithEvents cmdAdd As BaseBarButtonItem
    Friend WithEvents cmdEdit As BaseBarButtonItem
    Friend WithEvents cmdDelete As BaseBarButtonItem
    Friend WithEvents griPortfolio As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwPortfolio As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colOperatorPortfolioID As BaseGridColumn
    Friend WithEvents colPortfolioTypeID As BaseGridColumn
    Friend WithEvents colName As BaseGridColumn
    Friend WithEvents colIdentifier As BaseGridColumn
    Friend WithEvents BaseGridColumn1 As BaseGridColumn
    Friend WithEvents colExpiryDate As BaseGridColumn
    Friend WithEvents colObtained As BaseGridColumn
    Friend WithEvents cboFilterPortfolio As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cmdRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents icImages As DevExpress.Utils.ImageCollection
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
End Class
