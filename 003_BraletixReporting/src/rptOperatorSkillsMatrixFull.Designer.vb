<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptOperatorSkillsMatrixFull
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
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.tbDetailCompliance = New DevExpress.XtraReports.UI.XRTable()
        Me.rowComplianceDetail = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tbDetailAsset = New DevExpress.XtraReports.UI.XRTable()
        Me.rowAssetDetail = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.bs_Operators = New System.Windows.Forms.BindingSource(Me.components)
        Me.DS_rptOperatorSkillsMatrix1 = New Braletix.Reporting.DS_rptOperatorSkillsMatrix()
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
        Me.tbAsset = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowAsset = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pTitle = New DevExpress.XtraReports.Parameters.Parameter()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lblReportFooter = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPageInfor = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblSupplier = New DevExpress.XtraReports.UI.XRLabel()
        Me.LeReports1 = New Braletix.Library.LeReports()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        CType(Me.tbDetailCompliance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbDetailAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bs_Operators, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DS_rptOperatorSkillsMatrix1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbReportHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbCompliance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAsset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.tbDetailCompliance, Me.tbDetailAsset})
        Me.Detail.HeightF = 25.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel1.CanGrow = False
        Me.XrLabel1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OperatorMatrixFull.ContactName")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(2.448503!, 0.0!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(112.2885!, 25.0!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "XrTableCell9"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'tbDetailCompliance
        '
        Me.tbDetailCompliance.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbDetailCompliance.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbDetailCompliance.LocationFloat = New DevExpress.Utils.PointFloat(114.737!, 0.0!)
        Me.tbDetailCompliance.Name = "tbDetailCompliance"
        Me.tbDetailCompliance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbDetailCompliance.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowComplianceDetail})
        Me.tbDetailCompliance.SizeF = New System.Drawing.SizeF(123.5415!, 25.0!)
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
        'tbDetailAsset
        '
        Me.tbDetailAsset.Borders = CType((DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbDetailAsset.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbDetailAsset.LocationFloat = New DevExpress.Utils.PointFloat(373.6953!, 0.0!)
        Me.tbDetailAsset.Name = "tbDetailAsset"
        Me.tbDetailAsset.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbDetailAsset.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowAssetDetail})
        Me.tbDetailAsset.SizeF = New System.Drawing.SizeF(123.5415!, 25.0!)
        Me.tbDetailAsset.StylePriority.UseBackColor = False
        Me.tbDetailAsset.StylePriority.UseBorders = False
        Me.tbDetailAsset.StylePriority.UseFont = False
        Me.tbDetailAsset.StylePriority.UsePadding = False
        Me.tbDetailAsset.StylePriority.UseTextAlignment = False
        Me.tbDetailAsset.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'rowAssetDetail
        '
        Me.rowAssetDetail.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4})
        Me.rowAssetDetail.Name = "rowAssetDetail"
        Me.rowAssetDetail.Weight = 1.3333333333333333R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.CanGrow = False
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "COMPLIANCE ITEMS"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell4.Weight = 1.9715523236926882R
        '
        'bs_Operators
        '
        Me.bs_Operators.DataMember = "DT_Operators"
        Me.bs_Operators.DataSource = Me.DS_rptOperatorSkillsMatrix1
        '
        'DS_rptOperatorSkillsMatrix1
        '
        Me.DS_rptOperatorSkillsMatrix1.DataSetName = "DS_rptOperatorSkillsMatrix"
        Me.DS_rptOperatorSkillsMatrix1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHeader, Me.tbCompliance, Me.tbAsset, Me.XrLabel4, Me.XrLabel5})
        Me.PageHeader.HeightF = 172.6818!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblHeader.SizeF = New System.Drawing.SizeF(1060.0!, 25.82153!)
        Me.lblHeader.StylePriority.UseFont = False
        Me.lblHeader.StylePriority.UseTextAlignment = False
        Me.lblHeader.Text = "Operator Skills Matrix"
        Me.lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbCompliance
        '
        Me.tbCompliance.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbCompliance.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbCompliance.LocationFloat = New DevExpress.Utils.PointFloat(114.737!, 35.82153!)
        Me.tbCompliance.Name = "tbCompliance"
        Me.tbCompliance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbCompliance.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.rowCompliance})
        Me.tbCompliance.SizeF = New System.Drawing.SizeF(123.5415!, 136.8602!)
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
        'tbAsset
        '
        Me.tbAsset.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tbAsset.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbAsset.LocationFloat = New DevExpress.Utils.PointFloat(401.875!, 35.82153!)
        Me.tbAsset.Name = "tbAsset"
        Me.tbAsset.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tbAsset.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2, Me.rowAsset})
        Me.tbAsset.SizeF = New System.Drawing.SizeF(122.4998!, 136.8602!)
        Me.tbAsset.StylePriority.UseBackColor = False
        Me.tbAsset.StylePriority.UseBorders = False
        Me.tbAsset.StylePriority.UseFont = False
        Me.tbAsset.StylePriority.UsePadding = False
        Me.tbAsset.StylePriority.UseTextAlignment = False
        Me.tbAsset.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.CanGrow = False
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "ASSET OPERATED"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell2.Weight = 1.9715523236926882R
        '
        'rowAsset
        '
        Me.rowAsset.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3})
        Me.rowAsset.Name = "rowAsset"
        Me.rowAsset.Weight = 6.299212598425196R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "OPERATOR"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.TextTrimming = DevExpress.Drawing.DXStringTrimming.None
        Me.XrTableCell3.Weight = 1.9715523236926882R
        '
        'XrLabel4
        '
        Me.XrLabel4.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(2.448506!, 154.1273!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(112.2885!, 18.55446!)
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
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblReportFooter, Me.lblPageInfor})
        Me.PageFooter.HeightF = 23.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'lblReportFooter
        '
        Me.lblReportFooter.AutoWidth = True
        Me.lblReportFooter.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblReportFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblReportFooter.Name = "lblReportFooter"
        Me.lblReportFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReportFooter.SizeF = New System.Drawing.SizeF(448.9578!, 23.0!)
        Me.lblReportFooter.StylePriority.UseFont = False
        Me.lblReportFooter.StylePriority.UseTextAlignment = False
        Me.lblReportFooter.Text = "Northwind Planner - Copyright Fabrikam Inc."
        Me.lblReportFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblPageInfor
        '
        Me.lblPageInfor.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        Me.lblPageInfor.BorderWidth = 0.0!
        Me.lblPageInfor.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblPageInfor.LocationFloat = New DevExpress.Utils.PointFloat(459.7698!, 0.0!)
        Me.lblPageInfor.Name = "lblPageInfor"
        Me.lblPageInfor.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPageInfor.SizeF = New System.Drawing.SizeF(186.4799!, 21.03152!)
        Me.lblPageInfor.StylePriority.UseBorderWidth = False
        Me.lblPageInfor.StylePriority.UseFont = False
        Me.lblPageInfor.StylePriority.UseTextAlignment = False
        Me.lblPageInfor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lblPageInfor.TextFormatString = "Page {0} of {1}"
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblSupplier})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("SupplierName", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 18.55446!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'lblSupplier
        '
        Me.lblSupplier.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblSupplier.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OperatorMatrixFull.SupplierName")})
        Me.lblSupplier.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblSupplier.LocationFloat = New DevExpress.Utils.PointFloat(2.448503!, 0.0!)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblSupplier.SizeF = New System.Drawing.SizeF(999.6345!, 18.55446!)
        Me.lblSupplier.StylePriority.UseBorders = False
        Me.lblSupplier.StylePriority.UseFont = False
        Me.lblSupplier.Text = "lblSupplier"
        '
        'LeReports1
        '
        Me.LeReports1.DataSetName = "LeReports"
        Me.LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupFooter1
        '
        Me.GroupFooter1.HeightF = 19.79167!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'rptOperatorSkillsMatrixFull
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.GroupHeader1, Me.GroupFooter1})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.LeReports1})
        Me.DataMember = "OperatorMatrixFull"
        Me.DataSource = Me.LeReports1
        Me.Landscape = True
        Me.Margins = New DevExpress.Drawing.DXMargins(20.0!, 20.0!, 20.0!, 20.0!)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.Parameters.AddRange(New DevExpress.XtraReports.Parameters.Parameter() {Me.pTitle})
        Me.Version = "24.1"
        CType(Me.tbDetailCompliance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbDetailAsset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bs_Operators, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DS_rptOperatorSkillsMatrix1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbReportHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbCompliance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAsset, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents lblReportFooter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPageInfor As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents bs_Operators As System.Windows.Forms.BindingSource
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents lblSupplier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents pTitle As DevExpress.XtraReports.Parameters.Parameter
    Friend WithEvents DS_rptOperatorSkillsMatrix1 As Braletix.Reporting.DS_rptOperatorSkillsMatrix
    Friend WithEvents tbCompliance As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellCompliance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowCompliance As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellOperatorName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents LeReports1 As Braletix.Library.LeReports
    Friend WithEvents tbAsset As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowAsset As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tbDetailCompliance As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowComplianceDetail As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tbDetailAsset As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowAssetDetail As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tbReportHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHD1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblHD2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
End Class
