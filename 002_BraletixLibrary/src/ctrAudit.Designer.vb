<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrAudit
    Inherits BaseUserControl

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
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.bbiRefresh = New Braletix.Library.BaseBarButtonItem(Me.components)
        Me.bbiEdit = New Braletix.Library.BaseBarButtonItem(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.griContact = New DevExpress.XtraGrid.GridControl()
        Me.vwContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSupplierTypeID = New Braletix.Library.BaseGridColumn(Me.components)
        Me.colTypeName = New Braletix.Library.BaseGridColumn(Me.components)
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.colOrder = New Braletix.Library.BaseGridColumn(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.griContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vwContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiEdit, Me.bbiRefresh})
        Me.BarManager1.MainMenu = Me.Bar2
        Me.BarManager1.MaxItemId = 7
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1})
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefresh), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiEdit)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.DisableClose = True
        Me.Bar2.OptionsBar.DisableCustomization = True
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.Text = "Main menu"
        '
        'bbiRefresh
        '
        Me.bbiRefresh.Caption = "Refresh"
        Me.bbiRefresh.FunctionGroup = 0
        Me.bbiRefresh.HiddenByUser = False
        Me.bbiRefresh.Id = 3
        Me.bbiRefresh.ImageOptions.Image = My.Resources.Resources.Refresh_16
        Me.bbiRefresh.Name = "bbiRefresh"
        Me.bbiRefresh.Permission = 0
        Me.bbiRefresh.RuntimeName = ""
        Me.bbiRefresh.TranslationName = "Refresh"
        '
        'bbiEdit
        '
        Me.bbiEdit.Caption = "Export"
        Me.bbiEdit.FunctionGroup = 0
        Me.bbiEdit.HiddenByUser = False
        Me.bbiEdit.Id = 1
        Me.bbiEdit.ImageOptions.Image = My.Resources.Resources.ExportToExcel_16x16
        Me.bbiEdit.Name = "bbiEdit"
        Me.bbiEdit.Permission = 0
        Me.bbiEdit.RuntimeName = ""
        Me.bbiEdit.TranslationName = "Export to excel"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(714, 28)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 385)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(714, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 28)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 357)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(714, 28)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 357)
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"All", "Active", "Archived"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        Me.RepositoryItemComboBox1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'griContact
        '
        Me.griContact.AllowDrop = True
        Me.griContact.Dock = System.Windows.Forms.DockStyle.Fill
        Me.griContact.Location = New System.Drawing.Point(0, 28)
        Me.griContact.MainView = Me.vwContact
        Me.griContact.Name = "griContact"
        Me.griContact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit1})
        Me.griContact.Size = New System.Drawing.Size(714, 357)
        Me.griContact.TabIndex = 0
        Me.griContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.vwContact})
        '
        'vwContact
        '
        Me.vwContact.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn5, Me.GridColumn1, Me.colSupplierTypeID, Me.colTypeName, Me.colOrder})
        Me.vwContact.GridControl = Me.griContact
        Me.vwContact.Name = "vwContact"
        Me.vwContact.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        Me.vwContact.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        Me.vwContact.OptionsBehavior.AllowIncrementalSearch = True
        Me.vwContact.OptionsBehavior.Editable = False
        Me.vwContact.OptionsCustomization.AllowRowSizing = True
        Me.vwContact.OptionsCustomization.AllowSort = False
        Me.vwContact.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.vwContact.OptionsView.RowAutoHeight = True
        Me.vwContact.OptionsView.ShowGroupPanel = False
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "User"
        Me.GridColumn5.FieldName = "username"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.FixedWidth = True
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 0
        Me.GridColumn5.Width = 99
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Date/Time"
        Me.GridColumn1.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.GridColumn1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn1.FieldName = "AuditDateTime"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 159
        '
        'colSupplierTypeID
        '
        Me.colSupplierTypeID.AppearanceCell.Options.UseTextOptions = True
        Me.colSupplierTypeID.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.colSupplierTypeID.Caption = "Column Name"
        Me.colSupplierTypeID.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colSupplierTypeID.FieldName = "ColumnName"
        Me.colSupplierTypeID.Name = "colSupplierTypeID"
        Me.colSupplierTypeID.OptionsColumn.AllowEdit = False
        Me.colSupplierTypeID.Visible = True
        Me.colSupplierTypeID.VisibleIndex = 2
        Me.colSupplierTypeID.Width = 125
        '
        'colTypeName
        '
        Me.colTypeName.AppearanceCell.Options.UseTextOptions = True
        Me.colTypeName.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.colTypeName.Caption = "Old Value"
        Me.colTypeName.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colTypeName.FieldName = "OldValue"
        Me.colTypeName.Name = "colTypeName"
        Me.colTypeName.OptionsColumn.AllowEdit = False
        Me.colTypeName.TranslationName = "TypeName"
        Me.colTypeName.Visible = True
        Me.colTypeName.VisibleIndex = 3
        Me.colTypeName.Width = 161
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'colOrder
        '
        Me.colOrder.AppearanceCell.Options.UseTextOptions = True
        Me.colOrder.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.colOrder.Caption = "New Value"
        Me.colOrder.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.colOrder.FieldName = "NewValue"
        Me.colOrder.Name = "colOrder"
        Me.colOrder.OptionsColumn.AllowEdit = False
        Me.colOrder.Visible = True
        Me.colOrder.VisibleIndex = 4
        Me.colOrder.Width = 149
        '
        'ctrAudit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.griContact)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ctrAudit"
        Me.Size = New System.Drawing.Size(714, 385)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.griContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vwContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents bbiEdit As Library.BaseBarButtonItem
    Friend WithEvents bbiDelete As Library.BaseBarButtonItem
    Friend WithEvents bbiRefresh As Library.BaseBarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents griContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents vwContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colTypeName As Library.BaseGridColumn
    Friend WithEvents colOrder As Library.BaseGridColumn
    Friend WithEvents colSupplierTypeID As Library.BaseGridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
End Class
