' Fills a label report with the configured logo and each data row's asset id, rego and barcode
' URL. The constructor converts the logo bytes once into a field, and each detail band reuses that
' image. Errors in both steps are swallowed, so a failure only leaves controls unset.
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Parameters
Imports Braletix.Library.LeReports
Public Class rptAssetQRCode_Public

    ''' <summary>
    ''' Stays Nothing when no logo is set or conversion fails, so the picture then shows nothing.
    ''' </summary>
    Dim _imgLogo As DevExpress.XtraPrinting.Drawing.ImageSource = Nothing

    Public Sub New()
        MyBase.New
        InitializeComponent()
        Try
            If Not GlobalApp.Settings.Logo Is Nothing Then
                Dim img As Image = Utils.ConvertBytes2Image(GlobalApp.Settings.Logo)
                _imgLogo = New DevExpress.XtraPrinting.Drawing.ImageSource(img, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As CancelEventArgs) Handles Detail.BeforePrint
        Dim drv As DataRowView = Me.GetCurrentRow()
        ' With no current row, the band keeps its controls' existing values.
        If drv Is Nothing Then Return

        Try
            Me.picLogo.ImageSource = _imgLogo
        Catch ex As Exception

        End Try

        Try
            ' One value feeds all three labels, and later one feeds all three barcodes, so the
            ' copies always match. A missing column stops the assignments at that point.
            Dim txt As String = drv("assetid").ToString
            Me.lblHeader.Text = "Public"
            Me.lblAssetID1.Text = txt
            Me.lblAssetID2.Text = txt
            Me.lblAssetID3.Text = txt
            Me.lblRego.Text = drv("rego").ToString
            Dim b_code As String = drv("barcode_url").ToString
            Me.XrBarCode1.Text = b_code
            Me.XrBarCode2.Text = b_code
            Me.XrBarCode3.Text = b_code
        Catch ex As Exception

        End Try

    End Sub
End Class
