<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptAssetQRCode_Public
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Report Designer
    ' It can be modified using the Report Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim QrCodeGenerator4 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Dim QrCodeGenerator5 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Dim QrCodeGenerator6 As DevExpress.XtraPrinting.BarCode.QRCodeGenerator = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblHeader = New DevExpress.XtraReports.UI.XRLabel()
        Me.picLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.lblRego = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode2 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.XrBarCode1 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.lblAssetID3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAssetID2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrBarCode3 = New DevExpress.XtraReports.UI.XRBarCode()
        Me.lblAssetID1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.picBackGround = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.LeReports1 = New Braletix.Library.LeReports()
        CType(Me.LeReports1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHeader, Me.picLogo, Me.lblRego, Me.XrBarCode2, Me.XrBarCode1, Me.lblAssetID3, Me.lblAssetID2, Me.XrBarCode3, Me.lblAssetID1, Me.picBackGround})
        Me.Detail.HeightF = 660.4359!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblHeader
        '
        Me.lblHeader.Font = New DevExpress.Drawing.DXFont("Tahoma", 20.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblHeader.LocationFloat = New DevExpress.Utils.PointFloat(10.0!, 0.0!)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblHeader.SizeF = New System.Drawing.SizeF(738.422!, 34.039!)
        Me.lblHeader.StylePriority.UseFont = False
        Me.lblHeader.StylePriority.UseTextAlignment = False
        Me.lblHeader.Text = "Public"
        Me.lblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'picLogo
        '
        Me.picLogo.ImageAlignment = DevExpress.XtraPrinting.ImageAlignment.MiddleCenter
        Me.picLogo.LocationFloat = New DevExpress.Utils.PointFloat(48.29152!, 58.00001!)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.SizeF = New System.Drawing.SizeF(401.0001!, 125.0!)
        Me.picLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'lblRego
        '
        Me.lblRego.CanGrow = False
        Me.lblRego.Font = New DevExpress.Drawing.DXFont("Verdana", 14.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblRego.LocationFloat = New DevExpress.Utils.PointFloat(331.25!, 594.7278!)
        Me.lblRego.Name = "lblRego"
        Me.lblRego.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblRego.SizeF = New System.Drawing.SizeF(118.0416!, 30.19873!)
        Me.lblRego.StylePriority.UseFont = False
        Me.lblRego.StylePriority.UseTextAlignment = False
        Me.lblRego.Text = "lblRego1"
        Me.lblRego.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblRego.WordWrap = False
        '
        'XrBarCode2
        '
        Me.XrBarCode2.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode2.AutoModule = True
        Me.XrBarCode2.LocationFloat = New DevExpress.Utils.PointFloat(545.1651!, 58.00001!)
        Me.XrBarCode2.Name = "XrBarCode2"
        Me.XrBarCode2.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode2.ShowText = False
        Me.XrBarCode2.SizeF = New System.Drawing.SizeF(155.6599!, 145.25!)
        Me.XrBarCode2.StylePriority.UseTextAlignment = False
        QrCodeGenerator4.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator4.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.Q
        Me.XrBarCode2.Symbology = QrCodeGenerator4
        Me.XrBarCode2.Text = "BR#1234"
        Me.XrBarCode2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrBarCode1
        '
        Me.XrBarCode1.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode1.AutoModule = True
        Me.XrBarCode1.LocationFloat = New DevExpress.Utils.PointFloat(128.9218!, 203.25!)
        Me.XrBarCode1.Name = "XrBarCode1"
        Me.XrBarCode1.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode1.ShowText = False
        Me.XrBarCode1.SizeF = New System.Drawing.SizeF(234.245!, 211.4261!)
        Me.XrBarCode1.StylePriority.UseTextAlignment = False
        QrCodeGenerator5.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator5.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.Q
        Me.XrBarCode1.Symbology = QrCodeGenerator5
        Me.XrBarCode1.Text = "BR#1234"
        Me.XrBarCode1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblAssetID3
        '
        Me.lblAssetID3.CanGrow = False
        Me.lblAssetID3.Font = New DevExpress.Drawing.DXFont("Tahoma", 15.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAssetID3.LocationFloat = New DevExpress.Utils.PointFloat(545.1651!, 418.5591!)
        Me.lblAssetID3.Name = "lblAssetID3"
        Me.lblAssetID3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID3.SizeF = New System.Drawing.SizeF(157.7449!, 32.61542!)
        Me.lblAssetID3.StylePriority.UseFont = False
        Me.lblAssetID3.StylePriority.UseTextAlignment = False
        Me.lblAssetID3.Text = "[Asset ID3]"
        Me.lblAssetID3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAssetID3.WordWrap = False
        '
        'lblAssetID2
        '
        Me.lblAssetID2.CanGrow = False
        Me.lblAssetID2.Font = New DevExpress.Drawing.DXFont("Tahoma", 15.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lblAssetID2.LocationFloat = New DevExpress.Utils.PointFloat(545.165!, 203.25!)
        Me.lblAssetID2.Name = "lblAssetID2"
        Me.lblAssetID2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID2.SizeF = New System.Drawing.SizeF(155.66!, 32.61536!)
        Me.lblAssetID2.StylePriority.UseFont = False
        Me.lblAssetID2.StylePriority.UseTextAlignment = False
        Me.lblAssetID2.Text = "[Asset ID2]"
        Me.lblAssetID2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAssetID2.WordWrap = False
        '
        'XrBarCode3
        '
        Me.XrBarCode3.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrBarCode3.AutoModule = True
        Me.XrBarCode3.LocationFloat = New DevExpress.Utils.PointFloat(545.1651!, 275.3091!)
        Me.XrBarCode3.Name = "XrBarCode3"
        Me.XrBarCode3.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
        Me.XrBarCode3.ShowText = False
        Me.XrBarCode3.SizeF = New System.Drawing.SizeF(157.7449!, 143.25!)
        Me.XrBarCode3.StylePriority.UseTextAlignment = False
        QrCodeGenerator6.CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        QrCodeGenerator6.ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.Q
        Me.XrBarCode3.Symbology = QrCodeGenerator6
        Me.XrBarCode3.Text = "BR#1234111"
        Me.XrBarCode3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblAssetID1
        '
        Me.lblAssetID1.CanGrow = False
        Me.lblAssetID1.Font = New DevExpress.Drawing.DXFont("Verdana", 14.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblAssetID1.LocationFloat = New DevExpress.Utils.PointFloat(89.25806!, 594.7278!)
        Me.lblAssetID1.Name = "lblAssetID1"
        Me.lblAssetID1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAssetID1.SizeF = New System.Drawing.SizeF(222.7913!, 30.19873!)
        Me.lblAssetID1.StylePriority.UseFont = False
        Me.lblAssetID1.StylePriority.UseTextAlignment = False
        Me.lblAssetID1.Text = "[Asset ID2]"
        Me.lblAssetID1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblAssetID1.WordWrap = False
        '
        'picBackGround
        '
        Me.picBackGround.ImageSource = New DevExpress.XtraPrinting.Drawing.ImageSource(My.Resources.Resources.QR_TEMPLATE, True)
        Me.picBackGround.LocationFloat = New DevExpress.Utils.PointFloat(48.29152!, 58.00001!)
        Me.picBackGround.Name = "picBackGround"
        Me.picBackGround.SizeF = New System.Drawing.SizeF(401.0001!, 580.4681!)
        Me.picBackGround.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 34.0!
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
        'rptAssetQRCode_Public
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
    Friend WithEvents LeReports1 As Global.Braletix.Library.LeReports
    Friend WithEvents lblAssetID3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAssetID2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode3 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode2 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents lblAssetID1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode1 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents lblHeader As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents picBackGround As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblRego As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents picLogo As DevExpress.XtraReports.UI.XRPictureBox
End Class
