<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptPlantMovement
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Print Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.tbSiteMoves = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowSiteMove = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellm1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellm2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellm3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellm4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tbPickup = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowpickup = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellp1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellp2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellp3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellp4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.tbDelivery = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellSupplierName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowdelivery = New DevExpress.XtraReports.UI.XRTableRow()
        Me.celld1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celld2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celld3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celld4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.tbJob = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cellType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.CellSup = New DevExpress.XtraReports.UI.XRTableCell()
        Me.CellOper = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cellAsset = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowjob = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DS_BookingReport1 = New Braletix.Reporting.DS_BookingReport()
        Me.bs_BookingFull = New System.Windows.Forms.BindingSource(Me.components)
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lblPeriod = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAsset = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblHeader = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lblReportFooterBrand = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.CalculatedField1 = New DevExpress.XtraReports.UI.CalculatedField()
        Me.LeReports1 = New Braletix.Library.LeReports()
        CType(Me.tbSiteMoves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbPickup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbDelivery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbJob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DS_BookingReport1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bs_BookingFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.tbSiteMoves, Me.tbPickup, Me.XrLabel8, Me.tbDelivery, Me.XrLabel7, Me.XrLabel5, Me.tbJob})
        Me.Detail.HeightF = 294.3302!
        Me.Detail.HierarchyPrintOptions.Indent = 7.874016!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Verdana", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(14.90203!, 215.344!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(260.4535!, 19.47723!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Site Moves"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbSiteMoves
        '
        Me.tbSiteMoves.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.tbSiteMoves.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbSiteMoves.LocationFloat = New DevExpress.Utils.PointFloat(39.29498!, 234.8214!)
        Me.tbSiteMoves.Name = "tbSiteMoves"
        Me.tbSiteMoves.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2, Me.rowSiteMove})
        Me.tbSiteMoves.SizeF = New System.Drawing.SizeF(745.4004!, 39.37009!)
        Me.tbSiteMoves.StylePriority.UseBorders = False
        Me.tbSiteMoves.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.XrTableCell9, Me.XrTableCell10, Me.XrTableCell11})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0592764719511798R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell4.StylePriority.UseBorders = False
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.Text = "From Address"
        Me.XrTableCell4.Weight = 3.3577723364050667R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell9.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell9.Multiline = True
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell9.StylePriority.UseBorders = False
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.StylePriority.UsePadding = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "To Address"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 3.569661709934005R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell10.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell10.Multiline = True
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.StylePriority.UseBorders = False
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "Date"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell10.Weight = 1.6724896390609756R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell11.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell11.Multiline = True
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UseBorders = False
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Carrier"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 2.8417977897473055R
        '
        'rowSiteMove
        '
        Me.rowSiteMove.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellm1, Me.cellm2, Me.cellm3, Me.cellm4})
        Me.rowSiteMove.Name = "rowSiteMove"
        Me.rowSiteMove.Weight = 1.0592764719511798R
        '
        'cellm1
        '
        Me.cellm1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellm1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellm1.Multiline = True
        Me.cellm1.Name = "cellm1"
        Me.cellm1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellm1.StylePriority.UseBorders = False
        Me.cellm1.StylePriority.UseFont = False
        Me.cellm1.StylePriority.UsePadding = False
        Me.cellm1.StylePriority.UseTextAlignment = False
        Me.cellm1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellm1.Weight = 3.3577723364050667R
        '
        'cellm2
        '
        Me.cellm2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellm2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellm2.Multiline = True
        Me.cellm2.Name = "cellm2"
        Me.cellm2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellm2.StylePriority.UseBorders = False
        Me.cellm2.StylePriority.UseFont = False
        Me.cellm2.StylePriority.UsePadding = False
        Me.cellm2.StylePriority.UseTextAlignment = False
        Me.cellm2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellm2.Weight = 3.569661709934005R
        '
        'cellm3
        '
        Me.cellm3.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellm3.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellm3.Multiline = True
        Me.cellm3.Name = "cellm3"
        Me.cellm3.StylePriority.UseBorders = False
        Me.cellm3.StylePriority.UseFont = False
        Me.cellm3.StylePriority.UseTextAlignment = False
        Me.cellm3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cellm3.Weight = 1.6724896390609756R
        '
        'cellm4
        '
        Me.cellm4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellm4.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellm4.Multiline = True
        Me.cellm4.Name = "cellm4"
        Me.cellm4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellm4.StylePriority.UseBorders = False
        Me.cellm4.StylePriority.UseFont = False
        Me.cellm4.StylePriority.UsePadding = False
        Me.cellm4.StylePriority.UseTextAlignment = False
        Me.cellm4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellm4.Weight = 2.8417977897473055R
        '
        'tbPickup
        '
        Me.tbPickup.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.tbPickup.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbPickup.LocationFloat = New DevExpress.Utils.PointFloat(39.29499!, 163.3892!)
        Me.tbPickup.Name = "tbPickup"
        Me.tbPickup.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.rowpickup})
        Me.tbPickup.SizeF = New System.Drawing.SizeF(745.4005!, 39.37009!)
        Me.tbPickup.StylePriority.UseBorders = False
        Me.tbPickup.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.XrTableCell6, Me.XrTableCell7, Me.XrTableCell8})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0592764719511798R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell5.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell5.StylePriority.UseBorders = False
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.Text = "From Address"
        Me.XrTableCell5.Weight = 3.3577723364050667R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell6.StylePriority.UseBorders = False
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UsePadding = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "To Address"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 3.569661709934005R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell7.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseBorders = False
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Date"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell7.Weight = 1.6724896390609756R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell8.Multiline = True
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UseBorders = False
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Carrier"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 2.8417977897473055R
        '
        'rowpickup
        '
        Me.rowpickup.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellp1, Me.cellp2, Me.cellp3, Me.cellp4})
        Me.rowpickup.Name = "rowpickup"
        Me.rowpickup.Weight = 1.0592764719511798R
        '
        'cellp1
        '
        Me.cellp1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellp1.Font = New DevExpress.Drawing.DXFont("Vinhan", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellp1.Multiline = True
        Me.cellp1.Name = "cellp1"
        Me.cellp1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellp1.StylePriority.UseBorders = False
        Me.cellp1.StylePriority.UseFont = False
        Me.cellp1.StylePriority.UsePadding = False
        Me.cellp1.StylePriority.UseTextAlignment = False
        Me.cellp1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellp1.Weight = 3.3577723364050667R
        '
        'cellp2
        '
        Me.cellp2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellp2.Font = New DevExpress.Drawing.DXFont("Vinhan", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellp2.Multiline = True
        Me.cellp2.Name = "cellp2"
        Me.cellp2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellp2.StylePriority.UseBorders = False
        Me.cellp2.StylePriority.UseFont = False
        Me.cellp2.StylePriority.UsePadding = False
        Me.cellp2.StylePriority.UseTextAlignment = False
        Me.cellp2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellp2.Weight = 3.569661709934005R
        '
        'cellp3
        '
        Me.cellp3.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellp3.Font = New DevExpress.Drawing.DXFont("Vinhan", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellp3.Multiline = True
        Me.cellp3.Name = "cellp3"
        Me.cellp3.StylePriority.UseBorders = False
        Me.cellp3.StylePriority.UseFont = False
        Me.cellp3.StylePriority.UseTextAlignment = False
        Me.cellp3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cellp3.Weight = 1.6724896390609756R
        '
        'cellp4
        '
        Me.cellp4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellp4.Font = New DevExpress.Drawing.DXFont("Vinhan", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellp4.Multiline = True
        Me.cellp4.Name = "cellp4"
        Me.cellp4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellp4.StylePriority.UseBorders = False
        Me.cellp4.StylePriority.UseFont = False
        Me.cellp4.StylePriority.UsePadding = False
        Me.cellp4.StylePriority.UseTextAlignment = False
        Me.cellp4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cellp4.Weight = 2.8417977897473055R
        '
        'XrLabel8
        '
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Verdana", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(14.90202!, 142.3371!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(260.4535!, 20.65834!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Transportation Pick-Ups"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbDelivery
        '
        Me.tbDelivery.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.tbDelivery.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbDelivery.LocationFloat = New DevExpress.Utils.PointFloat(39.29496!, 94.52496!)
        Me.tbDelivery.Name = "tbDelivery"
        Me.tbDelivery.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.rowdelivery})
        Me.tbDelivery.SizeF = New System.Drawing.SizeF(745.4004!, 39.37007!)
        Me.tbDelivery.StylePriority.UseBorders = False
        Me.tbDelivery.StylePriority.UseFont = False
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellSupplierName, Me.XrTableCell14, Me.XrTableCell15, Me.XrTableCell2})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0592764719511798R
        '
        'cellSupplierName
        '
        Me.cellSupplierName.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellSupplierName.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellSupplierName.Name = "cellSupplierName"
        Me.cellSupplierName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellSupplierName.StylePriority.UseBorders = False
        Me.cellSupplierName.StylePriority.UseFont = False
        Me.cellSupplierName.StylePriority.UsePadding = False
        Me.cellSupplierName.Text = "From Address"
        Me.cellSupplierName.Weight = 3.3577723364050667R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell14.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell14.Multiline = True
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell14.StylePriority.UseBorders = False
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.StylePriority.UsePadding = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.Text = "To Address"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell14.Weight = 3.569661709934005R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell15.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell15.Multiline = True
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.StylePriority.UseBorders = False
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.Text = "Date"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell15.Weight = 1.6724896390609756R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell2.Multiline = True
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseBorders = False
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Carrier"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 2.8417977897473055R
        '
        'rowdelivery
        '
        Me.rowdelivery.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.celld1, Me.celld2, Me.celld3, Me.celld4})
        Me.rowdelivery.Name = "rowdelivery"
        Me.rowdelivery.Weight = 1.0592764719511798R
        '
        'celld1
        '
        Me.celld1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.celld1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.celld1.Multiline = True
        Me.celld1.Name = "celld1"
        Me.celld1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.celld1.StylePriority.UseBorders = False
        Me.celld1.StylePriority.UseFont = False
        Me.celld1.StylePriority.UsePadding = False
        Me.celld1.StylePriority.UseTextAlignment = False
        Me.celld1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celld1.Weight = 3.3577723364050667R
        '
        'celld2
        '
        Me.celld2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.celld2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.celld2.Multiline = True
        Me.celld2.Name = "celld2"
        Me.celld2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.celld2.StylePriority.UseBorders = False
        Me.celld2.StylePriority.UseFont = False
        Me.celld2.StylePriority.UsePadding = False
        Me.celld2.StylePriority.UseTextAlignment = False
        Me.celld2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celld2.Weight = 3.569661709934005R
        '
        'celld3
        '
        Me.celld3.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.celld3.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.celld3.Multiline = True
        Me.celld3.Name = "celld3"
        Me.celld3.StylePriority.UseBorders = False
        Me.celld3.StylePriority.UseFont = False
        Me.celld3.StylePriority.UseTextAlignment = False
        Me.celld3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celld3.Weight = 1.6724896390609756R
        '
        'celld4
        '
        Me.celld4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.celld4.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.celld4.Multiline = True
        Me.celld4.Name = "celld4"
        Me.celld4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.celld4.StylePriority.UseBorders = False
        Me.celld4.StylePriority.UseFont = False
        Me.celld4.StylePriority.UsePadding = False
        Me.celld4.StylePriority.UseTextAlignment = False
        Me.celld4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celld4.Weight = 2.8417977897473055R
        '
        'XrLabel7
        '
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Verdana", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(14.90202!, 71.89811!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(258.8292!, 20.65833!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Transportation Deliveries"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Verdana", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(14.90202!, 0.0!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(157.3093!, 19.47724!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Jobs"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tbJob
        '
        Me.tbJob.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.tbJob.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.tbJob.LocationFloat = New DevExpress.Utils.PointFloat(39.29491!, 25.63183!)
        Me.tbJob.Name = "tbJob"
        Me.tbJob.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.rowjob})
        Me.tbJob.SizeF = New System.Drawing.SizeF(745.4004!, 39.37009!)
        Me.tbJob.StylePriority.UseBorders = False
        Me.tbJob.StylePriority.UseFont = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cellType, Me.CellSup, Me.CellOper, Me.cellAsset, Me.XrTableCell1, Me.XrTableCell3})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0592764719511798R
        '
        'cellType
        '
        Me.cellType.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cellType.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellType.Name = "cellType"
        Me.cellType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cellType.StylePriority.UseBorders = False
        Me.cellType.StylePriority.UseFont = False
        Me.cellType.StylePriority.UsePadding = False
        Me.cellType.Text = "Customer"
        Me.cellType.Weight = 3.784663738405187R
        '
        'CellSup
        '
        Me.CellSup.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.CellSup.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.CellSup.Multiline = True
        Me.CellSup.Name = "CellSup"
        Me.CellSup.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.CellSup.StylePriority.UseBorders = False
        Me.CellSup.StylePriority.UseFont = False
        Me.CellSup.StylePriority.UsePadding = False
        Me.CellSup.StylePriority.UseTextAlignment = False
        Me.CellSup.Text = "Site Name"
        Me.CellSup.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.CellSup.Weight = 3.2980111168284356R
        '
        'CellOper
        '
        Me.CellOper.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.CellOper.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.CellOper.Multiline = True
        Me.CellOper.Name = "CellOper"
        Me.CellOper.StylePriority.UseBorders = False
        Me.CellOper.StylePriority.UseFont = False
        Me.CellOper.StylePriority.UseTextAlignment = False
        Me.CellOper.Text = "Date Started"
        Me.CellOper.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.CellOper.Weight = 2.3290155642374364R
        '
        'cellAsset
        '
        Me.cellAsset.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.cellAsset.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cellAsset.Multiline = True
        Me.cellAsset.Name = "cellAsset"
        Me.cellAsset.StylePriority.UseBorders = False
        Me.cellAsset.StylePriority.UseFont = False
        Me.cellAsset.StylePriority.UseTextAlignment = False
        Me.cellAsset.Text = "Date Ended"
        Me.cellAsset.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cellAsset.Weight = 2.3113435804192535R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "# Days Worked"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell1.Weight = 2.7544884053791066R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "# Stand Downs"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell3.Weight = 2.6990967557884593R
        '
        'rowjob
        '
        Me.rowjob.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cell1, Me.cell2, Me.cell3, Me.cell4, Me.cell5, Me.cell6})
        Me.rowjob.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.rowjob.Name = "rowjob"
        Me.rowjob.StylePriority.UseFont = False
        Me.rowjob.Weight = 1.0592764719511798R
        '
        'cell1
        '
        Me.cell1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell1.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell1.Multiline = True
        Me.cell1.Name = "cell1"
        Me.cell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cell1.StylePriority.UseBorders = False
        Me.cell1.StylePriority.UseFont = False
        Me.cell1.StylePriority.UsePadding = False
        Me.cell1.StylePriority.UseTextAlignment = False
        Me.cell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cell1.Weight = 3.784663738405187R
        '
        'cell2
        '
        Me.cell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell2.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell2.Multiline = True
        Me.cell2.Name = "cell2"
        Me.cell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.cell2.StylePriority.UseBorders = False
        Me.cell2.StylePriority.UseFont = False
        Me.cell2.StylePriority.UsePadding = False
        Me.cell2.StylePriority.UseTextAlignment = False
        Me.cell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cell2.Weight = 3.2980111168284356R
        '
        'cell3
        '
        Me.cell3.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell3.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell3.Multiline = True
        Me.cell3.Name = "cell3"
        Me.cell3.StylePriority.UseBorders = False
        Me.cell3.StylePriority.UseFont = False
        Me.cell3.StylePriority.UseTextAlignment = False
        Me.cell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cell3.Weight = 2.3290155642374364R
        '
        'cell4
        '
        Me.cell4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell4.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell4.Multiline = True
        Me.cell4.Name = "cell4"
        Me.cell4.StylePriority.UseBorders = False
        Me.cell4.StylePriority.UseFont = False
        Me.cell4.StylePriority.UseTextAlignment = False
        Me.cell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cell4.Weight = 2.3113435804192535R
        '
        'cell5
        '
        Me.cell5.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell5.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell5.Multiline = True
        Me.cell5.Name = "cell5"
        Me.cell5.StylePriority.UseBorders = False
        Me.cell5.StylePriority.UseFont = False
        Me.cell5.StylePriority.UseTextAlignment = False
        Me.cell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cell5.Weight = 2.7544884053791066R
        '
        'cell6
        '
        Me.cell6.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cell6.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cell6.Multiline = True
        Me.cell6.Name = "cell6"
        Me.cell6.StylePriority.UseBorders = False
        Me.cell6.StylePriority.UseFont = False
        Me.cell6.StylePriority.UseTextAlignment = False
        Me.cell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cell6.Weight = 2.6990967557884593R
        '
        'DS_BookingReport1
        '
        Me.DS_BookingReport1.DataSetName = "DS_BookingReport"
        Me.DS_BookingReport1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'bs_BookingFull
        '
        Me.bs_BookingFull.DataMember = "DT_BookingFull"
        Me.bs_BookingFull.DataSource = Me.DS_BookingReport1
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPeriod, Me.lblAsset, Me.lblHeader, Me.XrSubreport1})
        Me.PageHeader.HeightF = 133.306!
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblPeriod
        '
        Me.lblPeriod.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblPeriod.LocationFloat = New DevExpress.Utils.PointFloat(4.166634!, 101.0608!)
        Me.lblPeriod.Multiline = True
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPeriod.SizeF = New System.Drawing.SizeF(776.378!, 24.21806!)
        Me.lblPeriod.StylePriority.UseFont = False
        Me.lblPeriod.StylePriority.UseTextAlignment = False
        Me.lblPeriod.Text = "[period]"
        Me.lblPeriod.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblAsset
        '
        Me.lblAsset.Font = New DevExpress.Drawing.DXFont("Verdana", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAsset.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 76.84271!)
        Me.lblAsset.Multiline = True
        Me.lblAsset.Name = "lblAsset"
        Me.lblAsset.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAsset.SizeF = New System.Drawing.SizeF(776.3779!, 24.21805!)
        Me.lblAsset.StylePriority.UseFont = False
        Me.lblAsset.StylePriority.UseTextAlignment = False
        Me.lblAsset.Text = "[asset]"
        Me.lblAsset.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblHeader
        '
        Me.lblHeader.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 44.29134!)
        Me.lblHeader.Multiline = True
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblHeader.SizeF = New System.Drawing.SizeF(776.3779!, 32.55138!)
        Me.lblHeader.StylePriority.UseFont = False
        Me.lblHeader.StylePriority.UseTextAlignment = False
        Me.lblHeader.Text = "Plant Movement"
        Me.lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrSubreport1
        '
        Me.XrSubreport1.CanShrink = True
        Me.XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrSubreport1.LockedInUserDesigner = True
        Me.XrSubreport1.Name = "XrSubreport1"
        Me.XrSubreport1.ReportSource = New Braletix.Library.rptReportsHeader()
        Me.XrSubreport1.SizeF = New System.Drawing.SizeF(784.6957!, 37.63944!)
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
        Me.lblReportFooterBrand.LocationFloat = New DevExpress.Utils.PointFloat(4.166634!, 0.0!)
        Me.lblReportFooterBrand.Name = "lblReportFooterBrand"
        Me.lblReportFooterBrand.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReportFooterBrand.SizeF = New System.Drawing.SizeF(519.7914!, 23.0!)
        Me.lblReportFooterBrand.StylePriority.UseFont = False
        Me.lblReportFooterBrand.StylePriority.UseTextAlignment = False
        Me.lblReportFooterBrand.Text = "Braletix - Copyright Fabrikam Inc"
        Me.lblReportFooterBrand.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        Me.XrPageInfo1.BorderWidth = 0.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9.0!)
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(548.0303!, 0.0!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(236.665!, 21.03152!)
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
        'CalculatedField1
        '
        Me.CalculatedField1.Expression = "Iif([IsLot] = 1, 'Lot ' , '') + ' ' +  [StreetNum] + ' ' + [StreetName] + ' ' + " & _
    "[StreetType]"
        Me.CalculatedField1.Name = "CalculatedField1"
        '
        'LeReports1
        '
        Me.LeReports1.DataSetName = "LeReports"
        Me.LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'rptPlantMovement
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.CalculatedField1})
        Me.DataMember = "MonthlyCartage"
        Me.DataSource = Me.LeReports1
        Me.Margins = New DevExpress.Drawing.DXMargins(19.68504!, 20.86614!, 19.68504!, 19.68504!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.Version = "24.1"
        CType(Me.tbSiteMoves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbPickup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbDelivery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbJob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DS_BookingReport1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bs_BookingFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents bs_BookingFull As System.Windows.Forms.BindingSource
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents DS_BookingReport1 As DS_BookingReport
    Friend WithEvents CalculatedField1 As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents LeReports1 As LeReports
    Friend WithEvents tbJob As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents CellSup As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents CellOper As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellAsset As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tbDelivery As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents rowjob As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowdelivery As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celld1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celld2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celld3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celld4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tbPickup As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowpickup As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellp1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellp2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellp3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellp4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tbSiteMoves As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowSiteMove As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellm1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellm2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellm3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellm4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblReportFooterBrand As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPeriod As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAsset As DevExpress.XtraReports.UI.XRLabel
End Class
