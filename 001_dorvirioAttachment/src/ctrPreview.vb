' Previews one file inside a user control, choosing a viewer by the file's extension. LoadFile
' first hides every viewer, then shows exactly one: PDFs and images load directly, and unknown
' types get a text message. Text, Word and Excel files are first converted to a temporary PDF,
' read into memory and then deleted. Any exception during loading ends in an error message box.
Imports System.IO
Imports DevExpress.Pdf
Imports DevExpress.XtraEditors
Public Class ctrPreview

    ''' <summary>
    ''' Clears the preview by hiding every viewer and disposing the current image.
    ''' </summary>
    Public Sub reset()
        Me.HideAll()
    End Sub
    Public Sub LoadFile(ByVal filePath As String)


        ' Returns before HideAll, so a missing file leaves the previous preview on screen.
        If String.IsNullOrEmpty(filePath) OrElse Not File.Exists(filePath) Then
            XtraMessageBox.Show("File not found", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Lowercasing the extension lets ".PDF" match the ".pdf" case.
        Dim ext As String = Path.GetExtension(filePath).ToLower()

        Try
            HideAll()
            ' Closes any open document before another one is loaded.
            PdfViewer1.CloseDocument()

            PdfViewer1.NavigationPaneVisibility = DevExpress.XtraPdfViewer.PdfNavigationPaneVisibility.Hidden
            PdfViewer1.NavigationPanePageVisibility = DevExpress.XtraPdfViewer.PdfNavigationPanePageVisibility.[Default]
            Select Case ext
                Case ".pdf"
                    ShowPdf(filePath)
                Case ".jpg", ".jpeg", ".png", ".bmp", ".gif"
                    showImage(filePath)
                Case ".txt", ".csv", ".log", ".sql"
                    ShowTextAsPdf(filePath)
                Case ".doc", ".docx", ".rtf"
                    ShowWordAsPdf(filePath)
                Case ".xls", ".xlsx"
                    ShowExcelAsPdf(filePath)
                Case Else
                    ShowUnsupported(filePath)
            End Select
        Catch ex As Exception
            ' Viewers were already hidden, so after a failure the control can show nothing.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Runs after the Try block, so it is set even when loading fails.
        PdfViewer1.CursorMode = DevExpress.XtraPdfViewer.PdfCursorMode.HandTool
    End Sub

    Private Sub ShowWordAsPdf(ByVal path As String)
        ' A GUID name keeps separate previews from writing to the same temporary file.
        Dim tempPdf As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString() & ".pdf")

        RichEditControl1.LoadDocument(path)
        RichEditControl1.ExportToPdf(tempPdf)
        PdfViewer1.Dock = DockStyle.Fill
        PdfViewer1.Visible = True

        ' Loading a memory copy means the viewer does not hold the temporary file, so it can be
        ' deleted at once.
        PdfViewer1.LoadDocument(New MemoryStream(File.ReadAllBytes(tempPdf)))
        File.Delete(tempPdf)

    End Sub

    Private Sub ShowExcelAsPdf(ByVal path As String)
        Dim tempPdf As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString() & ".pdf")

        SpreadsheetControl1.LoadDocument(path)
        SpreadsheetControl1.ExportToPdf(tempPdf)

        PdfViewer1.Dock = DockStyle.Fill
        PdfViewer1.Visible = True
        PdfViewer1.LoadDocument(New MemoryStream(File.ReadAllBytes(tempPdf)))
        File.Delete(tempPdf)

    End Sub

    Private Sub ShowPdf(ByVal path As String)


        PdfViewer1.Dock = DockStyle.Fill
        PdfViewer1.Visible = True
        ' A real PDF is loaded straight from its path, with no temporary copy.
        PdfViewer1.LoadDocument(path)

    End Sub


    Private Sub PictureEdit1_MouseEnter(sender As Object, e As EventArgs) Handles PictureEdit1.MouseEnter
        ' Giving the picture editor focus on hover lets the mouse wheel reach it for zooming.
        PictureEdit1.Focus()
    End Sub

    Private Sub showImage(path As String)
        ' The old image is detached before it is disposed, so the control never draws a disposed
        ' image.
        Dim oldImage = PictureEdit1.Image
        PictureEdit1.Image = Nothing
        oldImage?.Dispose()
        PictureEdit1.Visible = True
        PictureEdit1.Dock = DockStyle.Fill
        PictureEdit1.Properties.PictureInterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        ' Decoding from an in-memory copy leaves the file unlocked; the stream stays open because
        ' Image.FromStream needs it for as long as the image exists.
        Dim imgBytes As Byte() = File.ReadAllBytes(path)
        Dim ms As New MemoryStream(imgBytes)
        PictureEdit1.Image = Image.FromStream(ms)


        PictureEdit1.Properties.AllowZoom = DevExpress.Utils.DefaultBoolean.True
        PictureEdit1.Properties.AllowScrollOnMouseWheel = DevExpress.Utils.DefaultBoolean.True
        PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        PictureEdit1.Properties.ZoomingOperationMode = DevExpress.XtraEditors.Repository.ZoomingOperationMode.MouseWheel
    End Sub

    Private Sub ShowTextAsPdf(ByVal path As String)
        Dim tempPdf As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString() & ".pdf")
        Dim lines() As String = System.IO.File.ReadAllLines(path)

        Using processor As New DevExpress.Pdf.PdfDocumentProcessor()

            ' Create a new empty PDF document.
            processor.CreateEmptyDocument()
            ' Define a page size.
            Dim pageSize As New PdfRectangle(0, 0, 595, 842)
            Dim yPos As Single = 20

            Dim textFont As New Font("Consolas", 10)

            ' Add a new page to the document.
            Dim page As PdfPage = processor.AddNewPage(pageSize)

            ' Obtain the PDF graphics context to draw on the page.
            Dim gfx As PdfGraphics = processor.CreateGraphics()

            ' Only one page is produced, so lines past the bottom margin are dropped; for example,
            ' with y starting at 20 and a step of 14, lines are drawn at 20 through 818 (58 lines)
            ' and the 59th, at 832, exceeds 822 and ends the loop.
            Dim maxY As Single = CSng(pageSize.Height - 20)
            ' Draw text on the page.

            For Each line As String In lines

                If yPos > maxY Then Exit For
                gfx.DrawString(line, textFont, Brushes.Black, New PointF(20, yPos))
                yPos += 14  ' line spacing

            Next

            ' Save graphics modifications to the page.
            gfx.AddToPageForeground(page)

            ' Save the document to a file.
            processor.SaveDocument(tempPdf)
            gfx.Dispose()
            textFont.Dispose()
        End Using

        PdfViewer1.Dock = DockStyle.Fill
        PdfViewer1.Visible = True

        PdfViewer1.LoadDocument(New MemoryStream(File.ReadAllBytes(tempPdf)))
        File.Delete(tempPdf)
    End Sub

    Private Sub ShowUnsupported(ByVal path As String)
        MemoEdit1.Dock = DockStyle.Fill
        MemoEdit1.Visible = True

        ' Shows the path so the user can see which file could not be previewed.
        MemoEdit1.Text = "Preview not supported for:" & Environment.NewLine & path
    End Sub

    ''' <summary>
    ''' Called before each preview so that only the viewer chosen next becomes visible.
    ''' </summary>
    Private Sub HideAll()
        PictureEdit1.Image?.Dispose()
        PdfViewer1.Visible = False
        MemoEdit1.Visible = False
        RichEditControl1.Visible = False
        PictureEdit1.Visible = False
    End Sub

End Class
