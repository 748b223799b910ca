<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptSupplierByDateRangeReport_Operators
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Visual Basic Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        cellReason = New DevExpress.XtraReports.UI.XRTableCell()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        colReason = New DevExpress.XtraReports.UI.XRTableCell()
        bs_Operators = New System.Windows.Forms.BindingSource(components)
        DS_rptSupplierByDateRangeReport_Operators1 = New Braletix.Reporting.DS_rptSupplierByDateRangeReport_Operators()
        CType(XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(bs_Operators, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DS_rptSupplierByDateRangeReport_Operators1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable3})
        Detail.HeightF = 18.30709!
        Detail.HierarchyPrintOptions.Indent = 7.874016!
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTable3
        '
        XrTable3.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!)
        XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(29.63422!, 0!)
        XrTable3.Name = "XrTable3"
        XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow2})
        XrTable3.SizeF = New System.Drawing.SizeF(718.3972!, 18.30709!)
        XrTable3.StylePriority.UseFont = False
        XrTable3.StylePriority.UsePadding = False
        '
        'XrTableRow2
        '
        XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell2, XrTableCell7, XrTableCell11, cellReason})
        XrTableRow2.Name = "XrTableRow2"
        XrTableRow2.Weight = 1.0R
        '
        'XrTableCell2
        '
        XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ContactName")})
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        XrTableCell2.StylePriority.UsePadding = False
        XrTableCell2.Text = "XrTableCell2"
        XrTableCell2.Weight = 1.263175436916315R
        '
        'XrTableCell7
        '
        XrTableCell7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ContactNumber")})
        XrTableCell7.Name = "XrTableCell7"
        XrTableCell7.Text = "XrTableCell7"
        XrTableCell7.Weight = 0.7888527726965712R
        '
        'XrTableCell11
        '
        XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Suburb")})
        XrTableCell11.Name = "XrTableCell11"
        XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        XrTableCell11.StylePriority.UsePadding = False
        XrTableCell11.Text = "XrTableCell11"
        XrTableCell11.Weight = 0.6945654707180553R
        '
        'cellReason
        '
        cellReason.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Reason")})
        cellReason.Multiline = True
        cellReason.Name = "cellReason"
        cellReason.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        cellReason.StylePriority.UsePadding = False
        cellReason.Text = "cellReason"
        cellReason.Weight = 1.0526386290619762R
        '
        'XrLabel1
        '
        XrLabel1.BorderWidth = 0.0!
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524!, 6.323822!)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        XrLabel1.SizeF = New System.Drawing.SizeF(148.25!, 20.7185!)
        XrLabel1.StylePriority.UseBorderWidth = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.Text = "OPERATORS"
        '
        'TopMargin
        '
        TopMargin.HeightF = 39.37008!
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'BottomMargin
        '
        BottomMargin.HeightF = 39.37008!
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable2, XrLabel1})
        ReportHeader.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        ReportHeader.HeightF = 45.34941!
        ReportHeader.Name = "ReportHeader"
        ReportHeader.StylePriority.UseFont = False
        '
        'XrTable2
        '
        XrTable2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(29.63419!, 27.04233!)
        XrTable2.Name = "XrTable2"
        XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow3})
        XrTable2.SizeF = New System.Drawing.SizeF(718.3972!, 18.30709!)
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UsePadding = False
        '
        'XrTableRow3
        '
        XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell3, XrTableCell1, XrTableCell6, colReason})
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1.0R
        '
        'XrTableCell3
        '
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        XrTableCell3.StylePriority.UsePadding = False
        XrTableCell3.Text = "Name"
        XrTableCell3.Weight = 1.2631758632701877R
        '
        'XrTableCell1
        '
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.Text = "Contact"
        XrTableCell1.Weight = 0.7888529717927981R
        '
        'XrTableCell6
        '
        XrTableCell6.Name = "XrTableCell6"
        XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        XrTableCell6.StylePriority.UsePadding = False
        XrTableCell6.Text = "Suburb"
        XrTableCell6.Weight = 0.6945651460158575R
        '
        'colReason
        '
        colReason.Multiline = True
        colReason.Name = "colReason"
        colReason.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        colReason.StylePriority.UsePadding = False
        colReason.Text = "Reason"
        colReason.Weight = 1.0526383283140748R
        '
        'bs_Operators
        '
        bs_Operators.DataMember = "DT_Operators"
        bs_Operators.DataSource = DS_rptSupplierByDateRangeReport_Operators1
        '
        'DS_rptSupplierByDateRangeReport_Operators1
        '
        DS_rptSupplierByDateRangeReport_Operators1.DataSetName = "DS_rptSupplierByDateRangeReport_Operators"
        DS_rptSupplierByDateRangeReport_Operators1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'rptSupplierByDateRangeReport_Operators
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, TopMargin, BottomMargin, ReportHeader})
        ComponentStorage.AddRange(New System.ComponentModel.IComponent() {bs_Operators, DS_rptSupplierByDateRangeReport_Operators1})
        DataSource = bs_Operators
        Margins = New DevExpress.Drawing.DXMargins(39.37008!, 39.37008!, 39.37008!, 39.37008!)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Version = "24.1"
        CType(XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(bs_Operators, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DS_rptSupplierByDateRangeReport_Operators1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents bs_Operators As System.Windows.Forms.BindingSource
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DS_rptSupplierByDateRangeReport_Operators1 As Braletix.Reporting.DS_rptSupplierByDateRangeReport_Operators
    Friend WithEvents cellReason As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents colReason As DevExpress.XtraReports.UI.XRTableCell
End Class
