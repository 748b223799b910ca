<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptSupplierByDateRangeReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        subRepMachines = New DevExpress.XtraReports.UI.XRSubreport()
        subRepOperators = New DevExpress.XtraReports.UI.XRSubreport()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        xrLabelSupplierTypes = New DevExpress.XtraReports.UI.XRLabel()
        xrLabelPeriodOfTime = New DevExpress.XtraReports.UI.XRLabel()
        xrlTitle = New DevExpress.XtraReports.UI.XRLabel()
        XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        bs_Suppliers = New Windows.Forms.BindingSource(components)
        DS_rptSupplierByDateRangeReport1 = New Braletix.Reporting.DS_rptSupplierByDateRangeReport()
        GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell37 = New DevExpress.XtraReports.UI.XRTableCell()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        lblReportFooter = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        xrLabelAvailableDate = New DevExpress.XtraReports.UI.XRLabel()
        xrLabelSupplierID = New DevExpress.XtraReports.UI.XRLabel()
        CType(bs_Suppliers, ComponentModel.ISupportInitialize).BeginInit()
        CType(DS_rptSupplierByDateRangeReport1, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subRepMachines, subRepOperators})
        Detail.HeightF = 27.08333!
        Detail.HierarchyPrintOptions.Indent = 7.874016!
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'subRepMachines
        '
        subRepMachines.CanShrink = True
        subRepMachines.LocationFloat = New DevExpress.Utils.PointFloat(22.12899!, 4.166666!)
        subRepMachines.LockedInUserDesigner = True
        subRepMachines.Name = "subRepMachines"
        subRepMachines.ReportSource = New rptSupplierByDateRangeReport_Machines()
        subRepMachines.SizeF = New System.Drawing.SizeF(749.787!, 6.085964!)
        '
        'subRepOperators
        '
        subRepOperators.CanShrink = True
        subRepOperators.LocationFloat = New DevExpress.Utils.PointFloat(22.12899!, 14.57514!)
        subRepOperators.LockedInUserDesigner = True
        subRepOperators.Name = "subRepOperators"
        subRepOperators.ReportSource = New rptSupplierByDateRangeReport_Operators()
        subRepOperators.SizeF = New System.Drawing.SizeF(749.787!, 6.873367!)
        '
        'TopMargin
        '
        TopMargin.HeightF = 39.37008!
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        BottomMargin.HeightF = 24.01575!
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {xrLabelSupplierTypes, xrLabelPeriodOfTime, xrlTitle, XrSubreport1})
        ReportHeader.HeightF = 128.2152!
        ReportHeader.Name = "ReportHeader"
        '
        'xrLabelSupplierTypes
        '
        xrLabelSupplierTypes.Font = New DevExpress.Drawing.DXFont("Verdana", 12.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        xrLabelSupplierTypes.LocationFloat = New DevExpress.Utils.PointFloat(9.842516!, 92.61811!)
        xrLabelSupplierTypes.Name = "xrLabelSupplierTypes"
        xrLabelSupplierTypes.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        xrLabelSupplierTypes.SizeF = New System.Drawing.SizeF(749.3193!, 20.86617!)
        xrLabelSupplierTypes.StylePriority.UseFont = False
        xrLabelSupplierTypes.StylePriority.UseTextAlignment = False
        xrLabelSupplierTypes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLabelPeriodOfTime
        '
        xrLabelPeriodOfTime.Font = New DevExpress.Drawing.DXFont("Verdana", 12.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        xrLabelPeriodOfTime.LocationFloat = New DevExpress.Utils.PointFloat(9.842516!, 71.65354!)
        xrLabelPeriodOfTime.Name = "xrLabelPeriodOfTime"
        xrLabelPeriodOfTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        xrLabelPeriodOfTime.SizeF = New System.Drawing.SizeF(749.3193!, 20.86615!)
        xrLabelPeriodOfTime.StylePriority.UseFont = False
        xrLabelPeriodOfTime.StylePriority.UseTextAlignment = False
        xrLabelPeriodOfTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrlTitle
        '
        xrlTitle.BorderWidth = 0!
        xrlTitle.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        xrlTitle.LocationFloat = New DevExpress.Utils.PointFloat(9.842524!, 50.0!)
        xrlTitle.Name = "xrlTitle"
        xrlTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        xrlTitle.SizeF = New System.Drawing.SizeF(530.9354!, 20.86614!)
        xrlTitle.StylePriority.UseBorderWidth = False
        xrlTitle.StylePriority.UseFont = False
        xrlTitle.StylePriority.UseTextAlignment = False
        xrlTitle.Text = "Supplier Availability"
        xrlTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrSubreport1
        '
        XrSubreport1.CanShrink = True
        XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524!, 0.0!)
        XrSubreport1.LockedInUserDesigner = True
        XrSubreport1.Name = "XrSubreport1"
        XrSubreport1.ReportSource = New Braletix.Library.rptReportsHeader()
        XrSubreport1.SizeF = New System.Drawing.SizeF(762.0736!, 37.63944!)
        '
        'bs_Suppliers
        '
        bs_Suppliers.DataMember = "DT_Suppliers"
        bs_Suppliers.DataSource = DS_rptSupplierByDateRangeReport1
        '
        'DS_rptSupplierByDateRangeReport1
        '
        DS_rptSupplierByDateRangeReport1.DataSetName = "DS_rptSupplierByDateRangeReport"
        DS_rptSupplierByDateRangeReport1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupHeader1
        '
        GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable3})
        GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("AvailableDate", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        GroupHeader1.HeightF = 29.63418!
        GroupHeader1.Level = 1
        GroupHeader1.Name = "GroupHeader1"
        '
        'XrTable3
        '
        XrTable3.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrTable3.Font = New DevExpress.Drawing.DXFont("Verdana", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(5.675854!, 5.675854!)
        XrTable3.Name = "XrTable3"
        XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0!)
        XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow4})
        XrTable3.SizeF = New System.Drawing.SizeF(239.7361!, 19.79166!)
        XrTable3.StylePriority.UseBorders = False
        XrTable3.StylePriority.UseFont = False
        XrTable3.StylePriority.UsePadding = False
        XrTable3.StylePriority.UseTextAlignment = False
        XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow4
        '
        XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell37})
        XrTableRow4.Name = "XrTableRow4"
        XrTableRow4.StylePriority.UseTextAlignment = False
        XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableRow4.Weight = 1.0R
        '
        'XrTableCell37
        '
        XrTableCell37.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrTableCell37.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AvailableDate", "{0:dd/MM/yyyy}")})
        XrTableCell37.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold)
        XrTableCell37.Name = "XrTableCell37"
        XrTableCell37.StylePriority.UseBorders = False
        XrTableCell37.StylePriority.UseFont = False
        XrTableCell37.Text = "XrTableCell37"
        XrTableCell37.Weight = 1.3815420491163082R
        '
        'PageFooter
        '
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblReportFooter, XrPageInfo1})
        PageFooter.HeightF = 27.95275!
        PageFooter.Name = "PageFooter"
        '
        'lblReportFooter
        '
        lblReportFooter.AutoWidth = True
        lblReportFooter.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        lblReportFooter.LocationFloat = New DevExpress.Utils.PointFloat(9.842532!, 0.0!)
        lblReportFooter.Name = "lblReportFooter"
        lblReportFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        lblReportFooter.SizeF = New System.Drawing.SizeF(602.6571!, 23.0!)
        lblReportFooter.StylePriority.UseFont = False
        lblReportFooter.StylePriority.UseTextAlignment = False
        lblReportFooter.Text = "Braletix – Copyright Nordelor Consulting Pty Ltd."
        lblReportFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrPageInfo1
        '
        XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrPageInfo1.BorderWidth = 0!
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(612.4996!, 1.968447!)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        XrPageInfo1.SizeF = New System.Drawing.SizeF(159.4164!, 21.03152!)
        XrPageInfo1.StylePriority.UseBorderWidth = False
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'GroupHeader2
        '
        GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel2, xrLabelAvailableDate, xrLabelSupplierID})
        GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("SupplierID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        GroupHeader2.HeightF = 18.83333!
        GroupHeader2.Name = "GroupHeader2"
        '
        'XrLabel2
        '
        XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Name")})
        XrLabel2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(9.842524!, 0.0!)
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        XrLabel2.SizeF = New System.Drawing.SizeF(734.9902!, 18.83333!)
        XrLabel2.StylePriority.UseFont = False
        XrLabel2.Text = "XrLabel2"
        '
        'xrLabelAvailableDate
        '
        xrLabelAvailableDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AvailableDate")})
        xrLabelAvailableDate.LocationFloat = New DevExpress.Utils.PointFloat(753.1252!, 0.0!)
        xrLabelAvailableDate.Name = "xrLabelAvailableDate"
        xrLabelAvailableDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        xrLabelAvailableDate.SizeF = New System.Drawing.SizeF(10.41669!, 18.83333!)
        xrLabelAvailableDate.Text = "xrLabelAvailableDate"
        xrLabelAvailableDate.Visible = False
        '
        'xrLabelSupplierID
        '
        xrLabelSupplierID.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "SupplierID")})
        xrLabelSupplierID.LocationFloat = New DevExpress.Utils.PointFloat(766.0106!, 0.0!)
        xrLabelSupplierID.Name = "xrLabelSupplierID"
        xrLabelSupplierID.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        xrLabelSupplierID.SizeF = New System.Drawing.SizeF(11.94226!, 18.83333!)
        xrLabelSupplierID.Text = "xrLabelSupplierID"
        xrLabelSupplierID.Visible = False
        '
        'rptSupplierByDateRangeReport
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, TopMargin, BottomMargin, ReportHeader, GroupHeader1, PageFooter, GroupHeader2})
        DataSource = bs_Suppliers
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Margins = New DevExpress.Drawing.DXMargins(19.68504!, 19.68504!, 39.37008!, 24.01575!)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Version = "24.1"
        CType(bs_Suppliers, ComponentModel.ISupportInitialize).EndInit()
        CType(DS_rptSupplierByDateRangeReport1, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents xrlTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents bs_Suppliers As Windows.Forms.BindingSource
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblReportFooter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubreport3 As DevExpress.XtraReports.UI.XRSubreport
    Private WithEvents RptReportsHeader3 As rptReportsHeader
    Friend WithEvents subRepMachines As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents DS_rptSupplierByDateRangeReport1 As DS_rptSupplierByDateRangeReport
    Friend WithEvents subRepOperators As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents xrLabelAvailableDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLabelSupplierID As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLabelSupplierTypes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLabelPeriodOfTime As DevExpress.XtraReports.UI.XRLabel
End Class
