''' <summary>
''' Fills a landscape report header, just before printing, with contact details and a logo from the
''' record returned by SelectTopSystemSetting. If that record cannot be loaded or is Nothing,
''' printing goes on with the header cells and picture left as designed. The logo bitmap created
''' here is disposed along with the report.
''' </summary>
Public Class rptReportsHeaderLandscape
    Private m_info As Braletix.Library.DAL.SystemSetting

    Private Sub rptReportsHeaderLandscape_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Try
            ' Any exception or Nothing result ends the handler quietly, so neither cell is filled.
            m_info = Braletix.Library.DAL.SystemSettingsExtended.SelectTopSystemSetting()
            If m_info Is Nothing Then Return
        Catch ex As Exception
            Return
        End Try

        Dim strTemp As String = Library.GlobalApp.ConnLicensee
        If strTemp Is Nothing Then strTemp = ""

        If m_info.Phone IsNot Nothing AndAlso m_info.Phone.Length > 0 Then
            ' The separator is added only when text already precedes it, e.g. an empty licensee
            ' and phone "123" give "Telephone: 123".
            strTemp = strTemp & (IIf(strTemp.Length > 0, ", ", "") & "Telephone: " & m_info.Phone)
        End If

        If m_info.Fax IsNot Nothing AndAlso m_info.Fax.Length > 0 Then
            strTemp = strTemp & (IIf(strTemp.Length > 0, ", ", "") & "Fax: " & m_info.Fax)
        End If

        Dim strMisc As String = ""
        If m_info.Email IsNot Nothing AndAlso m_info.Email.Length > 0 Then
            strMisc = "Email: " & m_info.Email
        End If

        If m_info.URL IsNot Nothing AndAlso m_info.URL.Length > 0 Then
            strMisc = strMisc & (IIf(strMisc.Length > 0, ", ", "") & "URL: " & m_info.URL)
        End If

        XrTableCell1.Text = strTemp
        XrTableCell2.Text = strMisc

        Try
            If m_info.Logo IsNot Nothing Then
                Dim imageBuffer As Byte() = m_info.Logo
                ' Logo bytes must be an image format Bitmap can decode; failures are swallowed,
                ' leaving the picture box unchanged.
                Dim bitMap As New Bitmap(New IO.MemoryStream(imageBuffer))

                ' Set image layout
                XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
                XrPictureBox1.Image = bitMap
                XrPictureBox1.ImageAlignment = DevExpress.XtraPrinting.ImageAlignment.MiddleLeft
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub rptReportsHeaderLandscape_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Releases the bitmap assigned during BeforePrint.
        If XrPictureBox1.Image IsNot Nothing Then XrPictureBox1.Image.Dispose()
    End Sub
End Class
