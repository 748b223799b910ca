<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptTruckQuote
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
        Dim XrWatermark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tbDetail = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellDetailWorkDesc = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailTruckType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailMaterial = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailTandemRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailTruckTrailerRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellDetailNotes = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.XrPanel2 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblSubject = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.tbHeader = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellHeaderWorkDesc = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderTruckType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderMaterial = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellheaderRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderTandemRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderTruckTrailerRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderUnit = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellHeaderNotes = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.txtCondition = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblNote = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtNote = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportData1 = New Braletix.Library.LeReports()
        Me.FormattingRule1 = New DevExpress.XtraReports.UI.FormattingRule()
        Me.XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.tbDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportData1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tbDetail})
        Me.Detail.HeightF = 22.94225!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbDetail
        '
        Me.tbDetail.BackColor = System.Drawing.Color.Empty
        Me.tbDetail.BorderColor = System.Drawing.Color.Gainsboro
        Me.tbDetail.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbDetail.BorderWidth = 1.0!
        Me.tbDetail.Font = New DevExpress.Drawing.DXFont("Calibri", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbDetail.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tbDetail.Name = "tbDetail"
        Me.tbDetail.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.tbDetail.SizeF = New System.Drawing.SizeF(769.0!, 22.94225!)
        Me.tbDetail.StylePriority.UseBackColor = False
        Me.tbDetail.StylePriority.UseBorderColor = False
        Me.tbDetail.StylePriority.UseBorders = False
        Me.tbDetail.StylePriority.UseBorderWidth = False
        Me.tbDetail.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellDetailWorkDesc, Me.cellDetailTruckType, Me.cellDetailMaterial, Me.cellDetailRate, Me.cellDetailTandemRate, Me.cellDetailTruckTrailerRate, Me.cellDetailUnit, Me.cellDetailNotes})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 0.191698600286233R
        '
        'cellDetailWorkDesc
        '
        Me.cellDetailWorkDesc.BorderColor = System.Drawing.Color.Gainsboro
        Me.cellDetailWorkDesc.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellDetailWorkDesc.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.d_type")})
        Me.cellDetailWorkDesc.Name = "cellDetailWorkDesc"
        Me.cellDetailWorkDesc.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailWorkDesc.StylePriority.UseBorderColor = False
        Me.cellDetailWorkDesc.StylePriority.UseBorders = False
        Me.cellDetailWorkDesc.StylePriority.UsePadding = False
        Me.cellDetailWorkDesc.StylePriority.UseTextAlignment = False
        Me.cellDetailWorkDesc.Text = "TYPE"
        Me.cellDetailWorkDesc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailWorkDesc.Weight = 3.0328562540221835R
        '
        'cellDetailTruckType
        '
        Me.cellDetailTruckType.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailTruckType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.d_decription")})
        Me.cellDetailTruckType.Name = "cellDetailTruckType"
        Me.cellDetailTruckType.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailTruckType.StylePriority.UseBorders = False
        Me.cellDetailTruckType.StylePriority.UsePadding = False
        Me.cellDetailTruckType.StylePriority.UseTextAlignment = False
        Me.cellDetailTruckType.Text = "PARTICULARS"
        Me.cellDetailTruckType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailTruckType.Weight = 1.7461191978254966R
        '
        'cellDetailMaterial
        '
        Me.cellDetailMaterial.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailMaterial.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.d_material")})
        Me.cellDetailMaterial.Name = "cellDetailMaterial"
        Me.cellDetailMaterial.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailMaterial.StylePriority.UseBorders = False
        Me.cellDetailMaterial.StylePriority.UsePadding = False
        Me.cellDetailMaterial.StylePriority.UseTextAlignment = False
        Me.cellDetailMaterial.Text = "MATERIAL"
        Me.cellDetailMaterial.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailMaterial.Weight = 1.754633114581626R
        '
        'cellDetailRate
        '
        Me.cellDetailRate.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.d_rate", "{0:c2}")})
        Me.cellDetailRate.Name = "cellDetailRate"
        Me.cellDetailRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailRate.StylePriority.UseBorders = False
        Me.cellDetailRate.StylePriority.UsePadding = False
        Me.cellDetailRate.StylePriority.UseTextAlignment = False
        Me.cellDetailRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailRate.Weight = 0.9370179281580995R
        '
        'cellDetailTandemRate
        '
        Me.cellDetailTandemRate.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailTandemRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.TandemRate")})
        Me.cellDetailTandemRate.Multiline = True
        Me.cellDetailTandemRate.Name = "cellDetailTandemRate"
        Me.cellDetailTandemRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailTandemRate.StylePriority.UseBorders = False
        Me.cellDetailTandemRate.StylePriority.UsePadding = False
        Me.cellDetailTandemRate.StylePriority.UseTextAlignment = False
        Me.cellDetailTandemRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailTandemRate.TextFormatString = "{0:c2}"
        Me.cellDetailTandemRate.Weight = 1.0396920884017657R
        '
        'cellDetailTruckTrailerRate
        '
        Me.cellDetailTruckTrailerRate.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailTruckTrailerRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.TruckTrailerRate")})
        Me.cellDetailTruckTrailerRate.Multiline = True
        Me.cellDetailTruckTrailerRate.Name = "cellDetailTruckTrailerRate"
        Me.cellDetailTruckTrailerRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailTruckTrailerRate.StylePriority.UseBorders = False
        Me.cellDetailTruckTrailerRate.StylePriority.UsePadding = False
        Me.cellDetailTruckTrailerRate.StylePriority.UseTextAlignment = False
        Me.cellDetailTruckTrailerRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailTruckTrailerRate.TextFormatString = "{0:c2}"
        Me.cellDetailTruckTrailerRate.Weight = 1.1514756467942935R
        '
        'cellDetailUnit
        '
        Me.cellDetailUnit.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.cellDetailUnit.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.d_unit")})
        Me.cellDetailUnit.Name = "cellDetailUnit"
        Me.cellDetailUnit.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailUnit.StylePriority.UseBorders = False
        Me.cellDetailUnit.StylePriority.UsePadding = False
        Me.cellDetailUnit.StylePriority.UseTextAlignment = False
        Me.cellDetailUnit.Text = "UNIT"
        Me.cellDetailUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailUnit.Weight = 0.7462633638718641R
        '
        'cellDetailNotes
        '
        Me.cellDetailNotes.Borders = CType((DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellDetailNotes.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.DJobNote")})
        Me.cellDetailNotes.Multiline = True
        Me.cellDetailNotes.Name = "cellDetailNotes"
        Me.cellDetailNotes.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellDetailNotes.StylePriority.UseBorders = False
        Me.cellDetailNotes.StylePriority.UsePadding = False
        Me.cellDetailNotes.StylePriority.UseTextAlignment = False
        Me.cellDetailNotes.Text = "cellDetailNotes"
        Me.cellDetailNotes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellDetailNotes.Weight = 1.9702871572550935R
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 14.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(551.0977!, 4.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(207.4434!, 23.0!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "QUOTATION"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TopMargin
        '
        Me.TopMargin.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreport1})
        Me.TopMargin.HeightF = 99.43749!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 47.29169!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(29.49997!, 285.5921!)
        Me.XrLabel2.Multiline = True
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(729.041!, 20.42926!)
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "The Client retains the operator to perform the Client Services on the terms of th" & _
    "e Client Service Conditions which form part of this agreement"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel2, Me.lblSubject, Me.XrLabel3, Me.XrLabel21, Me.XrLabel34, Me.XrLabel20, Me.XrLabel33})
        Me.ReportHeader.HeightF = 298.7822!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'XrPanel2
        '
        Me.XrPanel2.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLabel17, Me.XrLabel19})
        Me.XrPanel2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 10.00001!)
        Me.XrPanel2.Name = "XrPanel2"
        Me.XrPanel2.SizeF = New System.Drawing.SizeF(767.0!, 99.23483!)
        Me.XrPanel2.StylePriority.UseBorders = False
        '
        'XrLabel17
        '
        Me.XrLabel17.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel17.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Quote_Number")})
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 14.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(551.0978!, 26.99988!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(207.4433!, 26.00012!)
        Me.XrLabel17.StylePriority.UseBorders = False
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "QUOTATION"
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel19
        '
        Me.XrLabel19.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel19.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel19.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Quote_Date", "Quotation Date  {0:dd MMM yyyy}")})
        Me.XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(504.2619!, 66.23483!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(254.2792!, 19.00001!)
        Me.XrLabel19.StylePriority.UseBorders = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblSubject
        '
        Me.lblSubject.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblSubject.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblSubject.LocationFloat = New DevExpress.Utils.PointFloat(27.81182!, 255.827!)
        Me.lblSubject.Multiline = True
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.lblSubject.SizeF = New System.Drawing.SizeF(741.1882!, 27.26265!)
        Me.lblSubject.StylePriority.UseBorders = False
        Me.lblSubject.StylePriority.UseFont = False
        Me.lblSubject.Text = "[?] has pleasure in submitting a quotation for the above mentioned project as req" & _
    "uested."
        '
        'XrLabel3
        '
        Me.XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Customer_Contact", "Hi {0},")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(27.8118!, 223.6304!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(547.2756!, 20.91669!)
        Me.XrLabel3.StylePriority.UseFont = False
        '
        'XrLabel21
        '
        Me.XrLabel21.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel21.CanGrow = False
        Me.XrLabel21.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Customer_Name")})
        Me.XrLabel21.Font = New DevExpress.Drawing.DXFont("Calibri", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(111.3164!, 138.4949!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(657.6836!, 25.00005!)
        Me.XrLabel21.StylePriority.UseBorders = False
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "Quote Date:"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.SiteName")})
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Calibri", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(111.3164!, 174.4949!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(657.6836!, 25.00005!)
        Me.XrLabel34.StylePriority.UseBorders = False
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.StylePriority.UseTextAlignment = False
        Me.XrLabel34.Text = "Quote Date:"
        Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel20
        '
        Me.XrLabel20.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel20.Font = New DevExpress.Drawing.DXFont("Calibri", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(27.81181!, 138.4948!)
        Me.XrLabel20.Name = "XrLabel20"
        Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel20.SizeF = New System.Drawing.SizeF(80.98233!, 25.00006!)
        Me.XrLabel20.StylePriority.UseBorders = False
        Me.XrLabel20.StylePriority.UseFont = False
        Me.XrLabel20.StylePriority.UseTextAlignment = False
        Me.XrLabel20.Text = "CLIENT"
        Me.XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel33
        '
        Me.XrLabel33.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Calibri", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(27.8118!, 174.4948!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(80.98233!, 25.00006!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.StylePriority.UseTextAlignment = False
        Me.XrLabel33.Text = "PROJECT"
        Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tbHeader})
        Me.PageHeader.HeightF = 25.94228!
        Me.PageHeader.Name = "PageHeader"
        '
        'tbHeader
        '
        Me.tbHeader.BackColor = System.Drawing.Color.Gainsboro
        Me.tbHeader.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.tbHeader.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbHeader.ForeColor = System.Drawing.Color.Black
        Me.tbHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tbHeader.Name = "tbHeader"
        Me.tbHeader.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tbHeader.SizeF = New System.Drawing.SizeF(769.0!, 25.94228!)
        Me.tbHeader.StylePriority.UseBackColor = False
        Me.tbHeader.StylePriority.UseBorders = False
        Me.tbHeader.StylePriority.UseFont = False
        Me.tbHeader.StylePriority.UseForeColor = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellHeaderWorkDesc, Me.cellHeaderTruckType, Me.cellHeaderMaterial, Me.cellheaderRate, Me.cellHeaderTandemRate, Me.cellHeaderTruckTrailerRate, Me.cellHeaderUnit, Me.cellHeaderNotes})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 0.191698600286233R
        '
        'cellHeaderWorkDesc
        '
        Me.cellHeaderWorkDesc.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderWorkDesc.Name = "cellHeaderWorkDesc"
        Me.cellHeaderWorkDesc.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderWorkDesc.StylePriority.UseFont = False
        Me.cellHeaderWorkDesc.StylePriority.UsePadding = False
        Me.cellHeaderWorkDesc.StylePriority.UseTextAlignment = False
        Me.cellHeaderWorkDesc.Text = "Works Description"
        Me.cellHeaderWorkDesc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderWorkDesc.Weight = 3.098775517423394R
        '
        'cellHeaderTruckType
        '
        Me.cellHeaderTruckType.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderTruckType.Name = "cellHeaderTruckType"
        Me.cellHeaderTruckType.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderTruckType.StylePriority.UseFont = False
        Me.cellHeaderTruckType.StylePriority.UsePadding = False
        Me.cellHeaderTruckType.StylePriority.UseTextAlignment = False
        Me.cellHeaderTruckType.Text = "Truck Type"
        Me.cellHeaderTruckType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderTruckType.Weight = 1.7840835829551425R
        '
        'cellHeaderMaterial
        '
        Me.cellHeaderMaterial.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderMaterial.Name = "cellHeaderMaterial"
        Me.cellHeaderMaterial.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderMaterial.StylePriority.UseFont = False
        Me.cellHeaderMaterial.StylePriority.UsePadding = False
        Me.cellHeaderMaterial.StylePriority.UseTextAlignment = False
        Me.cellHeaderMaterial.Text = "Material Type"
        Me.cellHeaderMaterial.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderMaterial.Weight = 1.7927743889049828R
        '
        'cellheaderRate
        '
        Me.cellheaderRate.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellheaderRate.Name = "cellheaderRate"
        Me.cellheaderRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellheaderRate.StylePriority.UseFont = False
        Me.cellheaderRate.StylePriority.UsePadding = False
        Me.cellheaderRate.StylePriority.UseTextAlignment = False
        Me.cellheaderRate.Text = "Rate"
        Me.cellheaderRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellheaderRate.Weight = 0.9573855935418879R
        '
        'cellHeaderTandemRate
        '
        Me.cellHeaderTandemRate.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderTandemRate.Multiline = True
        Me.cellHeaderTandemRate.Name = "cellHeaderTandemRate"
        Me.cellHeaderTandemRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderTandemRate.StylePriority.UseFont = False
        Me.cellHeaderTandemRate.StylePriority.UsePadding = False
        Me.cellHeaderTandemRate.StylePriority.UseTextAlignment = False
        Me.cellHeaderTandemRate.Text = "Tandem Rate"
        Me.cellHeaderTandemRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderTandemRate.Weight = 1.0622939200884702R
        '
        'cellHeaderTruckTrailerRate
        '
        Me.cellHeaderTruckTrailerRate.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderTruckTrailerRate.Multiline = True
        Me.cellHeaderTruckTrailerRate.Name = "cellHeaderTruckTrailerRate"
        Me.cellHeaderTruckTrailerRate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderTruckTrailerRate.StylePriority.UseFont = False
        Me.cellHeaderTruckTrailerRate.StylePriority.UsePadding = False
        Me.cellHeaderTruckTrailerRate.StylePriority.UseTextAlignment = False
        Me.cellHeaderTruckTrailerRate.Text = "Truck & Trailer Rate"
        Me.cellHeaderTruckTrailerRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderTruckTrailerRate.Weight = 1.1765066539653763R
        '
        'cellHeaderUnit
        '
        Me.cellHeaderUnit.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderUnit.Name = "cellHeaderUnit"
        Me.cellHeaderUnit.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderUnit.StylePriority.UseFont = False
        Me.cellHeaderUnit.StylePriority.UsePadding = False
        Me.cellHeaderUnit.StylePriority.UseTextAlignment = False
        Me.cellHeaderUnit.Text = "Unit"
        Me.cellHeaderUnit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderUnit.Weight = 0.7624874542471242R
        '
        'cellHeaderNotes
        '
        Me.cellHeaderNotes.Font = New DevExpress.Drawing.DXFont("Calibri", 11.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellHeaderNotes.Multiline = True
        Me.cellHeaderNotes.Name = "cellHeaderNotes"
        Me.cellHeaderNotes.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.cellHeaderNotes.StylePriority.UseFont = False
        Me.cellHeaderNotes.StylePriority.UsePadding = False
        Me.cellHeaderNotes.StylePriority.UseTextAlignment = False
        Me.cellHeaderNotes.Text = "Notes"
        Me.cellHeaderNotes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.cellHeaderNotes.Weight = 2.0131155905956835R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.txtCondition, Me.XrLabel13, Me.XrLabel10, Me.XrLabel8, Me.XrLabel4, Me.XrLabel7, Me.XrLabel18, Me.XrLabel22, Me.XrLabel23, Me.XrLabel24, Me.XrLabel9, Me.lblNote, Me.txtNote, Me.XrLabel6, Me.XrLabel2})
        Me.ReportFooter.HeightF = 446.7121!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PrintAtBottom = True
        '
        'txtCondition
        '
        Me.txtCondition.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Term_Condition")})
        Me.txtCondition.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.txtCondition.LocationFloat = New DevExpress.Utils.PointFloat(37.49998!, 172.0!)
        Me.txtCondition.Multiline = True
        Me.txtCondition.Name = "txtCondition"
        Me.txtCondition.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.txtCondition.SizeF = New System.Drawing.SizeF(727.1528!, 73.62036!)
        Me.txtCondition.StylePriority.UseFont = False
        Me.txtCondition.StylePriority.UseTextAlignment = False
        Me.txtCondition.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel13.BorderWidth = 2.0!
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Calibri", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(319.7049!, 417.5037!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(201.8098!, 18.83333!)
        Me.XrLabel13.StylePriority.UseBorders = False
        Me.XrLabel13.StylePriority.UseBorderWidth = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.Text = "PO Number:"
        '
        'XrLabel10
        '
        Me.XrLabel10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.AdditionInfo")})
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(37.5!, 25.0!)
        Me.XrLabel10.Multiline = True
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(727.1528!, 28.00002!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Underline), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(29.49998!, 7.999992!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(207.4965!, 15.0!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Additional Information:"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel4
        '
        Me.XrLabel4.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.XrLabel4.BorderWidth = 2.0!
        Me.XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.Customer_Contact")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Calibri", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(319.7049!, 397.6704!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(201.8098!, 18.83333!)
        Me.XrLabel4.StylePriority.UseBorders = False
        Me.XrLabel4.StylePriority.UseBorderWidth = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.Text = "[Name]"
        '
        'XrLabel7
        '
        Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.XrLabel7.BorderWidth = 2.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Calibri", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(29.49944!, 397.6704!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(207.4965!, 18.83333!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseBorderWidth = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.Text = "[Name]"
        '
        'XrLabel18
        '
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Calibri", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(29.49997!, 317.2955!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(207.4965!, 18.83331!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.Text = "Regards,"
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel22
        '
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Calibri", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(319.7049!, 317.2955!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(201.8098!, 18.83331!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.Text = "Signed,"
        '
        'XrLabel23
        '
        Me.XrLabel23.Font = New DevExpress.Drawing.DXFont("Calibri", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(572.3564!, 317.2955!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(186.3731!, 18.83331!)
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.Text = "Date"
        '
        'XrLabel24
        '
        Me.XrLabel24.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.XrLabel24.BorderWidth = 2.0!
        Me.XrLabel24.Font = New DevExpress.Drawing.DXFont("Calibri", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(572.3564!, 397.6703!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(166.6437!, 18.83337!)
        Me.XrLabel24.StylePriority.UseBorders = False
        Me.XrLabel24.StylePriority.UseBorderWidth = False
        Me.XrLabel24.StylePriority.UseFont = False
        '
        'XrLabel9
        '
        Me.XrLabel9.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(27.81182!, 260.6303!)
        Me.XrLabel9.Multiline = True
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(729.041!, 20.42929!)
        Me.XrLabel9.StylePriority.UseBorders = False
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Please Sign And Return This Quote"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblNote
        '
        Me.lblNote.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Underline), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblNote.LocationFloat = New DevExpress.Utils.PointFloat(29.49997!, 58.00001!)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.lblNote.SizeF = New System.Drawing.SizeF(46.58276!, 15.0!)
        Me.lblNote.StylePriority.UseFont = False
        Me.lblNote.StylePriority.UseTextAlignment = False
        Me.lblNote.Text = "Note:"
        Me.lblNote.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'txtNote
        '
        Me.txtNote.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "TruckQuote.JobNote")})
        Me.txtNote.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.txtNote.LocationFloat = New DevExpress.Utils.PointFloat(39.24763!, 73.00003!)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.txtNote.SizeF = New System.Drawing.SizeF(727.1528!, 73.62036!)
        Me.txtNote.StylePriority.UseFont = False
        Me.txtNote.StylePriority.UseTextAlignment = False
        Me.txtNote.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Calibri", 8.0!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Underline), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(27.8118!, 153.0!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(325.3817!, 19.00002!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = " Terms & Conditions "
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportData1
        '
        Me.ReportData1.DataSetName = "ReportData"
        Me.ReportData1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'FormattingRule1
        '
        Me.FormattingRule1.Name = "FormattingRule1"
        '
        'XrSubreport1
        '
        Me.XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrSubreport1.Name = "XrSubreport1"
        Me.XrSubreport1.ReportSource = New Braletix.Library.rptReportsHeader()
        Me.XrSubreport1.SizeF = New System.Drawing.SizeF(767.0!, 99.43749!)
        '
        'rptTruckQuote
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageHeader, Me.PageFooter, Me.ReportFooter})
        Me.DataMember = "TruckQuote"
        Me.DataSource = Me.ReportData1
        Me.FormattingRuleSheet.AddRange(New DevExpress.XtraReports.UI.FormattingRule() {Me.FormattingRule1})
        Me.Margins = New DevExpress.Drawing.DXMargins(31.0!, 27.0!, 99.43749!, 47.29169!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "24.1"
        XrWatermark1.Id = "Watermark1"
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWatermark1})
        CType(Me.tbDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportData1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tbHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellHeaderWorkDesc As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderTruckType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tbDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellDetailWorkDesc As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailTruckType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailMaterial As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderMaterial As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellheaderRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderUnit As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportData1 As Braletix.Library.LeReports
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents FormattingRule1 As DevExpress.XtraReports.UI.FormattingRule
    Friend WithEvents lblSubject As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtNote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtCondition As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents cellDetailNotes As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderNotes As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailTandemRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellDetailTruckTrailerRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderTandemRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellHeaderTruckTrailerRate As DevExpress.XtraReports.UI.XRTableCell
End Class
