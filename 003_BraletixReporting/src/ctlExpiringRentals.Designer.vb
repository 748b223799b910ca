<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlExpiringRentals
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.dtTo = New DevExpress.XtraEditors.DateEdit()
        Me.dtFrom = New DevExpress.XtraEditors.DateEdit()
        Me.cboReportType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.BaseButton1 = New Braletix.Library.BaseButton(Me.components)
        Me.btnLoadReport = New Braletix.Library.BaseButton(Me.components)
        Me.spYear = New DevExpress.XtraEditors.SpinEdit()
        Me.cboMonth = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.loMonth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loYear = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loStart = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loEnd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboReportType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.dtTo)
        Me.LayoutControl1.Controls.Add(Me.dtFrom)
        Me.LayoutControl1.Controls.Add(Me.cboReportType)
        Me.LayoutControl1.Controls.Add(Me.SimpleButton2)
        Me.LayoutControl1.Controls.Add(Me.BaseButton1)
        Me.LayoutControl1.Controls.Add(Me.btnLoadReport)
        Me.LayoutControl1.Controls.Add(Me.spYear)
        Me.LayoutControl1.Controls.Add(Me.cboMonth)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(696, 12, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(210, 361)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'dtTo
        '
        Me.dtTo.EditValue = Nothing
        Me.dtTo.Location = New System.Drawing.Point(8, 239)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtTo.Properties.DisplayFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtTo.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtTo.Properties.EditFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtTo.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtTo.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dtTo.Properties.MaskSettings.Set("mask", "dddd, MMMM dd, yyyy")
        Me.dtTo.Size = New System.Drawing.Size(194, 28)
        Me.dtTo.StyleController = Me.LayoutControl1
        Me.dtTo.TabIndex = 11
        '
        'dtFrom
        '
        Me.dtFrom.EditValue = Nothing
        Me.dtFrom.Location = New System.Drawing.Point(8, 186)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFrom.Properties.DisplayFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtFrom.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFrom.Properties.EditFormat.FormatString = "dddd, MMMM dd, yyyy"
        Me.dtFrom.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFrom.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.dtFrom.Properties.MaskSettings.Set("mask", "dddd, MMMM dd, yyyy")
        Me.dtFrom.Size = New System.Drawing.Size(194, 28)
        Me.dtFrom.StyleController = Me.LayoutControl1
        Me.dtFrom.TabIndex = 10
        '
        'cboReportType
        '
        Me.cboReportType.Location = New System.Drawing.Point(8, 27)
        Me.cboReportType.Name = "cboReportType"
        Me.cboReportType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboReportType.Properties.Items.AddRange(New Object() {"Month", "Date Range"})
        Me.cboReportType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboReportType.Size = New System.Drawing.Size(194, 28)
        Me.cboReportType.StyleController = Me.LayoutControl1
        Me.cboReportType.TabIndex = 9
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(8, 307)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(194, 28)
        Me.SimpleButton2.StyleController = Me.LayoutControl1
        Me.SimpleButton2.TabIndex = 8
        Me.SimpleButton2.Text = "Export to Excel"
        '
        'BaseButton1
        '
        Me.BaseButton1.Location = New System.Drawing.Point(8, 273)
        Me.BaseButton1.Name = "BaseButton1"
        Me.BaseButton1.Size = New System.Drawing.Size(93, 28)
        Me.BaseButton1.StyleController = Me.LayoutControl1
        Me.BaseButton1.TabIndex = 4
        Me.BaseButton1.Text = "Reset"
        Me.BaseButton1.TranslationName = "btnReset"
        '
        'btnLoadReport
        '
        Me.btnLoadReport.Location = New System.Drawing.Point(107, 273)
        Me.btnLoadReport.Name = "btnLoadReport"
        Me.btnLoadReport.Size = New System.Drawing.Size(95, 28)
        Me.btnLoadReport.StyleController = Me.LayoutControl1
        Me.btnLoadReport.TabIndex = 2
        Me.btnLoadReport.Text = "Run"
        Me.btnLoadReport.TranslationName = "btnRunReport"
        '
        'spYear
        '
        Me.spYear.EditValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spYear.Location = New System.Drawing.Point(8, 133)
        Me.spYear.Name = "spYear"
        Me.spYear.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spYear.Properties.IsFloatValue = False
        Me.spYear.Properties.Mask.EditMask = "f0"
        Me.spYear.Properties.MaskSettings.Set("mask", "f0")
        Me.spYear.Properties.MaxLength = 4
        Me.spYear.Properties.MaxValue = New Decimal(New Integer() {2030, 0, 0, 0})
        Me.spYear.Properties.MinValue = New Decimal(New Integer() {1990, 0, 0, 0})
        Me.spYear.Size = New System.Drawing.Size(194, 28)
        Me.spYear.StyleController = Me.LayoutControl1
        Me.spYear.TabIndex = 1
        '
        'cboMonth
        '
        Me.cboMonth.Location = New System.Drawing.Point(8, 80)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboMonth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboMonth.Size = New System.Drawing.Size(194, 28)
        Me.cboMonth.StyleController = Me.LayoutControl1
        Me.cboMonth.TabIndex = 0
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.loMonth, Me.loYear, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.loStart, Me.loEnd})
        Me.Root.Name = "Root"
        Me.Root.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.Root.Size = New System.Drawing.Size(210, 361)
        Me.Root.TextVisible = False
        '
        'loMonth
        '
        Me.loMonth.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loMonth.AppearanceItemCaption.Options.UseFont = True
        Me.loMonth.Control = Me.cboMonth
        Me.loMonth.Location = New System.Drawing.Point(0, 53)
        Me.loMonth.Name = "loMonth"
        Me.loMonth.Size = New System.Drawing.Size(200, 53)
        Me.loMonth.Text = "Month:"
        Me.loMonth.TextLocation = DevExpress.Utils.Locations.Top
        Me.loMonth.TextSize = New System.Drawing.Size(71, 13)
        '
        'loYear
        '
        Me.loYear.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loYear.AppearanceItemCaption.Options.UseFont = True
        Me.loYear.Control = Me.spYear
        Me.loYear.Location = New System.Drawing.Point(0, 106)
        Me.loYear.Name = "loYear"
        Me.loYear.Size = New System.Drawing.Size(200, 53)
        Me.loYear.Text = "Year:"
        Me.loYear.TextLocation = DevExpress.Utils.Locations.Top
        Me.loYear.TextSize = New System.Drawing.Size(71, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.btnLoadReport
        Me.LayoutControlItem3.Location = New System.Drawing.Point(99, 265)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(101, 34)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.BaseButton1
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 265)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(99, 34)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.SimpleButton2
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 299)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(200, 52)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LayoutControlItem6.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem6.Control = Me.cboReportType
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(200, 53)
        Me.LayoutControlItem6.Text = "Report type:"
        Me.LayoutControlItem6.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(71, 13)
        '
        'loStart
        '
        Me.loStart.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loStart.AppearanceItemCaption.Options.UseFont = True
        Me.loStart.Control = Me.dtFrom
        Me.loStart.Location = New System.Drawing.Point(0, 159)
        Me.loStart.Name = "loStart"
        Me.loStart.Size = New System.Drawing.Size(200, 53)
        Me.loStart.Text = "Start Date:"
        Me.loStart.TextLocation = DevExpress.Utils.Locations.Top
        Me.loStart.TextSize = New System.Drawing.Size(71, 13)
        '
        'loEnd
        '
        Me.loEnd.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.loEnd.AppearanceItemCaption.Options.UseFont = True
        Me.loEnd.Control = Me.dtTo
        Me.loEnd.Location = New System.Drawing.Point(0, 212)
        Me.loEnd.Name = "loEnd"
        Me.loEnd.Size = New System.Drawing.Size(200, 53)
        Me.loEnd.Text = "End Date:"
        Me.loEnd.TextLocation = DevExpress.Utils.Locations.Top
        Me.loEnd.TextSize = New System.Drawing.Size(71, 13)
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'ctlExpiringRentals
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ctlExpiringRentals"
        Me.Size = New System.Drawing.Size(210, 361)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.dtTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboReportType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents btnLoadReport As Library.BaseButton
    Friend WithEvents cboMonth As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents spYear As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents BaseButton1 As Library.BaseButton
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents loMonth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents loYear As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cboReportType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents dtFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents loStart As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents dtTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents loEnd As DevExpress.XtraLayout.LayoutControlItem

End Class
