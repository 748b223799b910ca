<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMonthlyAssetUtilisation
    Inherits Braletix.Library.BaseUserControl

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
        Me.LayoutControl3 = New DevExpress.XtraLayout.LayoutControl
        Me.cboSupplier = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.cboAssetTypes = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.cboAsset = New DevExpress.XtraEditors.LookUpEdit
        Me.cboMonth = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btnLoadReport = New DevExpress.XtraEditors.SimpleButton
        Me.spToYear = New DevExpress.XtraEditors.SpinEdit
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl3.SuspendLayout()
        CType(Me.cboSupplier.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAssetTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAsset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spToYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl3
        '
        Me.LayoutControl3.AllowCustomization = False
        Me.LayoutControl3.Controls.Add(Me.cboSupplier)
        Me.LayoutControl3.Controls.Add(Me.cboAssetTypes)
        Me.LayoutControl3.Controls.Add(Me.SimpleButton2)
        Me.LayoutControl3.Controls.Add(Me.SimpleButton1)
        Me.LayoutControl3.Controls.Add(Me.cboAsset)
        Me.LayoutControl3.Controls.Add(Me.cboMonth)
        Me.LayoutControl3.Controls.Add(Me.btnLoadReport)
        Me.LayoutControl3.Controls.Add(Me.spToYear)
        Me.LayoutControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl3.Name = "LayoutControl3"
        Me.LayoutControl3.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(1185, 269, 650, 400))
        Me.LayoutControl3.Root = Me.Root
        Me.LayoutControl3.Size = New System.Drawing.Size(259, 351)
        Me.LayoutControl3.TabIndex = 1
        Me.LayoutControl3.Text = "LayoutControl3"
        '
        'cboSupplier
        '
        Me.cboSupplier.EditValue = ""
        Me.cboSupplier.Location = New System.Drawing.Point(16, 141)
        Me.cboSupplier.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.cboSupplier.Name = "cboSupplier"
        Me.cboSupplier.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSupplier.Properties.PopupFormSize = New System.Drawing.Size(267, 411)
        Me.cboSupplier.Size = New System.Drawing.Size(227, 28)
        Me.cboSupplier.StyleController = Me.LayoutControl3
        Me.cboSupplier.TabIndex = 31
        '
        'cboAssetTypes
        '
        Me.cboAssetTypes.Location = New System.Drawing.Point(16, 88)
        Me.cboAssetTypes.Name = "cboAssetTypes"
        Me.cboAssetTypes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAssetTypes.Size = New System.Drawing.Size(227, 28)
        Me.cboAssetTypes.StyleController = Me.LayoutControl3
        Me.cboAssetTypes.TabIndex = 13
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(89, 254)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(154, 28)
        Me.SimpleButton2.StyleController = Me.LayoutControl3
        Me.SimpleButton2.TabIndex = 12
        Me.SimpleButton2.Text = "Export to Excel"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(89, 228)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(74, 20)
        Me.SimpleButton1.StyleController = Me.LayoutControl3
        Me.SimpleButton1.TabIndex = 6
        Me.SimpleButton1.Text = "Reset"
        '
        'cboAsset
        '
        Me.cboAsset.Location = New System.Drawing.Point(16, 194)
        Me.cboAsset.Name = "cboAsset"
        Me.cboAsset.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboAsset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAsset.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("AssetID", "Asset ID", 100, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default])})
        Me.cboAsset.Properties.DisplayMember = "AssetID"
        Me.cboAsset.Properties.NullText = "[All]"
        Me.cboAsset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.cboAsset.Properties.ValueMember = "SupplierMachineID"
        Me.cboAsset.Size = New System.Drawing.Size(227, 28)
        Me.cboAsset.StyleController = Me.LayoutControl3
        Me.cboAsset.TabIndex = 4
        '
        'cboMonth
        '
        Me.cboMonth.Location = New System.Drawing.Point(16, 35)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboMonth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboMonth.Size = New System.Drawing.Size(138, 28)
        Me.cboMonth.StyleController = Me.LayoutControl3
        Me.cboMonth.TabIndex = 0
        '
        'btnLoadReport
        '
        Me.btnLoadReport.Location = New System.Drawing.Point(169, 228)
        Me.btnLoadReport.Name = "btnLoadReport"
        Me.btnLoadReport.Size = New System.Drawing.Size(74, 20)
        Me.btnLoadReport.StyleController = Me.LayoutControl3
        Me.btnLoadReport.TabIndex = 5
        Me.btnLoadReport.Text = "Run"
        '
        'spToYear
        '
        Me.spToYear.AllowDrop = True
        Me.spToYear.EditValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spToYear.Location = New System.Drawing.Point(160, 35)
        Me.spToYear.Name = "spToYear"
        Me.spToYear.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spToYear.Properties.IsFloatValue = False
        Me.spToYear.Properties.Mask.EditMask = "f0"
        Me.spToYear.Properties.MaxLength = 4
        Me.spToYear.Properties.MaxValue = New Decimal(New Integer() {2030, 0, 0, 0})
        Me.spToYear.Properties.MinValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spToYear.Size = New System.Drawing.Size(83, 28)
        Me.spToYear.StyleController = Me.LayoutControl3
        Me.spToYear.TabIndex = 1
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6, Me.LayoutControlItem10, Me.LayoutControlItem13, Me.LayoutControlItem16, Me.LayoutControlItem17, Me.EmptySpaceItem3, Me.LayoutControlItem18, Me.LayoutControlItem19, Me.LayoutControlItem7})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(259, 351)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.Control = Me.cboMonth
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(144, 53)
        Me.LayoutControlItem6.Text = "Month:"
        Me.LayoutControlItem6.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem10.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem10.Control = Me.spToYear
        Me.LayoutControlItem10.Location = New System.Drawing.Point(144, 0)
        Me.LayoutControlItem10.MaxSize = New System.Drawing.Size(89, 40)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(89, 40)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(89, 53)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "Year:"
        Me.LayoutControlItem10.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem13.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem13.Control = Me.cboAsset
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 159)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(233, 53)
        Me.LayoutControlItem13.Text = "Asset:"
        Me.LayoutControlItem13.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.btnLoadReport
        Me.LayoutControlItem16.Location = New System.Drawing.Point(153, 212)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.SimpleButton1
        Me.LayoutControlItem17.Location = New System.Drawing.Point(73, 212)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 212)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(73, 113)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.SimpleButton2
        Me.LayoutControlItem18.Location = New System.Drawing.Point(73, 238)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(160, 87)
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem19.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem19.Control = Me.cboAssetTypes
        Me.LayoutControlItem19.Location = New System.Drawing.Point(0, 53)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(233, 53)
        Me.LayoutControlItem19.Text = "Asset Types:"
        Me.LayoutControlItem19.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.cboSupplier
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 106)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(233, 53)
        Me.LayoutControlItem7.Text = "Suppliers:"
        Me.LayoutControlItem7.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(72, 13)
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'ctlMonthlyAssetUtilisation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl3)
        Me.Name = "ctlMonthlyAssetUtilisation"
        Me.Size = New System.Drawing.Size(259, 351)
        CType(Me.LayoutControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl3.ResumeLayout(False)
        CType(Me.cboSupplier.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAssetTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAsset.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spToYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnLoadReport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents spToYear As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents cboMonth As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboAsset As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboAssetTypes As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboSupplier As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
End Class
