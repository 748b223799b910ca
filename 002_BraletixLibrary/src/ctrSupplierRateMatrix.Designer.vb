<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrSupplierRateMatrix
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cboCurrentRate = New DevExpress.XtraEditors.LookUpEdit()
        Me.comboRateType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chkSelectedSupplierRate = New Braletix.Library.BaseCheckEdit(Me.components)
        Me.chkShowAllAttachments = New Braletix.Library.BaseCheckEdit(Me.components)
        Me.cboOverWriteRateType = New DevExpress.XtraEditors.LookUpEdit()
        Me.treeSupplierRatesMatrix = New DevExpress.XtraTreeList.TreeList()
        Me.colTreeSupplierID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeSupplierMachineID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeSupplierRateID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeSupplierName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeRateTypeID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeAttachment = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeCost = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTreeUnitsIncluded = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.spOverwriteRate = New DevExpress.XtraEditors.SpinEdit()
        Me.chkOverrideSupplierRate = New DevExpress.XtraEditors.CheckEdit()
        Me.txtSelectRate = New Braletix.Library.BaseLabel(Me.components)
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.loRate = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loOverwrite = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loRateType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cboCurrentRate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboRateType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectedSupplierRate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowAllAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOverWriteRateType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeSupplierRatesMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spOverwriteRate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOverrideSupplierRate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loOverwrite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loRateType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.cboCurrentRate)
        Me.LayoutControl1.Controls.Add(Me.comboRateType)
        Me.LayoutControl1.Controls.Add(Me.chkSelectedSupplierRate)
        Me.LayoutControl1.Controls.Add(Me.chkShowAllAttachments)
        Me.LayoutControl1.Controls.Add(Me.cboOverWriteRateType)
        Me.LayoutControl1.Controls.Add(Me.treeSupplierRatesMatrix)
        Me.LayoutControl1.Controls.Add(Me.spOverwriteRate)
        Me.LayoutControl1.Controls.Add(Me.chkOverrideSupplierRate)
        Me.LayoutControl1.Controls.Add(Me.txtSelectRate)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(731, 505, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(876, 495)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cboCurrentRate
        '
        Me.cboCurrentRate.Location = New System.Drawing.Point(592, 53)
        Me.cboCurrentRate.MinimumSize = New System.Drawing.Size(250, 0)
        Me.cboCurrentRate.Name = "cboCurrentRate"
        Me.cboCurrentRate.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("TypeName", "Type")})
        Me.cboCurrentRate.Properties.DisplayMember = "DumpSiteName"
        Me.cboCurrentRate.Properties.DropDownRows = 20
        Me.cboCurrentRate.Properties.NullText = ""
        Me.cboCurrentRate.Properties.ReadOnly = True
        Me.cboCurrentRate.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoComplete
        Me.cboCurrentRate.Properties.ValueMember = "DumpSiteID"
        Me.cboCurrentRate.Size = New System.Drawing.Size(268, 20)
        Me.cboCurrentRate.StyleController = Me.LayoutControl1
        Me.cboCurrentRate.TabIndex = 18
        '
        'comboRateType
        '
        Me.comboRateType.Location = New System.Drawing.Point(232, 20)
        Me.comboRateType.Name = "comboRateType"
        Me.comboRateType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.comboRateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.comboRateType.Size = New System.Drawing.Size(344, 20)
        Me.comboRateType.StyleController = Me.LayoutControl1
        Me.comboRateType.TabIndex = 2
        '
        'chkSelectedSupplierRate
        '
        Me.chkSelectedSupplierRate.EditValue = True
        Me.chkSelectedSupplierRate.Location = New System.Drawing.Point(4, 4)
        Me.chkSelectedSupplierRate.Name = "chkSelectedSupplierRate"
        Me.chkSelectedSupplierRate.Properties.Caption = "Show only selected supplier rates"
        Me.chkSelectedSupplierRate.Size = New System.Drawing.Size(224, 19)
        Me.chkSelectedSupplierRate.StyleController = Me.LayoutControl1
        Me.chkSelectedSupplierRate.TabIndex = 9
        '
        'chkShowAllAttachments
        '
        Me.chkShowAllAttachments.EditValue = True
        Me.chkShowAllAttachments.Location = New System.Drawing.Point(4, 27)
        Me.chkShowAllAttachments.Name = "chkShowAllAttachments"
        Me.chkShowAllAttachments.Properties.Caption = "Show All Attachments"
        Me.chkShowAllAttachments.Size = New System.Drawing.Size(224, 19)
        Me.chkShowAllAttachments.StyleController = Me.LayoutControl1
        Me.chkShowAllAttachments.TabIndex = 1
        '
        'cboOverWriteRateType
        '
        Me.cboOverWriteRateType.Location = New System.Drawing.Point(610, 236)
        Me.cboOverWriteRateType.MinimumSize = New System.Drawing.Size(250, 0)
        Me.cboOverWriteRateType.Name = "cboOverWriteRateType"
        Me.cboOverWriteRateType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOverWriteRateType.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("TypeName", "Type")})
        Me.cboOverWriteRateType.Properties.DisplayMember = "DumpSiteName"
        Me.cboOverWriteRateType.Properties.DropDownRows = 20
        Me.cboOverWriteRateType.Properties.NullText = ""
        Me.cboOverWriteRateType.Properties.ReadOnly = True
        Me.cboOverWriteRateType.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoComplete
        Me.cboOverWriteRateType.Properties.ValueMember = "DumpSiteID"
        Me.cboOverWriteRateType.Size = New System.Drawing.Size(250, 20)
        Me.cboOverWriteRateType.StyleController = Me.LayoutControl1
        Me.cboOverWriteRateType.TabIndex = 16
        '
        'treeSupplierRatesMatrix
        '
        Me.treeSupplierRatesMatrix.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colTreeSupplierID, Me.colTreeSupplierMachineID, Me.colTreeSupplierRateID, Me.colTreeSupplierName, Me.colTreeRateTypeID, Me.colTreeAttachment, Me.colTreeCost, Me.colTreeUnitsIncluded})
        Me.treeSupplierRatesMatrix.Location = New System.Drawing.Point(4, 53)
        Me.treeSupplierRatesMatrix.Name = "treeSupplierRatesMatrix"
        Me.treeSupplierRatesMatrix.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.treeSupplierRatesMatrix.OptionsView.ShowColumns = False
        Me.treeSupplierRatesMatrix.OptionsView.ShowHorzLines = False
        Me.treeSupplierRatesMatrix.OptionsView.ShowIndicator = False
        Me.treeSupplierRatesMatrix.OptionsView.ShowVertLines = False
        Me.treeSupplierRatesMatrix.Size = New System.Drawing.Size(572, 438)
        Me.treeSupplierRatesMatrix.TabIndex = 1
        '
        'colTreeSupplierID
        '
        Me.colTreeSupplierID.Caption = "SupplierID"
        Me.colTreeSupplierID.FieldName = "SupplierID"
        Me.colTreeSupplierID.Name = "colTreeSupplierID"
        Me.colTreeSupplierID.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[Integer]
        Me.colTreeSupplierID.Width = 70
        '
        'colTreeSupplierMachineID
        '
        Me.colTreeSupplierMachineID.Caption = "SupplierMachineID"
        Me.colTreeSupplierMachineID.FieldName = "SupplierMachineID"
        Me.colTreeSupplierMachineID.Name = "colTreeSupplierMachineID"
        Me.colTreeSupplierMachineID.OptionsColumn.AllowEdit = False
        Me.colTreeSupplierMachineID.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[String]
        Me.colTreeSupplierMachineID.Width = 54
        '
        'colTreeSupplierRateID
        '
        Me.colTreeSupplierRateID.Caption = "SupplierRateID"
        Me.colTreeSupplierRateID.FieldName = "SupplierRateID"
        Me.colTreeSupplierRateID.Name = "colTreeSupplierRateID"
        Me.colTreeSupplierRateID.Width = 54
        '
        'colTreeSupplierName
        '
        Me.colTreeSupplierName.Caption = "SupplierName"
        Me.colTreeSupplierName.FieldName = "SupplierName"
        Me.colTreeSupplierName.Name = "colTreeSupplierName"
        Me.colTreeSupplierName.OptionsColumn.AllowEdit = False
        Me.colTreeSupplierName.OptionsColumn.ReadOnly = True
        Me.colTreeSupplierName.Visible = True
        Me.colTreeSupplierName.VisibleIndex = 0
        Me.colTreeSupplierName.Width = 54
        '
        'colTreeRateTypeID
        '
        Me.colTreeRateTypeID.Caption = "RateTypeID"
        Me.colTreeRateTypeID.FieldName = "RateTypeID"
        Me.colTreeRateTypeID.Name = "colTreeRateTypeID"
        Me.colTreeRateTypeID.OptionsColumn.AllowEdit = False
        Me.colTreeRateTypeID.OptionsColumn.ReadOnly = True
        Me.colTreeRateTypeID.Visible = True
        Me.colTreeRateTypeID.VisibleIndex = 1
        Me.colTreeRateTypeID.Width = 54
        '
        'colTreeAttachment
        '
        Me.colTreeAttachment.Caption = "Attachment"
        Me.colTreeAttachment.FieldName = "Attachment"
        Me.colTreeAttachment.Name = "colTreeAttachment"
        Me.colTreeAttachment.OptionsColumn.AllowEdit = False
        Me.colTreeAttachment.OptionsColumn.ReadOnly = True
        Me.colTreeAttachment.Visible = True
        Me.colTreeAttachment.VisibleIndex = 2
        Me.colTreeAttachment.Width = 54
        '
        'colTreeCost
        '
        Me.colTreeCost.AppearanceCell.Options.UseTextOptions = True
        Me.colTreeCost.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTreeCost.Caption = "Cost"
        Me.colTreeCost.FieldName = "Cost"
        Me.colTreeCost.Format.FormatString = "n2"
        Me.colTreeCost.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colTreeCost.Name = "colTreeCost"
        Me.colTreeCost.OptionsColumn.AllowEdit = False
        Me.colTreeCost.OptionsColumn.ReadOnly = True
        Me.colTreeCost.Visible = True
        Me.colTreeCost.VisibleIndex = 3
        Me.colTreeCost.Width = 54
        '
        'colTreeUnitsIncluded
        '
        Me.colTreeUnitsIncluded.Caption = "UnitsUncluded"
        Me.colTreeUnitsIncluded.FieldName = "UnitsIncluded"
        Me.colTreeUnitsIncluded.Name = "colTreeUnitsIncluded"
        Me.colTreeUnitsIncluded.OptionsColumn.AllowEdit = False
        Me.colTreeUnitsIncluded.OptionsColumn.ReadOnly = True
        Me.colTreeUnitsIncluded.Visible = True
        Me.colTreeUnitsIncluded.VisibleIndex = 4
        Me.colTreeUnitsIncluded.Width = 54
        '
        'spOverwriteRate
        '
        Me.spOverwriteRate.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spOverwriteRate.Location = New System.Drawing.Point(610, 278)
        Me.spOverwriteRate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.spOverwriteRate.MaximumSize = New System.Drawing.Size(100, 0)
        Me.spOverwriteRate.Name = "spOverwriteRate"
        Me.spOverwriteRate.Properties.Appearance.Options.UseTextOptions = True
        Me.spOverwriteRate.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.spOverwriteRate.Properties.DisplayFormat.FormatString = "c2"
        Me.spOverwriteRate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.spOverwriteRate.Properties.MaskSettings.Set("mask", "c")
        Me.spOverwriteRate.Properties.ReadOnly = True
        Me.spOverwriteRate.Size = New System.Drawing.Size(100, 20)
        Me.spOverwriteRate.StyleController = Me.LayoutControl1
        Me.spOverwriteRate.TabIndex = 12
        '
        'chkOverrideSupplierRate
        '
        Me.chkOverrideSupplierRate.Location = New System.Drawing.Point(592, 197)
        Me.chkOverrideSupplierRate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkOverrideSupplierRate.Name = "chkOverrideSupplierRate"
        Me.chkOverrideSupplierRate.Properties.Appearance.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverrideSupplierRate.Properties.Appearance.Options.UseFont = True
        Me.chkOverrideSupplierRate.Properties.Caption = "Override Supplier Rate"
        Me.chkOverrideSupplierRate.Size = New System.Drawing.Size(268, 19)
        Me.chkOverrideSupplierRate.StyleController = Me.LayoutControl1
        Me.chkOverrideSupplierRate.TabIndex = 11
        '
        'txtSelectRate
        '
        Me.txtSelectRate.Appearance.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectRate.Appearance.Options.UseFont = True
        Me.txtSelectRate.Appearance.Options.UseTextOptions = True
        Me.txtSelectRate.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.txtSelectRate.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.txtSelectRate.Location = New System.Drawing.Point(592, 93)
        Me.txtSelectRate.MinimumSize = New System.Drawing.Size(0, 100)
        Me.txtSelectRate.Name = "txtSelectRate"
        Me.txtSelectRate.Size = New System.Drawing.Size(268, 100)
        Me.txtSelectRate.StyleController = Me.LayoutControl1
        Me.txtSelectRate.TabIndex = 13
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlGroup1, Me.LayoutControlItem2, Me.LayoutControlItem6})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.Root.Size = New System.Drawing.Size(876, 495)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.chkSelectedSupplierRate
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(228, 23)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem9.Control = Me.comboRateType
        Me.LayoutControlItem9.Location = New System.Drawing.Point(228, 0)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(1, 49)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(348, 49)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "Filter by Rate Type:"
        Me.LayoutControlItem9.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(110, 13)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.loRate, Me.LayoutControlItem4, Me.loOverwrite, Me.EmptySpaceItem1, Me.LayoutControlItem7, Me.loRateType})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(576, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(296, 491)
        Me.LayoutControlGroup1.Text = "Selected Rate"
        '
        'loRate
        '
        Me.loRate.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loRate.AppearanceItemCaption.Options.UseFont = True
        Me.loRate.Control = Me.txtSelectRate
        Me.loRate.Location = New System.Drawing.Point(0, 40)
        Me.loRate.Name = "loRate"
        Me.loRate.Size = New System.Drawing.Size(272, 120)
        Me.loRate.Text = "Rate:"
        Me.loRate.TextLocation = DevExpress.Utils.Locations.Left
        Me.loRate.TextSize = New System.Drawing.Size(110, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.spOverwriteRate
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 223)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(20, 2, 2, 2)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(272, 42)
        Me.LayoutControlItem4.Text = "New rate:"
        Me.LayoutControlItem4.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.LayoutControlItem4.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(61, 13)
        Me.LayoutControlItem4.TextToControlDistance = 5
        '
        'loOverwrite
        '
        Me.loOverwrite.Control = Me.chkOverrideSupplierRate
        Me.loOverwrite.Location = New System.Drawing.Point(0, 160)
        Me.loOverwrite.Name = "loOverwrite"
        Me.loOverwrite.Size = New System.Drawing.Size(272, 23)
        Me.loOverwrite.TextSize = New System.Drawing.Size(0, 0)
        Me.loOverwrite.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 265)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(272, 181)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.cboOverWriteRateType
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 183)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(20, 2, 2, 2)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(272, 40)
        Me.LayoutControlItem7.Text = "Rate Type:"
        Me.LayoutControlItem7.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(110, 13)
        '
        'loRateType
        '
        Me.loRateType.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loRateType.AppearanceItemCaption.Options.UseFont = True
        Me.loRateType.Control = Me.cboCurrentRate
        Me.loRateType.Location = New System.Drawing.Point(0, 0)
        Me.loRateType.Name = "loRateType"
        Me.loRateType.Size = New System.Drawing.Size(272, 40)
        Me.loRateType.Text = "Rate Type:"
        Me.loRateType.TextLocation = DevExpress.Utils.Locations.Left
        Me.loRateType.TextSize = New System.Drawing.Size(110, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.chkShowAllAttachments
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 23)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(228, 26)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.treeSupplierRatesMatrix
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 49)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(1, 24)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(576, 442)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'ctrSupplierRateMatrix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ctrSupplierRateMatrix"
        Me.Size = New System.Drawing.Size(876, 495)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cboCurrentRate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboRateType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectedSupplierRate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowAllAttachments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOverWriteRateType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeSupplierRatesMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spOverwriteRate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOverrideSupplierRate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loOverwrite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loRateType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colNoteID As Braletix.Library.BaseGridColumn
    Friend WithEvents colNoteDate As Braletix.Library.BaseGridColumn
    Friend WithEvents colTitle As Braletix.Library.BaseGridColumn
    Friend WithEvents colDetails As Braletix.Library.BaseGridColumn
    Friend WithEvents colDateAdded As Braletix.Library.BaseGridColumn
    Friend WithEvents colAddedBy As Braletix.Library.BaseGridColumn
    Friend WithEvents colLastUpdated As Braletix.Library.BaseGridColumn
    Friend WithEvents colUpdatedBy As Braletix.Library.BaseGridColumn
    Friend WithEvents colNotePriorityID As Braletix.Library.BaseGridColumn
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents treeSupplierRatesMatrix As DevExpress.XtraTreeList.TreeList
    Friend WithEvents colTreeSupplierID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeSupplierMachineID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeSupplierRateID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeSupplierName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeRateTypeID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeAttachment As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeCost As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTreeUnitsIncluded As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents chkSelectedSupplierRate As Braletix.Library.BaseCheckEdit
    Friend WithEvents chkShowAllAttachments As Braletix.Library.BaseCheckEdit
    Friend WithEvents comboRateType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents spOverwriteRate As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents chkOverrideSupplierRate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtSelectRate As Braletix.Library.BaseLabel
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents loRate As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loOverwrite As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cboOverWriteRateType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboCurrentRate As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents loRateType As DevExpress.XtraLayout.LayoutControlItem

End Class
