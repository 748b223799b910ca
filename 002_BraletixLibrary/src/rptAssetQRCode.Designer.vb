<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptAssetQRCode
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Requise par le concepteur
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur
    'Peut être modifiée à l'aide du Concepteur
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur
    'Peut être modifiée à l'aide du Concepteur
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim QrCodeGenerator2 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Dim QrCodeGenerator3 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Dim QrCodeGenerator4 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblHeader = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAssetID3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAssetID2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode3 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode2 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.lblAssetID1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode1 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.LeReports1 = New Braletix.Library.LeReports()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHeader, Me.lblAssetID3, Me.lblAssetID2, Me.XrBarCode3, Me.XrBarCode2, Me.lblAssetID1, Me.XrBarCode1})
        Me.Detail.HeightF = 1110.0!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblHeader
        '
        Me.lblHeader.Font = New DevExpress.Drawing.DXFont("Tahoma", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(17.04164!, 0.0!)
        Me.lblHeader.Multiline = True
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblHeader.SizeF = New System.Drawing.SizeF(733.9583!, 34.039!)
        Me.lblHeader.StylePriority.UseFont = False
        Me.lblHeader.StylePriority.UseTextAlignment = False
        Me.lblHeader.Text = "Internal"
        Me.lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblAssetID3
        '
        Me.lblAssetID3.CanGrow = False
        Me.lblAssetID3.Font = New DevExpress.Drawing.DXFont("Tahoma", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAssetID3.LocationFloat = New DevExpress.Utils.PointFloat(420.7917!, 683.5!)
        Me.lblAssetID3.Multiline = True
        Me.lblAssetID3.Name = "lblAssetID3"
        Me.lblAssetID3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID3.SizeF = New System.Drawing.SizeF(330.2083!, 32.61536!)
        Me.lblAssetID3.StylePriority.UseFont = False
        Me.lblAssetID3.StylePriority.UseTextAlignment = False
        Me.lblAssetID3.Text = "[asset id3]"
        Me.lblAssetID3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblAssetID2
        '
        Me.lblAssetID2.CanGrow = False
        Me.lblAssetID2.Font = New DevExpress.Drawing.DXFont("Tahoma", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAssetID2.LocationFloat = New DevExpress.Utils.PointFloat(17.04166!, 683.5!)
        Me.lblAssetID2.Multiline = True
        Me.lblAssetID2.Name = "lblAssetID2"
        Me.lblAssetID2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID2.SizeF = New System.Drawing.SizeF(341.6666!, 32.61536!)
        Me.lblAssetID2.StylePriority.UseFont = False
        Me.lblAssetID2.StylePriority.UseTextAlignment = False
        Me.lblAssetID2.Text = "[asset id2]"
        Me.lblAssetID2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrBarCode3
        '
        Me.XrBarCode3.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode3.AutoModule = True
        Me.XrBarCode3.LocationFloat = New DevExpress.Utils.PointFloat(420.7917!, 720.1154!)
        Me.XrBarCode3.Name = "XrBarCode3"
        Me.XrBarCode3.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode3.ShowText = False
        Me.XrBarCode3.SizeF = New System.Drawing.SizeF(331.245!, 357.2916!)
        Me.XrBarCode3.StylePriority.UseTextAlignment = False
        QrCodeGenerator2.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator2.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H
        Me.XrBarCode3.Symbology = QrCodeGenerator2
        Me.XrBarCode3.Text = "BR#1234"
        Me.XrBarCode3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrBarCode2
        '
        Me.XrBarCode2.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode2.AutoModule = True
        Me.XrBarCode2.LocationFloat = New DevExpress.Utils.PointFloat(16.0!, 720.1154!)
        Me.XrBarCode2.Name = "XrBarCode2"
        Me.XrBarCode2.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode2.ShowText = False
        Me.XrBarCode2.SizeF = New System.Drawing.SizeF(342.7083!, 357.2916!)
        Me.XrBarCode2.StylePriority.UseTextAlignment = False
        QrCodeGenerator3.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator3.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H
        Me.XrBarCode2.Symbology = QrCodeGenerator3
        Me.XrBarCode2.Text = "BR#1234"
        Me.XrBarCode2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblAssetID1
        '
        Me.lblAssetID1.CanGrow = False
        Me.lblAssetID1.Font = New DevExpress.Drawing.DXFont("Tahoma", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAssetID1.LocationFloat = New DevExpress.Utils.PointFloat(17.04166!, 65.039!)
        Me.lblAssetID1.Multiline = True
        Me.lblAssetID1.Name = "lblAssetID1"
        Me.lblAssetID1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID1.SizeF = New System.Drawing.SizeF(733.9583!, 34.039!)
        Me.lblAssetID1.StylePriority.UseFont = False
        Me.lblAssetID1.StylePriority.UseTextAlignment = False
        Me.lblAssetID1.Text = "lblAssetID1"
        Me.lblAssetID1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrBarCode1
        '
        Me.XrBarCode1.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode1.AutoModule = True
        Me.XrBarCode1.LocationFloat = New DevExpress.Utils.PointFloat(17.04165!, 100.7308!)
        Me.XrBarCode1.Name = "XrBarCode1"
        Me.XrBarCode1.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode1.ShowText = False
        Me.XrBarCode1.SizeF = New System.Drawing.SizeF(734.9951!, 545.5928!)
        Me.XrBarCode1.StylePriority.UseTextAlignment = False
        QrCodeGenerator4.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator4.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H
        Me.XrBarCode1.Symbology = QrCodeGenerator4
        Me.XrBarCode1.Text = "BR#1234"
        Me.XrBarCode1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 34.039!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 25.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrControlStyle1
        '
        Me.XrControlStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.XrControlStyle1.Name = "XrControlStyle1"
        Me.XrControlStyle1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'LeReports1
        '
        Me.LeReports1.DataSetName = "LeReports"
        Me.LeReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'rptAssetQRCode
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.LeReports1})
        Me.DataMember = "AssetQRCode"
        Me.DataSource = Me.LeReports1
        Me.Margins = New DevExpress.Drawing.DXMargins(25.0!, 25.0!, 34.0!, 25.0!)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.ScriptsSource = " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "22.1"
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrControlStyle1 As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents LeReports1 As LeReports
    Friend WithEvents lblAssetID3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAssetID2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode3 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode2 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents lblAssetID1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode1 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
End Class
