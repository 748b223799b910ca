<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptSupplierByDateRangeReport_Machines
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        bs_Machines = New BindingSource(components)
        DS_rptSupplierByDateRangeReport_Machines1 = New DS_rptSupplierByDateRangeReport_Machines()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        CType(XrTable1, ComponentModel.ISupportInitialize).BeginInit()
        CType(bs_Machines, ComponentModel.ISupportInitialize).BeginInit()
        CType(DS_rptSupplierByDateRangeReport_Machines1, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable2, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable1})
        Detail.HeightF = 18.30709F
        Detail.HierarchyPrintOptions.Indent = 7.874016F
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' XrTable1
        ' 
        XrTable1.Font = New DevExpress.Drawing.DXFont("Verdana", 10F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(29.6342F, 0F)
        XrTable1.Name = "XrTable1"
        XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1})
        XrTable1.SizeF = New SizeF(664.5996F, 18.30709F)
        XrTable1.StylePriority.UseFont = False
        XrTable1.StylePriority.UsePadding = False
        ' 
        ' XrTableRow1
        ' 
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell4, XrTableCell5, XrTableCell8, XrTableCell9, XrTableCell10})
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1R
        ' 
        ' XrTableCell4
        ' 
        XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "MachineName")})
        XrTableCell4.Name = "XrTableCell4"
        XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100F)
        XrTableCell4.StylePriority.UsePadding = False
        XrTableCell4.Text = "XrTableCell4"
        XrTableCell4.Weight = 0.7486678731705612R
        ' 
        ' XrTableCell5
        ' 
        XrTableCell5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "AssetID")})
        XrTableCell5.Name = "XrTableCell5"
        XrTableCell5.Text = "XrTableCell5"
        XrTableCell5.Weight = 0.7797031606391291R
        ' 
        ' XrTableCell8
        ' 
        XrTableCell8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "MakeName")})
        XrTableCell8.Name = "XrTableCell8"
        XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100F)
        XrTableCell8.StylePriority.UsePadding = False
        XrTableCell8.Text = "XrTableCell8"
        XrTableCell8.Weight = 0.6754049999891536R
        ' 
        ' XrTableCell9
        ' 
        XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "ModelName")})
        XrTableCell9.Name = "XrTableCell9"
        XrTableCell9.Text = "XrTableCell9"
        XrTableCell9.Weight = 0.5322688034194986R
        ' 
        ' XrTableCell10
        ' 
        XrTableCell10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Year")})
        XrTableCell10.Name = "XrTableCell10"
        XrTableCell10.Text = "XrTableCell10"
        XrTableCell10.Weight = 0.26395516278165754R
        ' 
        ' XrLabel1
        ' 
        XrLabel1.BorderWidth = 0F
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Verdana", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(9.842524F, 6.717524F)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel1.SizeF = New SizeF(148.25F, 14.81299F)
        XrLabel1.StylePriority.UseBorderWidth = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.Text = "MACHINES"
        ' 
        ' TopMargin
        ' 
        TopMargin.HeightF = 39.37008F
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' BottomMargin
        ' 
        BottomMargin.HeightF = 39.37008F
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' bs_Machines
        ' 
        bs_Machines.DataMember = "DT_Machines"
        bs_Machines.DataSource = DS_rptSupplierByDateRangeReport_Machines1
        ' 
        ' DS_rptSupplierByDateRangeReport_Machines1
        ' 
        DS_rptSupplierByDateRangeReport_Machines1.DataSetName = "DS_rptSupplierByDateRangeReport_Machines"
        DS_rptSupplierByDateRangeReport_Machines1.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable2, XrLabel1})
        ReportHeader.HeightF = 45.34941F
        ReportHeader.Name = "ReportHeader"
        ' 
        ' XrTable2
        ' 
        XrTable2.Font = New DevExpress.Drawing.DXFont("Verdana", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(29.63419F, 27.04233F)
        XrTable2.Name = "XrTable2"
        XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow3})
        XrTable2.SizeF = New SizeF(664.5996F, 18.30709F)
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UsePadding = False
        ' 
        ' XrTableRow3
        ' 
        XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell3, XrTableCell1, XrTableCell6, XrTableCell2, XrTableCell7})
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1R
        ' 
        ' XrTableCell3
        ' 
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100F)
        XrTableCell3.StylePriority.UsePadding = False
        XrTableCell3.Text = "Asset Type"
        XrTableCell3.Weight = 0.7486678731705612R
        ' 
        ' XrTableCell1
        ' 
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.Text = "Asset #"
        XrTableCell1.Weight = 0.7797028352307198R
        ' 
        ' XrTableCell6
        ' 
        XrTableCell6.Name = "XrTableCell6"
        XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100F)
        XrTableCell6.StylePriority.UsePadding = False
        XrTableCell6.Text = "Make"
        XrTableCell6.Weight = 0.6754054338670327R
        ' 
        ' XrTableCell2
        ' 
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Text = "Model"
        XrTableCell2.Weight = 0.5322686949500288R
        ' 
        ' XrTableCell7
        ' 
        XrTableCell7.Name = "XrTableCell7"
        XrTableCell7.Text = "Year"
        XrTableCell7.Weight = 0.26395516278165754R
        ' 
        ' rptSupplierByDateRangeReport_Machines
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, TopMargin, BottomMargin, ReportHeader})
        DataSource = bs_Machines
        Margins = New DevExpress.Drawing.DXMargins(39.37008F, 39.37008F, 39.37008F, 39.37008F)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Version = "24.1"
        CType(XrTable1, ComponentModel.ISupportInitialize).EndInit()
        CType(bs_Machines, ComponentModel.ISupportInitialize).EndInit()
        CType(DS_rptSupplierByDateRangeReport_Machines1, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable2, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()
    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents bs_Machines As System.Windows.Forms.BindingSource
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DS_rptSupplierByDateRangeReport_Machines1 As DS_rptSupplierByDateRangeReport_Machines
End Class
