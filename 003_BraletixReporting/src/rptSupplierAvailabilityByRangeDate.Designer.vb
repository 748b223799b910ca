<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptSupplierAvailabilityByRangeDate
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the DevExpress Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptSupplierAvailabilityByRangeDate))
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        lSupplier = New DevExpress.XtraReports.UI.XRLabel()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        lblReportFooter = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        bs_Availability = New System.Windows.Forms.BindingSource(components)
        DS_rptSupplierAvailabilityByRangeDate1 = New DS_rptSupplierAvailabilityByRangeDate()
        CType(XrTable1, ComponentModel.ISupportInitialize).BeginInit()
        CType(bs_Availability, ComponentModel.ISupportInitialize).BeginInit()
        CType(DS_rptSupplierAvailabilityByRangeDate1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable1})
        Detail.HeightF = 18.3070869F
        Detail.HierarchyPrintOptions.Indent = 7.874016F
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' XrTable1
        ' 
        XrTable1.Font = New DevExpress.Drawing.DXFont("Verdana", 10F)
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(25F, 0F)
        XrTable1.Name = "XrTable1"
        XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1})
        XrTable1.SizeF = New Drawing.SizeF(748.6154F, 17.9133911F)
        XrTable1.StylePriority.UseFont = False
        XrTable1.StylePriority.UsePadding = False
        ' 
        ' XrTableRow1
        ' 
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell1, XrTableCell2, XrTableCell4, XrTableCell3})
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1D
        ' 
        ' XrTableCell1
        ' 
        XrTableCell1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Name")})
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.Text = "XrTableCell1"
        XrTableCell1.Weight = 1.0000000962961359R
        ' 
        ' XrTableCell2
        ' 
        XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Description")})
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Text = "XrTableCell2"
        XrTableCell2.Weight = 1.2963804074036808R
        ' 
        ' XrTableCell4
        ' 
        XrTableCell4.Name = "XrTableCell4"
        XrTableCell4.Text = "Available:"
        XrTableCell4.Weight = 0.40398925390567953R
        ' 
        ' XrTableCell3
        ' 
        XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "IsAvailable")})
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Scripts.OnBeforePrint = "XrTableCell3_BeforePrint"
        XrTableCell3.Text = "XrTableCell3"
        XrTableCell3.Weight = 0.29963024239450353R
        ' 
        ' TopMargin
        ' 
        TopMargin.HeightF = 19.685041F
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' BottomMargin
        ' 
        BottomMargin.HeightF = 19.685041F
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrSubreport1})
        ReportHeader.HeightF = 42.51968F
        ReportHeader.Name = "ReportHeader"
        ReportHeader.StylePriority.UseBorders = False
        ' 
        ' XrSubreport1
        ' 
        XrSubreport1.CanShrink = True
        XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524F, 0F)
        XrSubreport1.LockedInUserDesigner = True
        XrSubreport1.Name = "XrSubreport1"
        XrSubreport1.ReportSource = New rptReportsHeader()
        XrSubreport1.SizeF = New Drawing.SizeF(763.7728F, 37.6394424F)
        ' 
        ' PageHeader
        ' 
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lSupplier})
        PageHeader.HeightF = 40.9202805F
        PageHeader.Name = "PageHeader"
        ' 
        ' lSupplier
        ' 
        lSupplier.Font = New DevExpress.Drawing.DXFont("Verdana", 14F, DevExpress.Drawing.DXFontStyle.Bold)
        lSupplier.LocationFloat = New DevExpress.Utils.PointFloat(9.842587F, 9.842524F)
        lSupplier.Name = "lSupplier"
        lSupplier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lSupplier.SizeF = New Drawing.SizeF(728.6992F, 25.6574821F)
        lSupplier.StylePriority.UseFont = False
        lSupplier.StylePriority.UseTextAlignment = False
        lSupplier.Text = "Time Off Report"
        lSupplier.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' ReportFooter
        ' 
        ReportFooter.HeightF = 0F
        ReportFooter.KeepTogether = True
        ReportFooter.Name = "ReportFooter"
        ' 
        ' PageFooter
        ' 
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblReportFooter, XrPageInfo1})
        PageFooter.HeightF = 23F
        PageFooter.Name = "PageFooter"
        ' 
        ' lblReportFooter
        ' 
        lblReportFooter.AutoWidth = True
        lblReportFooter.Font = New DevExpress.Drawing.DXFont("Verdana", 9F)
        lblReportFooter.LocationFloat = New DevExpress.Utils.PointFloat(9.842532F, 0F)
        lblReportFooter.Name = "lblReportFooter"
        lblReportFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblReportFooter.SizeF = New Drawing.SizeF(602.6571F, 23F)
        lblReportFooter.StylePriority.UseFont = False
        lblReportFooter.StylePriority.UseTextAlignment = False
        lblReportFooter.Text = "Planner - Copyright Example Company Inc"
        lblReportFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrPageInfo1
        ' 
        XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrPageInfo1.BorderWidth = 0F
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9F)
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(612.4996F, 0F)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrPageInfo1.SizeF = New Drawing.SizeF(161.116F, 21.0315208F)
        XrPageInfo1.StylePriority.UseBorderWidth = False
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrPageInfo1.TextFormatString = "Page {0} of {1}"
        ' 
        ' GroupHeader1
        ' 
        GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel3})
        GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("SelectedDate", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        GroupHeader1.HeightF = 41.0528755F
        GroupHeader1.Name = "GroupHeader1"
        ' 
        ' XrLabel3
        ' 
        XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "SelectedDate", "{0:dd/MM/yyyy}")})
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Verdana", 11F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(9.842587F, 13.8862F)
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel3.SizeF = New Drawing.SizeF(216.8978F, 23F)
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.Text = "XrLabel3"
        ' 
        ' bs_Availability
        ' 
        bs_Availability.DataMember = "DT_Availability"
        bs_Availability.DataSource = DS_rptSupplierAvailabilityByRangeDate1
        ' 
        ' DS_rptSupplierAvailabilityByRangeDate1
        ' 
        DS_rptSupplierAvailabilityByRangeDate1.DataSetName = "DS_rptSupplierAvailabilityByRangeDate"
        DS_rptSupplierAvailabilityByRangeDate1.SchemaSerializationMode = Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' rptSupplierAvailabilityByRangeDate
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, TopMargin, BottomMargin, ReportHeader, PageHeader, ReportFooter, PageFooter, GroupHeader1})
        DataSource = bs_Availability
        Margins = New DevExpress.Drawing.DXMargins(19.685041F, 19.685041F, 19.685041F, 19.685041F)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        ScriptsSource = resources.GetString("$this.ScriptsSource")
        Version = "24.1"
        CType(XrTable1, ComponentModel.ISupportInitialize).EndInit()
        CType(bs_Availability, ComponentModel.ISupportInitialize).EndInit()
        CType(DS_rptSupplierAvailabilityByRangeDate1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents lblReportFooter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents bs_Availability As System.Windows.Forms.BindingSource
    Friend WithEvents lSupplier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents DS_rptSupplierAvailabilityByRangeDate1 As DS_rptSupplierAvailabilityByRangeDate
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
End Class
