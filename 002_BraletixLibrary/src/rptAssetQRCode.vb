' Report that fills each detail band from the current row's assetid, copying the same text into
' three labels and three barcode controls beneath a fixed header.
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Public Class rptAssetQRCode
    Public Sub New()
        InitializeComponent()
        Me.lblHeader.Text = "Internal"
    End Sub
    Private Sub Detail_BeforePrint(sender As Object, e As CancelEventArgs) Handles Detail.BeforePrint
        ' When no row is current, the controls are left unchanged and keep their earlier text.
        Dim rowView As DataRowView = Me.GetCurrentRow()
        If rowView IsNot Nothing Then
            Try
                Dim securityTag As String = rowView("assetid").ToString()
                Me.lblAssetID1.Text = securityTag
                Me.lblAssetID2.Text = securityTag
                Me.lblAssetID3.Text = securityTag
                Me.XrBarCode1.Text = securityTag
                Me.XrBarCode2.Text = securityTag
                Me.XrBarCode3.Text = securityTag
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
