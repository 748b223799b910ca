<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptWebDocketSummary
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
        bs_BookingFull = New BindingSource(components)
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CalculatedField1 = New DevExpress.XtraReports.UI.CalculatedField()
        LeReports1 = New LeReports()
        contactInfo = New DevExpress.XtraReports.UI.CalculatedField()
        ReportHeader1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        lblFooter = New DevExpress.XtraReports.UI.XRLabel()
        CType(bs_BookingFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Detail.Dpi = 254.0!
        Detail.Expanded = False
        Detail.HeightF = 0.0!
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        PageHeader.Dpi = 254.0!
        PageHeader.HeightF = 0.0!
        PageHeader.Name = "PageHeader"
        PageHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        PageHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMarginBand1
        '
        TopMarginBand1.Dpi = 254.0!
        TopMarginBand1.HeightF = 50.0!
        TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        BottomMarginBand1.Dpi = 254.0!
        BottomMarginBand1.HeightF = 50.0!
        BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'CalculatedField1
        '
        CalculatedField1.Expression = "Iif([IsLot] = 1, 'Lot ' , '') + ' ' +  [StreetNum] + ' ' + [StreetName] + ' ' + [" &
    "StreetType]"
        CalculatedField1.Name = "CalculatedField1"
        '
        'LeReports1
        '
        LeReports1.DataSetName = "LeReports"
        LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'contactInfo
        '
        contactInfo.DataMember = "webDocket"
        contactInfo.Expression = "'Contact Name: ' + [ContactName] + '  Email: ' + [ContactEmail]"
        contactInfo.FieldType = DevExpress.XtraReports.UI.FieldType.[String]
        contactInfo.Name = "contactInfo"
        '
        'ReportHeader1
        '
        ReportHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrSubreport1})
        ReportHeader1.Dpi = 254.0!
        ReportHeader1.HeightF = 29.31586!
        ReportHeader1.Name = "ReportHeader1"
        '
        'XrSubreport1
        '
        XrSubreport1.Dpi = 254.0!
        XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        XrSubreport1.Name = "XrSubreport1"
        XrSubreport1.SizeF = New System.Drawing.SizeF(1986.417!, 29.31586!)
        '
        'PageFooter
        '
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrPageInfo1, lblFooter})
        PageFooter.Dpi = 254.0!
        PageFooter.HeightF = 76.0!
        PageFooter.Name = "PageFooter"
        '
        'XrPageInfo1
        '
        XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrPageInfo1.BorderWidth = 0.0!
        XrPageInfo1.Dpi = 254.0!
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!)
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1723.533!, 0.0!)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        XrPageInfo1.SizeF = New System.Drawing.SizeF(191.8367!, 53.42007!)
        XrPageInfo1.StylePriority.UseBorderWidth = False
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrPageInfo1.TextFormatString = "{0} of {1}"
        '
        'lblFooter
        '
        lblFooter.AutoWidth = True
        lblFooter.Dpi = 254.0!
        lblFooter.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        lblFooter.ForeColor = System.Drawing.Color.Silver
        lblFooter.LocationFloat = New DevExpress.Utils.PointFloat(49.88035!, 0.0!)
        lblFooter.Name = "lblFooter"
        lblFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        lblFooter.SizeF = New System.Drawing.SizeF(1346.728!, 58.41999!)
        lblFooter.StylePriority.UseFont = False
        lblFooter.StylePriority.UseForeColor = False
        lblFooter.StylePriority.UseTextAlignment = False
        lblFooter.Text = "Braletix - Copyright SOLMETIA Software Pty Ltd"
        lblFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'rptWebDocketSummary
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, PageHeader, TopMarginBand1, BottomMarginBand1, ReportHeader1, PageFooter})
        CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {CalculatedField1, contactInfo})
        DataMember = "webDocket"
        DataSource = LeReports1
        Dpi = 254.0!
        Margins = New DevExpress.Drawing.DXMargins(50.0!, 50.0!, 50.0!, 50.0!)
        PageHeight = 2970
        PageWidth = 2100
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        SnapGridSize = 31.75!
        Version = "21.2"
        CType(bs_BookingFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LeReports1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents bs_BookingFull As System.Windows.Forms.BindingSource
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents CalculatedField1 As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents LeReports1 As LeReports
    Friend WithEvents contactInfo As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents ReportHeader1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents lblFooter As DevExpress.XtraReports.UI.XRLabel
End Class
