<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrSheet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrSheet))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.cmdImport = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cboColumns = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.RepositoryItemColorPickEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.chkDiscard = New DevExpress.XtraEditors.CheckEdit()
        Me.cboTable = New DevExpress.XtraEditors.LookUpEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.loTables = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loDonImport = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loImport = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ProgressBarControl1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.loProgress = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorPickEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDiscard.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTable.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loTables, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loDonImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdImport
        '
        Me.cmdImport.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.Appearance.Options.UseFont = True
        Me.cmdImport.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.cmdImport.ImageOptions.SvgImage = CType(resources.GetObject("cmdImport.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.cmdImport.ImageOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.cmdImport.Location = New System.Drawing.Point(411, 6)
        Me.cmdImport.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(34, 34)
        Me.cmdImport.StyleController = Me.LayoutControl1
        ToolTipItem1.Text = "Import This Data"
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.cmdImport.SuperTip = SuperToolTip1
        Me.cmdImport.TabIndex = 4
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ProgressBarControl1)
        Me.LayoutControl1.Controls.Add(Me.cmdImport)
        Me.LayoutControl1.Controls.Add(Me.GridControl1)
        Me.LayoutControl1.Controls.Add(Me.chkDiscard)
        Me.LayoutControl1.Controls.Add(Me.cboTable)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(766, 54, 650, 400))
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(765, 447)
        Me.LayoutControl1.TabIndex = 2
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'GridControl1
        '
        Me.GridControl1.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GridControl1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridControl1.Location = New System.Drawing.Point(7, 63)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.cboColumns, Me.RepositoryItemColorPickEdit1, Me.RepositoryItemMemoEdit1})
        Me.GridControl1.Size = New System.Drawing.Size(751, 378)
        Me.GridControl1.TabIndex = 1
        Me.GridControl1.UseDirectXPaint = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.GridView1.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GridView1.Appearance.HeaderPanel.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.GridView1.ColumnPanelRowHeight = 62
        Me.GridView1.DetailHeight = 431
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsEditForm.PopupEditFormWidth = 933
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.ColumnHeaderAutoHeight = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'cboColumns
        '
        Me.cboColumns.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cboColumns.Appearance.Options.UseFont = True
        Me.cboColumns.AutoHeight = False
        Me.cboColumns.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboColumns.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("excelcol", "Column", 23, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("par", "par", 23, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("isrequired", "isrequired", 23, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboColumns.DisplayMember = "excelcol"
        Me.cboColumns.Name = "cboColumns"
        Me.cboColumns.NullText = "(select a mapping column)"
        Me.cboColumns.NullValuePrompt = "(select a mapping column)"
        Me.cboColumns.ShowFooter = False
        Me.cboColumns.ShowHeader = False
        Me.cboColumns.ValueMember = "par"
        '
        'RepositoryItemColorPickEdit1
        '
        Me.RepositoryItemColorPickEdit1.AutoHeight = False
        Me.RepositoryItemColorPickEdit1.AutomaticColor = System.Drawing.Color.Black
        Me.RepositoryItemColorPickEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorPickEdit1.Name = "RepositoryItemColorPickEdit1"
        Me.RepositoryItemColorPickEdit1.StoreColorAsInteger = True
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'chkDiscard
        '
        Me.chkDiscard.Location = New System.Drawing.Point(449, 6)
        Me.chkDiscard.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkDiscard.Name = "chkDiscard"
        Me.chkDiscard.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDiscard.Properties.Appearance.ForeColor = System.Drawing.Color.Red
        Me.chkDiscard.Properties.Appearance.Options.UseFont = True
        Me.chkDiscard.Properties.Appearance.Options.UseForeColor = True
        Me.chkDiscard.Properties.Caption = "Don't import this table"
        Me.chkDiscard.Size = New System.Drawing.Size(309, 25)
        Me.chkDiscard.StyleController = Me.LayoutControl1
        Me.chkDiscard.TabIndex = 2
        '
        'cboTable
        '
        Me.cboTable.Location = New System.Drawing.Point(49, 6)
        Me.cboTable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboTable.Name = "cboTable"
        Me.cboTable.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cboTable.Properties.Appearance.Options.UseFont = True
        Me.cboTable.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.cboTable.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cboTable.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTable.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("name", "Table Name", 23, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboTable.Properties.DisplayMember = "name"
        Me.cboTable.Properties.NullText = "(select a table)"
        Me.cboTable.Properties.ShowFooter = False
        Me.cboTable.Properties.ShowHeader = False
        Me.cboTable.Properties.ValueMember = "id"
        Me.cboTable.Size = New System.Drawing.Size(358, 28)
        Me.cboTable.StyleController = Me.LayoutControl1
        Me.cboTable.TabIndex = 0
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.loTables, Me.loDonImport, Me.loImport, Me.LayoutControlItem4, Me.loProgress})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 4, 4)
        Me.Root.Size = New System.Drawing.Size(765, 447)
        Me.Root.TextVisible = False
        '
        'loTables
        '
        Me.loTables.Control = Me.cboTable
        Me.loTables.Location = New System.Drawing.Point(0, 0)
        Me.loTables.Name = "loTables"
        Me.loTables.Size = New System.Drawing.Size(404, 38)
        Me.loTables.Text = "Table:"
        Me.loTables.TextSize = New System.Drawing.Size(37, 16)
        '
        'loDonImport
        '
        Me.loDonImport.Control = Me.chkDiscard
        Me.loDonImport.Location = New System.Drawing.Point(442, 0)
        Me.loDonImport.Name = "loDonImport"
        Me.loDonImport.Size = New System.Drawing.Size(313, 38)
        Me.loDonImport.TextSize = New System.Drawing.Size(0, 0)
        Me.loDonImport.TextVisible = False
        '
        'loImport
        '
        Me.loImport.Control = Me.cmdImport
        Me.loImport.Location = New System.Drawing.Point(404, 0)
        Me.loImport.MaxSize = New System.Drawing.Size(38, 38)
        Me.loImport.MinSize = New System.Drawing.Size(38, 38)
        Me.loImport.Name = "loImport"
        Me.loImport.Size = New System.Drawing.Size(38, 38)
        Me.loImport.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loImport.TextSize = New System.Drawing.Size(0, 0)
        Me.loImport.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.GridControl1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 57)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(755, 382)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'ProgressBarControl1
        '
        Me.ProgressBarControl1.Location = New System.Drawing.Point(7, 44)
        Me.ProgressBarControl1.Name = "ProgressBarControl1"
        Me.ProgressBarControl1.Size = New System.Drawing.Size(751, 15)
        Me.ProgressBarControl1.StyleController = Me.LayoutControl1
        Me.ProgressBarControl1.TabIndex = 5
        '
        'loProgress
        '
        Me.loProgress.Control = Me.ProgressBarControl1
        Me.loProgress.Location = New System.Drawing.Point(0, 38)
        Me.loProgress.Name = "loProgress"
        Me.loProgress.Size = New System.Drawing.Size(755, 19)
        Me.loProgress.TextSize = New System.Drawing.Size(0, 0)
        Me.loProgress.TextVisible = False
        Me.loProgress.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ctrSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ctrSheet"
        Me.Size = New System.Drawing.Size(765, 447)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorPickEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDiscard.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTable.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loTables, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loDonImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkDiscard As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cboTable As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cboColumns As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents cmdImport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepositoryItemColorPickEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents loTables As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loDonImport As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loImport As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents ProgressBarControl1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents loProgress As DevExpress.XtraLayout.LayoutControlItem
End Class
