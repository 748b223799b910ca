<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptAssetPortfolioItemsMatrix
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    ' NOTE: The following procedure is required by the Report Designer
    ' It can be modified using the Report Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tbMachine = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tbDetailCompliance = New DevExpress.XtraReports.UI.XRTable()
        Me.rowComplianceDetail = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.tbReportHeader = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblHD1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblHD2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrPictureBox1 = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lblHeader = New DevExpress.XtraReports.UI.XRLabel()
        Me.tbCompliance = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellCompliance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowCompliance = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellOperatorName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pTitle = New DevExpress.XtraReports.Parameters.Parameter()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lblReportFooterBrand = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPageInfor = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.LeReports1 = New Braletix.Library.LeReports()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbSupplier = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.tbMachine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbDetailCompliance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbReportHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbCompliance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tbMachine, Me.tbDetailCompliance})
        Me.Detail.HeightF = 25.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbMachine
        '
        Me.tbMachine.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbMachine.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbMachine.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tbMachine.Name = "tbMachine"
        Me.tbMachine.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbMachine.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tbMachine.SizeF = New System.Drawing.SizeF(237.4421!, 25.0!)
        Me.tbMachine.StylePriority.UseBackColor = False
        Me.tbMachine.StylePriority.UseBorders = False
        Me.tbMachine.StylePriority.UseFont = False
        Me.tbMachine.StylePriority.UsePadding = False
        Me.tbMachine.StylePriority.UseTextAlignment = False
        Me.tbMachine.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.XrTableCell3})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.3333333333333335R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.CanGrow = False
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AssetPortfolioMatrix.MachineName")})
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "COMPLIANCE ITEMS"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell2.Weight = 1.9715523236926882R
        Me.XrTableCell2.WordWrap = False
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AssetPortfolioMatrix.AssetID")})
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "XrTableCell3"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 1.9715523236926882R
        Me.XrTableCell3.WordWrap = False
        '
        'tbDetailCompliance
        '
        Me.tbDetailCompliance.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbDetailCompliance.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbDetailCompliance.LocationFloat = New DevExpress.Utils.PointFloat(234.9936!, 0.0!)
        Me.tbDetailCompliance.Name = "tbDetailCompliance"
        Me.tbDetailCompliance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbDetailCompliance.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowComplianceDetail})
        Me.tbDetailCompliance.SizeF = New System.Drawing.SizeF(142.8681!, 25.0!)
        Me.tbDetailCompliance.StylePriority.UseBackColor = False
        Me.tbDetailCompliance.StylePriority.UseBorders = False
        Me.tbDetailCompliance.StylePriority.UseFont = False
        Me.tbDetailCompliance.StylePriority.UsePadding = False
        Me.tbDetailCompliance.StylePriority.UseTextAlignment = False
        Me.tbDetailCompliance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'rowComplianceDetail
        '
        Me.rowComplianceDetail.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.rowComplianceDetail.Name = "rowComplianceDetail"
        Me.rowComplianceDetail.Weight = 1.3333333333333335R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.CanGrow = False
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "COMPLIANCE ITEMS"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.9715523236926882R
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 20.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 20.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tbReportHeader, Me.XrPictureBox1})
        Me.ReportHeader.HeightF = 54.69003!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.StylePriority.UseBorders = False
        '
        'tbReportHeader
        '
        Me.tbReportHeader.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tbReportHeader.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Top
        Me.tbReportHeader.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.tbReportHeader.LocationFloat = New DevExpress.Utils.PointFloat(217.6715!, 0.002511342!)
        Me.tbReportHeader.Name = "tbReportHeader"
        Me.tbReportHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 4, 0, 0, 100.0!)
        Me.tbReportHeader.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.XrTableRow4})
        Me.tbReportHeader.SizeF = New System.Drawing.SizeF(832.3284!, 54.68752!)
        Me.tbReportHeader.StylePriority.UseBorders = False
        Me.tbReportHeader.StylePriority.UsePadding = False
        Me.tbReportHeader.StylePriority.UseTextAlignment = False
        Me.tbReportHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblHD1})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'lblHD1
        '
        Me.lblHD1.Font = New DevExpress.Drawing.DXFont("Verdana", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblHD1.Name = "lblHD1"
        Me.lblHD1.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 100.0!)
        Me.lblHD1.StylePriority.UseFont = False
        Me.lblHD1.StylePriority.UsePadding = False
        Me.lblHD1.StylePriority.UseTextAlignment = False
        Me.lblHD1.Text = "XrTableCell1"
        Me.lblHD1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblHD1.Weight = 2.1204638203665054R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblHD2})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'lblHD2
        '
        Me.lblHD2.Font = New DevExpress.Drawing.DXFont("Verdana", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblHD2.Name = "lblHD2"
        Me.lblHD2.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 100.0!)
        Me.lblHD2.StylePriority.UseFont = False
        Me.lblHD2.StylePriority.UsePadding = False
        Me.lblHD2.StylePriority.UseTextAlignment = False
        Me.lblHD2.Text = "XrTableCell2"
        Me.lblHD2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblHD2.Weight = 2.1204638203665054R
        '
        'XrPictureBox1
        '
        Me.XrPictureBox1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Top
        Me.XrPictureBox1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrPictureBox1.LocationFloat = New DevExpress.Utils.PointFloat(2.448501!, 0.0!)
        Me.XrPictureBox1.Name = "XrPictureBox1"
        Me.XrPictureBox1.SizeF = New System.Drawing.SizeF(207.2917!, 54.69!)
        Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        Me.XrPictureBox1.StylePriority.UseBorders = False
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHeader, Me.tbCompliance, Me.XrLabel4, Me.XrLabel5})
        Me.PageHeader.HeightF = 172.6818!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblHeader.SizeF = New System.Drawing.SizeF(1060.0!, 35.82153!)
        Me.lblHeader.StylePriority.UseFont = False
        Me.lblHeader.StylePriority.UseTextAlignment = False
        Me.lblHeader.Text = "Assets Portfolio Items Matrix"
        Me.lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'tbCompliance
        '
        Me.tbCompliance.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tbCompliance.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbCompliance.LocationFloat = New DevExpress.Utils.PointFloat(237.4421!, 35.82154!)
        Me.tbCompliance.Name = "tbCompliance"
        Me.tbCompliance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbCompliance.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.rowCompliance})
        Me.tbCompliance.SizeF = New System.Drawing.SizeF(140.4197!, 136.8602!)
        Me.tbCompliance.StylePriority.UseBackColor = False
        Me.tbCompliance.StylePriority.UseBorders = False
        Me.tbCompliance.StylePriority.UseFont = False
        Me.tbCompliance.StylePriority.UsePadding = False
        Me.tbCompliance.StylePriority.UseTextAlignment = False
        Me.tbCompliance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellCompliance})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'cellCompliance
        '
        Me.cellCompliance.CanGrow = False
        Me.cellCompliance.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cellCompliance.Name = "cellCompliance"
        Me.cellCompliance.StylePriority.UseFont = False
        Me.cellCompliance.StylePriority.UseTextAlignment = False
        Me.cellCompliance.Text = "COMPLIANCE ITEMS"
        Me.cellCompliance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cellCompliance.Weight = 1.9715523236926882R
        '
        'rowCompliance
        '
        Me.rowCompliance.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellOperatorName})
        Me.rowCompliance.Name = "rowCompliance"
        Me.rowCompliance.Weight = 6.299212598425196R
        '
        'cellOperatorName
        '
        Me.cellOperatorName.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cellOperatorName.Multiline = True
        Me.cellOperatorName.Name = "cellOperatorName"
        Me.cellOperatorName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.cellOperatorName.StylePriority.UseFont = False
        Me.cellOperatorName.StylePriority.UseTextAlignment = False
        Me.cellOperatorName.Text = "OPERATOR"
        Me.cellOperatorName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellOperatorName.Weight = 1.9715523236926882R
        '
        'XrLabel4
        '
        Me.XrLabel4.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(2.448495!, 154.1273!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(234.9936!, 18.55444!)
        Me.XrLabel4.StylePriority.UseBorders = False
        Me.XrLabel4.StylePriority.UseFont = False
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.XrLabel5.ForeColor = System.Drawing.Color.Red
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(21.92983!, 54.57154!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(70.96463!, 99.55577!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseForeColor = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Note: this report is generated automatically"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrLabel5.Visible = False
        '
        'pTitle
        '
        Me.pTitle.Name = "pTitle"
        Me.pTitle.Visible = False
        '
        'ReportFooter
        '
        Me.ReportFooter.HeightF = 3.0!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblReportFooterBrand, Me.lblPageInfor})
        Me.PageFooter.HeightF = 23.00001!
        Me.PageFooter.Name = "PageFooter"
        '
        'lblReportFooterBrand
        '
        Me.lblReportFooterBrand.AutoWidth = True
        Me.lblReportFooterBrand.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblReportFooterBrand.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblReportFooterBrand.Name = "lblReportFooterBrand"
        Me.lblReportFooterBrand.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReportFooterBrand.SizeF = New System.Drawing.SizeF(457.2913!, 23.00001!)
        Me.lblReportFooterBrand.StylePriority.UseFont = False
        Me.lblReportFooterBrand.StylePriority.UseTextAlignment = False
        Me.lblReportFooterBrand.Text = "Braletix - Copyright Northwind Systems Ltd"
        Me.lblReportFooterBrand.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblPageInfor
        '
        Me.lblPageInfor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lblPageInfor.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        Me.lblPageInfor.BorderWidth = 0.0!
        Me.lblPageInfor.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblPageInfor.LocationFloat = New DevExpress.Utils.PointFloat(815.6033!, 0.0!)
        Me.lblPageInfor.Name = "lblPageInfor"
        Me.lblPageInfor.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPageInfor.SizeF = New System.Drawing.SizeF(234.3966!, 21.03152!)
        Me.lblPageInfor.StylePriority.UseBorderWidth = False
        Me.lblPageInfor.StylePriority.UseFont = False
        Me.lblPageInfor.StylePriority.UseTextAlignment = False
        Me.lblPageInfor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblPageInfor.TextFormatString = "Page {0} of {1}"
        '
        'LeReports1
        '
        Me.LeReports1.DataSetName = "LeReports"
        Me.LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbSupplier})
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("SupplierName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 25.0!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'lbSupplier
        '
        Me.lbSupplier.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbSupplier.CanGrow = False
        Me.lbSupplier.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AssetPortfolioMatrix.SupplierName")})
        Me.lbSupplier.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbSupplier.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbSupplier.Multiline = True
        Me.lbSupplier.Name = "lbSupplier"
        Me.lbSupplier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lbSupplier.SizeF = New System.Drawing.SizeF(377.8618!, 25.0!)
        Me.lbSupplier.StylePriority.UseBorders = False
        Me.lbSupplier.StylePriority.UseFont = False
        Me.lbSupplier.StylePriority.UsePadding = False
        Me.lbSupplier.StylePriority.UseTextAlignment = False
        Me.lbSupplier.Text = "XrTableCell9"
        Me.lbSupplier.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'rptAssetPortfolioItemsMatrix
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.GroupHeader2})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.LeReports1})
        Me.DataMember = "AssetPortfolioMatrix"
        Me.DataSource = Me.LeReports1
        Me.Landscape = True
        Me.Margins = New DevExpress.Drawing.DXMargins(20.0!, 20.0!, 20.0!, 20.0!)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.Parameters.AddRange(New DevExpress.XtraReports.Parameters.Parameter() {Me.pTitle})
        Me.Version = "24.1"
        CType(Me.tbMachine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbDetailCompliance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbReportHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbCompliance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents lblPageInfor As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents pTitle As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents tbCompliance As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellCompliance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowCompliance As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellOperatorName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tbDetailCompliance As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowComplianceDetail As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tbReportHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHD1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHD2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents LeReports1 As LeReports
    Friend WithEvents lblReportFooterBrand As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents lbSupplier As DevExpress.XtraReports.UI.XRLabel

    Friend WithEvents tbMachine As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
End Class
