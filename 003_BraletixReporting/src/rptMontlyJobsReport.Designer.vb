<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptMontlyJobsReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport Designer
    'It can be modified using the XtraReport Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.subTopCustomer = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subTopSupplier = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subMachineUsage = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subSummary = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lblReportTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lblReportFooterBrand = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subTopCustomer, Me.subTopSupplier, Me.subMachineUsage, Me.subSummary})
        Me.Detail.HeightF = 75.95145!
        Me.Detail.HierarchyPrintOptions.Indent = 7.874016!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'subTopCustomer
        '
        Me.subTopCustomer.CanShrink = True
        Me.subTopCustomer.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 61.39272!)
        Me.subTopCustomer.Name = "subTopCustomer"
        Me.subTopCustomer.SizeF = New System.Drawing.SizeF(787.4016!, 14.55873!)
        '
        'subTopSupplier
        '
        Me.subTopSupplier.CanShrink = True
        Me.subTopSupplier.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 40.9285!)
        Me.subTopSupplier.Name = "subTopSupplier"
        Me.subTopSupplier.SizeF = New System.Drawing.SizeF(787.4016!, 14.55873!)
        '
        'subMachineUsage
        '
        Me.subMachineUsage.CanShrink = True
        Me.subMachineUsage.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 20.46425!)
        Me.subMachineUsage.Name = "subMachineUsage"
        Me.subMachineUsage.SizeF = New System.Drawing.SizeF(787.4016!, 14.55873!)
        '
        'subSummary
        '
        Me.subSummary.CanShrink = True
        Me.subSummary.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subSummary.Name = "subSummary"
        Me.subSummary.SizeF = New System.Drawing.SizeF(787.4016!, 14.55873!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblReportTitle, Me.subHeader})
        Me.PageHeader.HeightF = 83.82173!
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 47.58331!)
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReportTitle.SizeF = New System.Drawing.SizeF(545.7275!, 25.0!)
        Me.lblReportTitle.StylePriority.UseFont = False
        Me.lblReportTitle.Text = "Monthly Jobs Report"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.LockedInUserDesigner = True
        Me.subHeader.Name = "subHeader"
        Me.subHeader.ReportSource = New Braletix.Library.rptReportsHeader()
        Me.subHeader.SizeF = New System.Drawing.SizeF(787.4016!, 37.63944!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblReportFooterBrand, Me.XrPageInfo1})
        Me.PageFooter.HeightF = 23.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblReportFooterBrand
        '
        Me.lblReportFooterBrand.AutoWidth = True
        Me.lblReportFooterBrand.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblReportFooterBrand.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblReportFooterBrand.Name = "lblReportFooterBrand"
        Me.lblReportFooterBrand.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReportFooterBrand.SizeF = New System.Drawing.SizeF(523.9579!, 23.0!)
        Me.lblReportFooterBrand.StylePriority.UseFont = False
        Me.lblReportFooterBrand.StylePriority.UseTextAlignment = False
        Me.lblReportFooterBrand.Text = "Braletix - Copyright Example Company"
        Me.lblReportFooterBrand.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        Me.XrPageInfo1.BorderWidth = 0.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(587.3906!, 0.0!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(200.011!, 21.03152!)
        Me.XrPageInfo1.StylePriority.UseBorderWidth = False
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 19.68504!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 19.68504!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'rptMontlyJobsReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New DevExpress.Drawing.DXMargins(19.68504!, 19.68504!, 19.68504!, 19.68504!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.Version = "24.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents lblReportTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subMachineUsage As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subTopSupplier As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subTopCustomer As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblReportFooterBrand As DevExpress.XtraReports.UI.XRLabel
End Class
