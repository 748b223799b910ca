<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlYDTurnoverByMachineTypes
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
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cboReportType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.dtTo = New DevExpress.XtraEditors.DateEdit()
        Me.dtFrom = New DevExpress.XtraEditors.DateEdit()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.spFiscalYear = New DevExpress.XtraEditors.SpinEdit()
        Me.btnLoadReport = New DevExpress.XtraEditors.SimpleButton()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.loYear = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loEnd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loStart = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cboReportType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spFiscalYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.cboReportType)
        Me.LayoutControl1.Controls.Add(Me.dtTo)
        Me.LayoutControl1.Controls.Add(Me.dtFrom)
        Me.LayoutControl1.Controls.Add(Me.SimpleButton2)
        Me.LayoutControl1.Controls.Add(Me.SimpleButton1)
        Me.LayoutControl1.Controls.Add(Me.spFiscalYear)
        Me.LayoutControl1.Controls.Add(Me.btnLoadReport)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(682, 239, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(246, 361)
        Me.LayoutControl1.TabIndex = 2
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cboReportType
        '
        Me.cboReportType.Location = New System.Drawing.Point(7, 23)
        Me.cboReportType.Name = "cboReportType"
        Me.cboReportType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboReportType.Properties.Items.AddRange(New Object() {"Yearly", "Date Range"})
        Me.cboReportType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboReportType.Size = New System.Drawing.Size(232, 20)
        Me.cboReportType.StyleController = Me.LayoutControl1
        Me.cboReportType.TabIndex = 31
        '
        'dtTo
        '
        Me.dtTo.EditValue = Nothing
        Me.dtTo.Location = New System.Drawing.Point(7, 143)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtTo.Properties.DisplayFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtTo.Properties.EditFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtTo.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dtTo.Properties.MaskSettings.Set("mask", "dddd, MMMM dd, yyyy")
        Me.dtTo.Size = New System.Drawing.Size(232, 20)
        Me.dtTo.StyleController = Me.LayoutControl1
        Me.dtTo.TabIndex = 30
        '
        'dtFrom
        '
        Me.dtFrom.EditValue = Nothing
        Me.dtFrom.Location = New System.Drawing.Point(7, 103)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.dtFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFrom.Properties.DisplayFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFrom.Properties.EditFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFrom.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dtFrom.Properties.MaskSettings.Set("mask", "dddd, MMMM dd, yyyy")
        Me.dtFrom.Size = New System.Drawing.Size(232, 20)
        Me.dtFrom.StyleController = Me.LayoutControl1
        Me.dtFrom.TabIndex = 29
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(83, 193)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(156, 22)
        Me.SimpleButton2.StyleController = Me.LayoutControl1
        Me.SimpleButton2.TabIndex = 28
        Me.SimpleButton2.Text = "Export to Excel"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(83, 167)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(76, 22)
        Me.SimpleButton1.StyleController = Me.LayoutControl1
        Me.SimpleButton1.TabIndex = 5
        Me.SimpleButton1.Text = "Reset"
        '
        'spFiscalYear
        '
        Me.spFiscalYear.EditValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spFiscalYear.Location = New System.Drawing.Point(7, 63)
        Me.spFiscalYear.Name = "spFiscalYear"
        Me.spFiscalYear.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spFiscalYear.Properties.IsFloatValue = False
        Me.spFiscalYear.Properties.MaskSettings.Set("mask", "f0")
        Me.spFiscalYear.Properties.MaxLength = 4
        Me.spFiscalYear.Properties.MaxValue = New Decimal(New Integer() {2030, 0, 0, 0})
        Me.spFiscalYear.Properties.MinValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spFiscalYear.Size = New System.Drawing.Size(232, 20)
        Me.spFiscalYear.StyleController = Me.LayoutControl1
        Me.spFiscalYear.TabIndex = 3
        '
        'btnLoadReport
        '
        Me.btnLoadReport.Location = New System.Drawing.Point(163, 167)
        Me.btnLoadReport.Name = "btnLoadReport"
        Me.btnLoadReport.Size = New System.Drawing.Size(76, 22)
        Me.btnLoadReport.StyleController = Me.LayoutControl1
        Me.btnLoadReport.TabIndex = 4
        Me.btnLoadReport.Text = "Run"
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.loYear, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.EmptySpaceItem1, Me.LayoutControlItem4, Me.loEnd, Me.LayoutControlItem1, Me.loStart})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.Root.Size = New System.Drawing.Size(246, 361)
        Me.Root.TextVisible = False
        '
        'loYear
        '
        Me.loYear.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loYear.AppearanceItemCaption.Options.UseFont = True
        Me.loYear.Control = Me.spFiscalYear
        Me.loYear.Location = New System.Drawing.Point(0, 40)
        Me.loYear.Name = "loYear"
        Me.loYear.Size = New System.Drawing.Size(236, 40)
        Me.loYear.Text = "Financial Year:"
        Me.loYear.TextLocation = DevExpress.Utils.Locations.Left
        Me.loYear.TextSize = New System.Drawing.Size(81, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.btnLoadReport
        Me.LayoutControlItem2.Location = New System.Drawing.Point(156, 160)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(81, 26)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.SimpleButton1
        Me.LayoutControlItem3.Location = New System.Drawing.Point(76, 160)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(80, 26)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 160)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(76, 191)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.SimpleButton2
        Me.LayoutControlItem4.Location = New System.Drawing.Point(76, 186)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(160, 165)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'loEnd
        '
        Me.loEnd.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loEnd.AppearanceItemCaption.Options.UseFont = True
        Me.loEnd.Control = Me.dtTo
        Me.loEnd.Location = New System.Drawing.Point(0, 120)
        Me.loEnd.Name = "loEnd"
        Me.loEnd.Size = New System.Drawing.Size(236, 40)
        Me.loEnd.Text = "End Date:"
        Me.loEnd.TextLocation = DevExpress.Utils.Locations.Left
        Me.loEnd.TextSize = New System.Drawing.Size(81, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.cboReportType
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(236, 40)
        Me.LayoutControlItem1.Text = "Report Type:"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Left
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(81, 13)
        '
        'loStart
        '
        Me.loStart.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loStart.AppearanceItemCaption.Options.UseFont = True
        Me.loStart.Control = Me.dtFrom
        Me.loStart.Location = New System.Drawing.Point(0, 80)
        Me.loStart.Name = "loStart"
        Me.loStart.Size = New System.Drawing.Size(236, 40)
        Me.loStart.Text = "Start Date:"
        Me.loStart.TextLocation = DevExpress.Utils.Locations.Left
        Me.loStart.TextSize = New System.Drawing.Size(81, 13)
        '
        'ctlYDTurnoverByMachineTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ctlYDTurnoverByMachineTypes"
        Me.Size = New System.Drawing.Size(246, 361)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cboReportType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spFiscalYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents spFiscalYear As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btnLoadReport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents loYear As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents dtTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents loEnd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loStart As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboReportType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem

End Class
