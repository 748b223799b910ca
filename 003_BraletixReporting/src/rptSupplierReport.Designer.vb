<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptSupplierReport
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
        XrSubreport2 = New DevExpress.XtraReports.UI.XRSubreport()
        XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell31 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell32 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell33 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell34 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell35 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell36 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell37 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell38 = New DevExpress.XtraReports.UI.XRTableCell()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrSubreport3 = New DevExpress.XtraReports.UI.XRSubreport()
        DS_SupplierReport1 = New DS_SupplierReport()
        bs_SupplierReport = New System.Windows.Forms.BindingSource(components)
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        lblReportFooter = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        CType(XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DS_SupplierReport1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(bs_SupplierReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrSubreport2, XrSubreport1, XrTable1})
        Detail.HeightF = 238.5827F
        Detail.HierarchyPrintOptions.Indent = 7.874016F
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0F)
        Detail.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrSubreport2
        '
        XrSubreport2.LocationFloat = New DevExpress.Utils.PointFloat(363.5417F, 153.125F)
        XrSubreport2.Name = "XrSubreport2"
        XrSubreport2.SizeF = New System.Drawing.SizeF(335.4167F, 76.74704F)
        '
        'XrSubreport1
        '
        XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524F, 153.125F)
        XrSubreport1.Name = "XrSubreport1"
        XrSubreport1.SizeF = New System.Drawing.SizeF(339.5833F, 76.74704F)
        '
        'XrTable1
        '
        XrTable1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!)
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524F, 5.593839F)
        XrTable1.Name = "XrTable1"
        XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100.0F)
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1, XrTableRow3, XrTableRow2, XrTableRow4, XrTableRow5, XrTableRow6, XrTableRow7})
        XrTable1.SizeF = New System.Drawing.SizeF(658.9075F, 135.4167F)
        XrTable1.StylePriority.UseFont = False
        XrTable1.StylePriority.UsePadding = False
        '
        'XrTableRow1
        '
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell1, XrTableCell2, XrTableCell21, XrTableCell26})
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        XrTableCell1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.StylePriority.UseFont = False
        XrTableCell1.StylePriority.UseTextAlignment = False
        XrTableCell1.Text = "Name:"
        XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell1.Weight = 0.8634869198653399R
        '
        'XrTableCell2
        '
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Weight = 0.09848487761162317R
        '
        'XrTableCell21
        '
        XrTableCell21.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Name")})
        XrTableCell21.Name = "XrTableCell21"
        XrTableCell21.Text = "XrTableCell21"
        XrTableCell21.Weight = 2.433786751290432R
        '
        'XrTableCell26
        '
        XrTableCell26.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "SupplierID")})
        XrTableCell26.Name = "XrTableCell26"
        XrTableCell26.Text = "XrTableCell26"
        XrTableCell26.Visible = False
        XrTableCell26.Weight = 1.3712122595643006R
        '
        'XrTableRow3
        '
        XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell7, XrTableCell8, XrTableCell22, XrTableCell9})
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1.0R
        '
        'XrTableCell7
        '
        XrTableCell7.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell7.Name = "XrTableCell7"
        XrTableCell7.StylePriority.UseFont = False
        XrTableCell7.StylePriority.UseTextAlignment = False
        XrTableCell7.Text = "Address:"
        XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell7.Weight = 0.8634869198653399R
        '
        'XrTableCell8
        '
        XrTableCell8.Name = "XrTableCell8"
        XrTableCell8.Weight = 0.09848487761162317R
        '
        'XrTableCell22
        '
        XrTableCell22.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Address")})
        XrTableCell22.Name = "XrTableCell22"
        XrTableCell22.Text = "XrTableCell22"
        XrTableCell22.Weight = 2.433786358078975R
        '
        'XrTableCell9
        '
        XrTableCell9.Name = "XrTableCell9"
        XrTableCell9.Weight = 1.3712126527757582R
        '
        'XrTableRow2
        '
        XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell4, XrTableCell5, XrTableCell18, XrTableCell23, XrTableCell28, XrTableCell6})
        XrTableRow2.Name = "XrTableRow2"
        XrTableRow2.Weight = 1.0R
        '
        'XrTableCell4
        '
        XrTableCell4.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell4.Name = "XrTableCell4"
        XrTableCell4.StylePriority.UseFont = False
        XrTableCell4.StylePriority.UseTextAlignment = False
        XrTableCell4.Text = "Suburb:"
        XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell4.Weight = 0.8634869198653399R
        '
        'XrTableCell5
        '
        XrTableCell5.Name = "XrTableCell5"
        XrTableCell5.Weight = 0.09848487761162317R
        '
        'XrTableCell18
        '
        XrTableCell18.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Suburb")})
        XrTableCell18.Name = "XrTableCell18"
        XrTableCell18.Text = "XrTableCell18"
        XrTableCell18.Weight = 1.1423212529398716R
        '
        'XrTableCell23
        '
        XrTableCell23.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell23.Name = "XrTableCell23"
        XrTableCell23.StylePriority.UseFont = False
        XrTableCell23.StylePriority.UseTextAlignment = False
        XrTableCell23.Text = "Email:"
        XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell23.Weight = 0.6830188269117632R
        '
        'XrTableCell28
        '
        XrTableCell28.Name = "XrTableCell28"
        XrTableCell28.Weight = 0.09848487761162324R
        '
        'XrTableCell6
        '
        XrTableCell6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Email")})
        XrTableCell6.Name = "XrTableCell6"
        XrTableCell6.Text = "XrTableCell6"
        XrTableCell6.Weight = 1.8811740533914747R
        '
        'XrTableRow4
        '
        XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell10, XrTableCell11, XrTableCell19, XrTableCell24, XrTableCell29, XrTableCell12})
        XrTableRow4.Name = "XrTableRow4"
        XrTableRow4.Weight = 1.0R
        '
        'XrTableCell10
        '
        XrTableCell10.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell10.Name = "XrTableCell10"
        XrTableCell10.StylePriority.UseFont = False
        XrTableCell10.StylePriority.UseTextAlignment = False
        XrTableCell10.Text = "PostCode:"
        XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell10.Weight = 0.8634869198653399R
        '
        'XrTableCell11
        '
        XrTableCell11.Name = "XrTableCell11"
        XrTableCell11.Weight = 0.09848487761162317R
        '
        'XrTableCell19
        '
        XrTableCell19.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "PostCode")})
        XrTableCell19.Name = "XrTableCell19"
        XrTableCell19.Text = "XrTableCell19"
        XrTableCell19.Weight = 1.1423212529398716R
        '
        'XrTableCell24
        '
        XrTableCell24.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell24.Name = "XrTableCell24"
        XrTableCell24.StylePriority.UseFont = False
        XrTableCell24.StylePriority.UseTextAlignment = False
        XrTableCell24.Text = "WWW:"
        XrTableCell24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell24.Weight = 0.6830188269117632R
        '
        'XrTableCell29
        '
        XrTableCell29.Name = "XrTableCell29"
        XrTableCell29.Weight = 0.09848487761162328R
        '
        'XrTableCell12
        '
        XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "WWW")})
        XrTableCell12.Name = "XrTableCell12"
        XrTableCell12.Text = "XrTableCell12"
        XrTableCell12.Weight = 1.8811740533914745R
        '
        'XrTableRow5
        '
        XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell13, XrTableCell14, XrTableCell20, XrTableCell25, XrTableCell30, XrTableCell15})
        XrTableRow5.Name = "XrTableRow5"
        XrTableRow5.Weight = 1.0R
        '
        'XrTableCell13
        '
        XrTableCell13.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell13.Name = "XrTableCell13"
        XrTableCell13.StylePriority.UseFont = False
        XrTableCell13.StylePriority.UseTextAlignment = False
        XrTableCell13.Text = "Type:"
        XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell13.Weight = 0.8634869198653399R
        '
        'XrTableCell14
        '
        XrTableCell14.Name = "XrTableCell14"
        XrTableCell14.Weight = 0.09848487761162317R
        '
        'XrTableCell20
        '
        XrTableCell20.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TypeName")})
        XrTableCell20.Name = "XrTableCell20"
        XrTableCell20.Text = "XrTableCell20"
        XrTableCell20.Weight = 1.1423212529398716R
        '
        'XrTableCell25
        '
        XrTableCell25.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell25.Name = "XrTableCell25"
        XrTableCell25.StylePriority.UseFont = False
        XrTableCell25.StylePriority.UseTextAlignment = False
        XrTableCell25.Text = "Phone:"
        XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell25.Weight = 0.6830188269117632R
        '
        'XrTableCell30
        '
        XrTableCell30.Name = "XrTableCell30"
        XrTableCell30.Weight = 0.09848487761162322R
        '
        'XrTableCell15
        '
        XrTableCell15.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Phone")})
        XrTableCell15.Name = "XrTableCell15"
        XrTableCell15.Text = "XrTableCell15"
        XrTableCell15.Weight = 1.8811740533914745R
        '
        'XrTableRow6
        '
        XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell3, XrTableCell16, XrTableCell17, XrTableCell27, XrTableCell31, XrTableCell32})
        XrTableRow6.Name = "XrTableRow6"
        XrTableRow6.Weight = 1.0R
        '
        'XrTableCell3
        '
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Weight = 0.8634869198653399R
        '
        'XrTableCell16
        '
        XrTableCell16.Name = "XrTableCell16"
        XrTableCell16.Weight = 0.09848487761162317R
        '
        'XrTableCell17
        '
        XrTableCell17.Name = "XrTableCell17"
        XrTableCell17.Weight = 1.1423212529398716R
        '
        'XrTableCell27
        '
        XrTableCell27.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell27.Name = "XrTableCell27"
        XrTableCell27.StylePriority.UseFont = False
        XrTableCell27.StylePriority.UseTextAlignment = False
        XrTableCell27.Text = "Mobile (SMS):"
        XrTableCell27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell27.Weight = 0.6830188269117632R
        '
        'XrTableCell31
        '
        XrTableCell31.Name = "XrTableCell31"
        XrTableCell31.Weight = 0.09848487761162322R
        '
        'XrTableCell32
        '
        XrTableCell32.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "SMSMobile")})
        XrTableCell32.Name = "XrTableCell32"
        XrTableCell32.Text = "XrTableCell32"
        XrTableCell32.Weight = 1.8811740533914745R
        '
        'XrTableRow7
        '
        XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell33, XrTableCell34, XrTableCell35, XrTableCell36, XrTableCell37, XrTableCell38})
        XrTableRow7.Name = "XrTableRow7"
        XrTableRow7.Weight = 1.0R
        '
        'XrTableCell33
        '
        XrTableCell33.Name = "XrTableCell33"
        XrTableCell33.Weight = 0.8634869198653399R
        '
        'XrTableCell34
        '
        XrTableCell34.Name = "XrTableCell34"
        XrTableCell34.Weight = 0.09848487761162317R
        '
        'XrTableCell35
        '
        XrTableCell35.Name = "XrTableCell35"
        XrTableCell35.Weight = 1.1423212529398716R
        '
        'XrTableCell36
        '
        XrTableCell36.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrTableCell36.Name = "XrTableCell36"
        XrTableCell36.StylePriority.UseFont = False
        XrTableCell36.StylePriority.UseTextAlignment = False
        XrTableCell36.Text = "Fax:"
        XrTableCell36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrTableCell36.Weight = 0.6830188269117632R
        '
        'XrTableCell37
        '
        XrTableCell37.Name = "XrTableCell37"
        XrTableCell37.Weight = 0.09848487761162322R
        '
        'XrTableCell38
        '
        XrTableCell38.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Fax")})
        XrTableCell38.Name = "XrTableCell38"
        XrTableCell38.Text = "XrTableCell38"
        XrTableCell38.Weight = 1.8811740533914745R
        '
        'TopMargin
        '
        TopMargin.HeightF = 19.68504F
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0F)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        BottomMargin.HeightF = 22.04725F
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0F)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel1, XrSubreport3})
        PageHeader.HeightF = 79.08465F
        PageHeader.Name = "PageHeader"
        '
        'XrLabel1
        '
        XrLabel1.BorderWidth = 0F
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524F, 49.83465F)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0F)
        XrLabel1.SizeF = New System.Drawing.SizeF(562.6527F, 29.25001F)
        XrLabel1.StylePriority.UseBorderWidth = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.Text = "Supplier Report"
        '
        'XrSubreport3
        '
        XrSubreport3.CanShrink = True
        XrSubreport3.LocationFloat = New DevExpress.Utils.PointFloat(7.947287E-06F, 0F)
        XrSubreport3.LockedInUserDesigner = True
        XrSubreport3.Name = "XrSubreport3"
        XrSubreport3.ReportSource = New rptReportsHeader()
        XrSubreport3.SizeF = New System.Drawing.SizeF(787.4016F, 37.63944F)
        '
        'DS_SupplierReport1
        '
        DS_SupplierReport1.DataSetName = "DS_SupplierReport"
        DS_SupplierReport1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'bs_SupplierReport
        '
        bs_SupplierReport.DataMember = "DT_SupplierReport"
        bs_SupplierReport.DataSource = DS_SupplierReport1
        '
        'PageFooter
        '
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblReportFooter, XrPageInfo1})
        PageFooter.HeightF = 23.0F
        PageFooter.Name = "PageFooter"
        '
        'lblReportFooter
        '
        lblReportFooter.AutoWidth = True
        lblReportFooter.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        lblReportFooter.LocationFloat = New DevExpress.Utils.PointFloat(7.947287E-06F, 0F)
        lblReportFooter.Name = "lblReportFooter"
        lblReportFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0F)
        lblReportFooter.SizeF = New System.Drawing.SizeF(612.4996F, 23.0F)
        lblReportFooter.StylePriority.UseFont = False
        lblReportFooter.StylePriority.UseTextAlignment = False
        lblReportFooter.Text = "Northwind Planner - Copyright Example Company Ltd"
        lblReportFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrPageInfo1
        '
        XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrPageInfo1.BorderWidth = 0F
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(612.4996F, 0F)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0F)
        XrPageInfo1.SizeF = New System.Drawing.SizeF(174.9019F, 21.03152F)
        XrPageInfo1.StylePriority.UseBorderWidth = False
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'ReportHeader
        '
        ReportHeader.HeightF = 0F
        ReportHeader.Name = "ReportHeader"
        '
        'rptSupplierReport
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {PageHeader, Detail, TopMargin, BottomMargin, PageFooter, ReportHeader})
        DataSource = bs_SupplierReport
        Font = New DevExpress.Drawing.DXFont("Arial", 9.0!)
        Margins = New DevExpress.Drawing.DXMargins(19.68504F, 19.68504F, 19.68504F, 22.04725F)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Version = "24.1"
        CType(XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DS_SupplierReport1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(bs_SupplierReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell38 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DS_SupplierReport1 As DS_SupplierReport
    Friend WithEvents bs_SupplierReport As System.Windows.Forms.BindingSource
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrSubreport2 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblReportFooter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubreport3 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
End Class
