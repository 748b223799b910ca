<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptMachineInspection
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Visual Studio Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Studio Designer
    'It can be modified using the Visual Studio Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Visual Studio Designer
    'It can be modified using the Visual Studio Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        lblCustomer = New DevExpress.XtraReports.UI.XRLabel()
        lblSerial = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        lblMachineName = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        lblJobNo = New DevExpress.XtraReports.UI.XRLabel()
        lblFleetNo = New DevExpress.XtraReports.UI.XRLabel()
        lblHeader = New DevExpress.XtraReports.UI.XRLabel()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        lblReportFooter = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        LeReports1 = New Braletix.Library.LeReports()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        lblPreviousReading = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        lblNotes = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        lblMeter = New DevExpress.XtraReports.UI.XRLabel()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable2})
        Detail.HeightF = 19.79167F
        Detail.HierarchyPrintOptions.Indent = 7.874016F
        Detail.Name = "Detail"
        Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' XrTable2
        ' 
        XrTable2.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrTable2.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(6.692953F, 0F)
        XrTable2.Name = "XrTable2"
        XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100F)
        XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow2})
        XrTable2.SizeF = New System.Drawing.SizeF(741.3386F, 19.79167F)
        XrTable2.StylePriority.UseBorders = False
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UsePadding = False
        XrTable2.StylePriority.UseTextAlignment = False
        XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrTableRow2
        ' 
        XrTableRow2.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell12, XrTableCell16, XrTableCell19, XrTableCell24})
        XrTableRow2.Name = "XrTableRow2"
        XrTableRow2.StylePriority.UseBorders = False
        XrTableRow2.StylePriority.UseTextAlignment = False
        XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableRow2.Weight = 1.0R
        ' 
        ' XrTableCell12
        ' 
        XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OffhireInspection.DisplayOrder")})
        XrTableCell12.Name = "XrTableCell12"
        XrTableCell12.StylePriority.UseTextAlignment = False
        XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        XrTableCell12.Weight = 0.072811026476770546R
        ' 
        ' XrTableCell16
        ' 
        XrTableCell16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OffhireInspection.Item")})
        XrTableCell16.Name = "XrTableCell16"
        XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell16.StylePriority.UsePadding = False
        XrTableCell16.Text = "XrTableCell16"
        XrTableCell16.Weight = 0.60396216342747785R
        ' 
        ' XrTableCell19
        ' 
        XrTableCell19.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OffhireInspection.CheckFor")})
        XrTableCell19.Name = "XrTableCell19"
        XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell19.StylePriority.UsePadding = False
        XrTableCell19.Text = "XrTableCell19"
        XrTableCell19.Weight = 0.39318165879468113R
        ' 
        ' XrTableCell24
        ' 
        XrTableCell24.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "OffhireInspection.comments")})
        XrTableCell24.Name = "XrTableCell24"
        XrTableCell24.Text = "XrTableCell24"
        XrTableCell24.Weight = 0.52531901264465492R
        ' 
        ' TopMargin
        ' 
        TopMargin.HeightF = 19.68504F
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' BottomMargin
        ' 
        BottomMargin.HeightF = 19.68504F
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100F)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblCustomer, lblSerial, XrLabel8, lblMachineName, XrLabel4, lblJobNo, lblFleetNo, lblHeader, XrTable1, XrLabel1, XrSubreport1})
        ReportHeader.HeightF = 181.9058F
        ReportHeader.Name = "ReportHeader"
        ' 
        ' lblCustomer
        ' 
        lblCustomer.BorderWidth = 0F
        lblCustomer.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblCustomer.LocationFloat = New DevExpress.Utils.PointFloat(226.6355F, 124.7091F)
        lblCustomer.Name = "lblCustomer"
        lblCustomer.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblCustomer.SizeF = New System.Drawing.SizeF(493.785F, 22.21259F)
        lblCustomer.StylePriority.UseBorderWidth = False
        lblCustomer.StylePriority.UseFont = False
        lblCustomer.StylePriority.UseTextAlignment = False
        lblCustomer.Text = "Job Declined Report"
        lblCustomer.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblSerial
        ' 
        lblSerial.BorderWidth = 0F
        lblSerial.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblSerial.LocationFloat = New DevExpress.Utils.PointFloat(580.3854F, 92.48681F)
        lblSerial.Name = "lblSerial"
        lblSerial.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblSerial.SizeF = New System.Drawing.SizeF(167.6459F, 22.21259F)
        lblSerial.StylePriority.UseBorderWidth = False
        lblSerial.StylePriority.UseFont = False
        lblSerial.StylePriority.UseTextAlignment = False
        lblSerial.Text = "Job Declined Report"
        lblSerial.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel8
        ' 
        XrLabel8.BorderWidth = 0F
        XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(540.1323F, 92.48677F)
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel8.SizeF = New System.Drawing.SizeF(40.25336F, 22.21262F)
        XrLabel8.StylePriority.UseBorderWidth = False
        XrLabel8.StylePriority.UseFont = False
        XrLabel8.StylePriority.UseTextAlignment = False
        XrLabel8.Text = "S/N:"
        XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblMachineName
        ' 
        lblMachineName.BorderWidth = 0F
        lblMachineName.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblMachineName.LocationFloat = New DevExpress.Utils.PointFloat(226.6355F, 92.48685F)
        lblMachineName.Name = "lblMachineName"
        lblMachineName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblMachineName.SizeF = New System.Drawing.SizeF(313.4966F, 22.21261F)
        lblMachineName.StylePriority.UseBorderWidth = False
        lblMachineName.StylePriority.UseFont = False
        lblMachineName.StylePriority.UseTextAlignment = False
        lblMachineName.Text = "Job Declined Report"
        lblMachineName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel4
        ' 
        XrLabel4.BorderWidth = 0F
        XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(6.692984F, 124.7091F)
        XrLabel4.Name = "XrLabel4"
        XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel4.SizeF = New System.Drawing.SizeF(73.09637F, 22.21261F)
        XrLabel4.StylePriority.UseBorderWidth = False
        XrLabel4.StylePriority.UseFont = False
        XrLabel4.StylePriority.UseTextAlignment = False
        XrLabel4.Text = "Job No.:"
        XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblJobNo
        ' 
        lblJobNo.BorderWidth = 0F
        lblJobNo.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblJobNo.LocationFloat = New DevExpress.Utils.PointFloat(79.78937F, 124.7091F)
        lblJobNo.Name = "lblJobNo"
        lblJobNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblJobNo.SizeF = New System.Drawing.SizeF(126.0128F, 22.21259F)
        lblJobNo.StylePriority.UseBorderWidth = False
        lblJobNo.StylePriority.UseFont = False
        lblJobNo.StylePriority.UseTextAlignment = False
        lblJobNo.Text = "Job Declined Report"
        lblJobNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblFleetNo
        ' 
        lblFleetNo.BorderWidth = 0F
        lblFleetNo.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblFleetNo.LocationFloat = New DevExpress.Utils.PointFloat(79.78937F, 92.48681F)
        lblFleetNo.Name = "lblFleetNo"
        lblFleetNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblFleetNo.SizeF = New System.Drawing.SizeF(126.0128F, 22.21259F)
        lblFleetNo.StylePriority.UseBorderWidth = False
        lblFleetNo.StylePriority.UseFont = False
        lblFleetNo.StylePriority.UseTextAlignment = False
        lblFleetNo.Text = "Job Declined Report"
        lblFleetNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblHeader
        ' 
        lblHeader.BorderWidth = 0F
        lblHeader.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(6.692961F, 92.48681F)
        lblHeader.Name = "lblHeader"
        lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblHeader.SizeF = New System.Drawing.SizeF(73.09637F, 22.21262F)
        lblHeader.StylePriority.UseBorderWidth = False
        lblHeader.StylePriority.UseFont = False
        lblHeader.StylePriority.UseTextAlignment = False
        lblHeader.Text = "Fleet No:"
        lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrTable1
        ' 
        XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrTable1.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F, DevExpress.Drawing.DXFontStyle.Bold)
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(6.693016F, 162.9015F)
        XrTable1.Name = "XrTable1"
        XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 0, 0, 0, 100F)
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1})
        XrTable1.SizeF = New System.Drawing.SizeF(741.3386F, 19.00426F)
        XrTable1.StylePriority.UseBorders = False
        XrTable1.StylePriority.UseFont = False
        XrTable1.StylePriority.UsePadding = False
        XrTable1.StylePriority.UseTextAlignment = False
        XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrTableRow1
        ' 
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell2, XrTableCell8, XrTableCell15, XrTableCell9})
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.StylePriority.UseTextAlignment = False
        XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableRow1.Weight = 1.0R
        ' 
        ' XrTableCell2
        ' 
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.StylePriority.UseTextAlignment = False
        XrTableCell2.Text = "Seq."
        XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        XrTableCell2.Weight = 0.057941835990704462R
        ' 
        ' XrTableCell8
        ' 
        XrTableCell8.Name = "XrTableCell8"
        XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell8.StylePriority.UsePadding = False
        XrTableCell8.Text = "Item"
        XrTableCell8.Weight = 0.48062299720948315R
        ' 
        ' XrTableCell15
        ' 
        XrTableCell15.Name = "XrTableCell15"
        XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell15.StylePriority.UsePadding = False
        XrTableCell15.Text = "Check For"
        XrTableCell15.Weight = 0.31288744608914R
        ' 
        ' XrTableCell9
        ' 
        XrTableCell9.Name = "XrTableCell9"
        XrTableCell9.Text = "Comments"
        XrTableCell9.Weight = 0.41804019404822595R
        ' 
        ' XrLabel1
        ' 
        XrLabel1.BorderWidth = 0F
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 12F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(6.693027F, 49.44091F)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel1.SizeF = New System.Drawing.SizeF(741.3386F, 22.2126F)
        XrLabel1.StylePriority.UseBorderWidth = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.StylePriority.UseTextAlignment = False
        XrLabel1.Text = "INSPECTION FORM"
        XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrSubreport1
        ' 
        XrSubreport1.CanShrink = True
        XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        XrSubreport1.LockedInUserDesigner = True
        XrSubreport1.Name = "XrSubreport1"
        XrSubreport1.ReportSource = New rptReportsHeader()
        XrSubreport1.SizeF = New System.Drawing.SizeF(748.0315F, 37.63944F)
        ' 
        ' PageFooter
        ' 
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblReportFooter, XrPageInfo1})
        PageFooter.HeightF = 23.00003F
        PageFooter.Name = "PageFooter"
        ' 
        ' lblReportFooter
        ' 
        lblReportFooter.AutoWidth = True
        lblReportFooter.Font = New DevExpress.Drawing.DXFont("Verdana", 9F)
        lblReportFooter.LocationFloat = New DevExpress.Utils.PointFloat(160.4167F, 0F)
        lblReportFooter.Name = "lblReportFooter"
        lblReportFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblReportFooter.SizeF = New System.Drawing.SizeF(414.5831F, 23F)
        lblReportFooter.StylePriority.UseFont = False
        lblReportFooter.StylePriority.UseTextAlignment = False
        lblReportFooter.Text = "Braletix - Copyright velraLor Pty Ltd"
        lblReportFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrPageInfo1
        ' 
        XrPageInfo1.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        XrPageInfo1.BorderWidth = 0F
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Verdana", 9F)
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(592.2968F, 1.968511F)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrPageInfo1.SizeF = New System.Drawing.SizeF(155.7346F, 21.03152F)
        XrPageInfo1.StylePriority.UseBorderWidth = False
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrPageInfo1.TextFormatString = "Page {0} of {1}"
        ' 
        ' LeReports1
        ' 
        LeReports1.DataSetName = "LeReports"
        LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' ReportFooter
        ' 
        ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lblPreviousReading, XrLabel14, XrLabel11, XrLabel12, XrLabel9, XrLabel10, XrLabel5, XrLabel7, XrLabel6, lblNotes, XrLabel3, lblMeter})
        ReportFooter.HeightF = 165.2555F
        ReportFooter.Name = "ReportFooter"
        ' 
        ' lblPreviousReading
        ' 
        lblPreviousReading.BorderWidth = 0F
        lblPreviousReading.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblPreviousReading.LocationFloat = New DevExpress.Utils.PointFloat(143.0907F, 10.35057F)
        lblPreviousReading.Name = "lblPreviousReading"
        lblPreviousReading.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblPreviousReading.SizeF = New System.Drawing.SizeF(604.9406F, 22.2126F)
        lblPreviousReading.StylePriority.UseBorderWidth = False
        lblPreviousReading.StylePriority.UseFont = False
        lblPreviousReading.StylePriority.UseTextAlignment = False
        lblPreviousReading.Text = "Job Declined Report"
        lblPreviousReading.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel14
        ' 
        XrLabel14.BorderWidth = 0F
        XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(6.692961F, 10.35059F)
        XrLabel14.Name = "XrLabel14"
        XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel14.SizeF = New System.Drawing.SizeF(136.3977F, 22.21261F)
        XrLabel14.StylePriority.UseBorderWidth = False
        XrLabel14.StylePriority.UseFont = False
        XrLabel14.StylePriority.UseTextAlignment = False
        XrLabel14.Text = "Previous Reading:"
        XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel11
        ' 
        XrLabel11.BorderWidth = 0F
        XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(433.3598F, 112.8174F)
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel11.SizeF = New System.Drawing.SizeF(51.46173F, 22.2126F)
        XrLabel11.StylePriority.UseBorderWidth = False
        XrLabel11.StylePriority.UseFont = False
        XrLabel11.StylePriority.UseTextAlignment = False
        XrLabel11.Text = "Date:"
        XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel12
        ' 
        XrLabel12.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dash
        XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrLabel12.BorderWidth = 1F
        XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(484.8213F, 112.8174F)
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel12.SizeF = New System.Drawing.SizeF(138.8334F, 22.2126F)
        XrLabel12.StylePriority.UseBorderDashStyle = False
        XrLabel12.StylePriority.UseBorders = False
        XrLabel12.StylePriority.UseBorderWidth = False
        XrLabel12.StylePriority.UseFont = False
        XrLabel12.StylePriority.UseTextAlignment = False
        XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel9
        ' 
        XrLabel9.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dash
        XrLabel9.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrLabel9.BorderWidth = 1F
        XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(116.6483F, 143.0429F)
        XrLabel9.Name = "XrLabel9"
        XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel9.SizeF = New System.Drawing.SizeF(194.1218F, 22.21262F)
        XrLabel9.StylePriority.UseBorderDashStyle = False
        XrLabel9.StylePriority.UseBorders = False
        XrLabel9.StylePriority.UseBorderWidth = False
        XrLabel9.StylePriority.UseFont = False
        XrLabel9.StylePriority.UseTextAlignment = False
        XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel10
        ' 
        XrLabel10.BorderWidth = 0F
        XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(6.693008F, 143.0429F)
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel10.SizeF = New System.Drawing.SizeF(109.9554F, 22.21262F)
        XrLabel10.StylePriority.UseBorderWidth = False
        XrLabel10.StylePriority.UseFont = False
        XrLabel10.StylePriority.UseTextAlignment = False
        XrLabel10.Text = "Print Name:"
        XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel5
        ' 
        XrLabel5.BorderWidth = 0F
        XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(6.692984F, 112.8174F)
        XrLabel5.Name = "XrLabel5"
        XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel5.SizeF = New System.Drawing.SizeF(109.9554F, 22.2126F)
        XrLabel5.StylePriority.UseBorderWidth = False
        XrLabel5.StylePriority.UseFont = False
        XrLabel5.StylePriority.UseTextAlignment = False
        XrLabel5.Text = "Completed by:"
        XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel7
        ' 
        XrLabel7.BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Dash
        XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrLabel7.BorderWidth = 1F
        XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(116.6483F, 112.8174F)
        XrLabel7.Name = "XrLabel7"
        XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel7.SizeF = New System.Drawing.SizeF(194.1218F, 22.2126F)
        XrLabel7.StylePriority.UseBorderDashStyle = False
        XrLabel7.StylePriority.UseBorders = False
        XrLabel7.StylePriority.UseBorderWidth = False
        XrLabel7.StylePriority.UseFont = False
        XrLabel7.StylePriority.UseTextAlignment = False
        XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel6
        ' 
        XrLabel6.BorderWidth = 0F
        XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(6.692984F, 54.77583F)
        XrLabel6.Name = "XrLabel6"
        XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel6.SizeF = New System.Drawing.SizeF(61.87843F, 22.21261F)
        XrLabel6.StylePriority.UseBorderWidth = False
        XrLabel6.StylePriority.UseFont = False
        XrLabel6.StylePriority.UseTextAlignment = False
        XrLabel6.Text = "Notes:"
        XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblNotes
        ' 
        lblNotes.BorderWidth = 0F
        lblNotes.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblNotes.LocationFloat = New DevExpress.Utils.PointFloat(68.57142F, 54.77587F)
        lblNotes.Name = "lblNotes"
        lblNotes.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblNotes.SizeF = New System.Drawing.SizeF(679.4598F, 22.21259F)
        lblNotes.StylePriority.UseBorderWidth = False
        lblNotes.StylePriority.UseFont = False
        lblNotes.StylePriority.UseTextAlignment = False
        lblNotes.Text = "Job Declined Report"
        lblNotes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' XrLabel3
        ' 
        XrLabel3.BorderWidth = 0F
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 10F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(6.692961F, 32.56321F)
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel3.SizeF = New System.Drawing.SizeF(61.87846F, 22.2126F)
        XrLabel3.StylePriority.UseBorderWidth = False
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.StylePriority.UseTextAlignment = False
        XrLabel3.Text = "Meter:"
        XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lblMeter
        ' 
        lblMeter.BorderWidth = 0F
        lblMeter.Font = New DevExpress.Drawing.DXFont("Arial", 10F)
        lblMeter.LocationFloat = New DevExpress.Utils.PointFloat(68.57146F, 32.56321F)
        lblMeter.Name = "lblMeter"
        lblMeter.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        lblMeter.SizeF = New System.Drawing.SizeF(679.4598F, 22.21259F)
        lblMeter.StylePriority.UseBorderWidth = False
        lblMeter.StylePriority.UseFont = False
        lblMeter.StylePriority.UseTextAlignment = False
        lblMeter.Text = "Job Declined Report"
        lblMeter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' rptMachineInspection
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, TopMargin, BottomMargin, ReportHeader, PageFooter, ReportFooter})
        ComponentStorage.AddRange(New System.ComponentModel.IComponent() {LeReports1})
        DataMember = "OffhireInspection"
        DataSource = LeReports1
        Margins = New DevExpress.Drawing.DXMargins(39.37008F, 39.37008F, 19.68504F, 19.68504F)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Version = "24.1"
        CType(XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LeReports1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblReportFooter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LeReports1 As Braletix.Library.LeReports
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblFleetNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCustomer As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSerial As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMachineName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblJobNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNotes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMeter As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPreviousReading As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
End Class
