' Fills a stored JSA document template for one booking and exports it as a PDF. It returns the PDF
' path, "" when there is no template or the save dialog is cancelled, or "ERROR:" with the
' exception message. processJSATemplate loads the template into an off-screen RichEditControl and
' calls processJSAResponses to expand the JSA table tags. It then calls processJSASignees to build
' the signature table, before image tags and the general booking tags are translated. Both helpers
' edit the document they receive and discard their own exceptions, so a failure inside them still
' yields a PDF with that part left unfilled.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.Office.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports _dorvirio.Attachment

Namespace DAL
    Public Class JSATemplate
        ''' <summary>
        ''' JSATemplate receives the template's stored name before the dialog, so it is set even
        ''' when the call later returns "" or an error.
        ''' </summary>
        Public Shared Function processJSATemplate(ByVal BookingId As Long, Optional ByVal AskSavePDF As Boolean = False, Optional ByVal UseTemplateFileNameForPDF As Boolean = False, Optional ByRef JSATemplate As String = "") As String
            Try
                Dim TemplateContent As DataTable = ProcessTemplateUtils.getTemplateContent("JSA_template_print", BookingId)
                If TemplateContent.Rows.Count = 0 Then Return ""
                Dim PDFFileName As String = ""
                Dim row As DataRow = TemplateContent.Rows(0)
                If row Is Nothing Then Return "ERROR:Cannot find template"

                Dim FileData() As Byte = CType(row("TemplateContent"), Byte())
                JSATemplate = row("TemplateName").ToString

                Dim FileExt As String = Path.GetExtension(CStr(row("TemplateName"))).ToLower
                Dim TempFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid.ToString & FileExt)

                If AskSavePDF Then
                    Dim FileSaveDialog As New System.Windows.Forms.SaveFileDialog
                    FileSaveDialog.DefaultExt = "pdf"
                    FileSaveDialog.Filter = "PDF|*.pdf"
                    FileSaveDialog.FileName = Path.GetFileNameWithoutExtension(CStr(row("TemplateName")))
                    If FileSaveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        PDFFileName = FileSaveDialog.FileName
                        FileSaveDialog = Nothing
                    Else
                        Return ""
                    End If
                Else
                    ' With UseTemplateFileNameForPDF the template name, minus extension, goes
                    ' through MakeSureFileNameIsValid before ".pdf" is appended; otherwise a name
                    ' from generateUniqueFileName is used.
                    If UseTemplateFileNameForPDF Then
                        Dim iName As String = Path.GetFileNameWithoutExtension((row("TemplateName")).ToString)
                        iName = Utils.MakeSureFileNameIsValid(iName, "")
                        PDFFileName = String.Format("{0}.pdf", iName)
                    Else
                        PDFFileName = String.Format("{0}.pdf", Utils.generateUniqueFileName())
                    End If

                    PDFFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder(), PDFFileName, True)
                    ' Removing any file already at the chosen path lets the export create it anew.
                    If File.Exists(PDFFileName) Then File.Delete(PDFFileName)

                End If

                ' Table 0 supplies the booking values used to fill image tags; an empty table
                ' means the booking ID is unknown or the booking has no JSA.
                Dim DS As DataSet = ProcessTemplateDataFunctions.getPrintJSAUsingTemplate(BookingId)
                If DS Is Nothing Then Return "ERROR:Cannot find the Booking"
                If DS.Tables(0).Rows.Count = 0 Then Return "ERROR:Invalid Booking ID or this Booking has no JSA"

                Dim rch As RichEditControl = Nothing
                Try
                    'read the file and save as pdf
                    Using fileStream As FileStream = New FileStream(TempFileName, FileMode.Create, FileAccess.Write)
                        fileStream.Write(FileData, 0, FileData.Length)
                    End Using

                    rch = New RichEditControl
                    rch.BeginUpdate()
                    rch.LoadDocument(TempFileName)
                    ' Table tags and the signature block are expanded first. Image tags from
                    ' getAllImageTags are then filled from table 0. The general Translate pass for
                    ' the booking runs last, with resource 0 and no booking message.
                    processJSAResponses(BookingId, rch.Document)
                    processJSASignees(BookingId, rch.Document)

                    Dim tags As String() = BookingTagsTranslation.getAllImageTags(BookingId).ToArray
                    BookingTagsTranslation.translateImageTags(tags, DS.Tables(0), rch.Document)
                    BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), rch.Document, False, 0)
                    ' Must follow all edits and precede the export; if an exception skips it, the
                    ' control is still disposed in Finally.
                    rch.EndUpdate()
                    If File.Exists(TempFileName) Then File.Delete(TempFileName)

                    Dim xportOptions As New PdfExportOptions
                    xportOptions.Compressed = True
                    xportOptions.ImageQuality = PdfJpegImageQuality.High
                    ' Images keep their original encoding rather than being converted to JPEG.
                    xportOptions.ConvertImagesToJpeg = False
                    rch.ExportToPdf(PDFFileName, xportOptions)
                    Return PDFFileName
                Catch ee As Exception
                    Return "ERROR:" & ee.Message
                Finally
                    If rch IsNot Nothing Then rch.Dispose()
                    If File.Exists(TempFileName) Then File.Delete(TempFileName)
                End Try


            Catch ex As Exception
                Return "ERROR:" & ex.Message
            End Try

        End Function

        ''' <summary>
        ''' Expands the "JSA_TABLES" table tags for the booking with an empty final argument. Any
        ''' exception is discarded, leaving the document as it was when the failure occurred.
        ''' </summary>
        Public Shared Sub processJSAResponses(ByVal BookingId As Long, ByRef rc As DevExpress.XtraRichEdit.API.Native.Document)
            Try
                BookingTagsTranslation.translateTableTags("JSA_TABLES", BookingId, rc, "")
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Builds a borderless two-column table at the first [JSAADDITIONALSIGNATURES] placeholder,
        ''' one row per signee, with the name on the left and the signature image on the right. It
        ''' then clears every occurrence of the placeholder. If loading the signees throws, the
        ''' outer Catch skips that ReplaceAll, so the placeholder text stays in the document.
        ''' </summary>
        Public Shared Sub processJSASignees(ByVal BookingId As Long, ByRef rc As DevExpress.XtraRichEdit.API.Native.Document)
            Try

                Dim t As DataTable = ProcessTemplateDataFunctions.getJSASignees(BookingId).Tables(0)
                Dim iList() As DocumentRange = DirectCast(rc, SubDocument).FindAll("[JSAADDITIONALSIGNATURES]", SearchOptions.WholeWord)

                If iList.Length > 0 Then
                    If t.Rows.Count > 0 Then
                        Dim iLen As Integer = t.Rows.Count
                        ' There is no heading row: 3 signees give a 3-row table. Column widths of
                        ' 1.5 and 3.0 inches are fixed on the first row only.
                        Dim table As Table = DirectCast(rc, SubDocument).Tables.Create(iList(0).Start, iLen, 2, AutoFitBehaviorType.AutoFitToWindow)
                        Try
                            table.BeginUpdate()
                            table.TableLayout = TableLayoutType.Autofit
                            table.Borders.Bottom.LineStyle = TableBorderLineStyle.None
                            table.Borders.Left.LineStyle = TableBorderLineStyle.None
                            table.Borders.Right.LineStyle = TableBorderLineStyle.None
                            table.Borders.Top.LineStyle = TableBorderLineStyle.None
                            table.Borders.InsideHorizontalBorder.LineStyle = TableBorderLineStyle.None
                            table.Borders.InsideVerticalBorder.LineStyle = TableBorderLineStyle.None

                            Dim iRow As Integer = 0
                            table.Rows.First.Cells.Item(0).PreferredWidthType = WidthType.Fixed
                            table.Rows.First.Cells.Item(0).PreferredWidth = Units.InchesToDocumentsF(1.5)
                            table.Rows.First.Cells.Item(1).PreferredWidthType = WidthType.Fixed
                            table.Rows.First.Cells.Item(1).PreferredWidth = Units.InchesToDocumentsF(3.0)
                            For i As Integer = 0 To t.Rows.Count - 1
                                Dim row As DataRow = t.Rows(i)
                                Dim r As DocumentRange = DirectCast(rc, SubDocument).InsertSingleLineText(table(iRow, 0).Range.Start, CStr(row("signeename")))
                                table.Rows(iRow).Cells(0).VerticalAlignment = TableCellVerticalAlignment.Bottom
                                table.Rows(iRow).Cells(1).VerticalAlignment = TableCellVerticalAlignment.Top
                                Try
                                    Dim image As Image = Nothing
                                    ' The signature is first read as image bytes. If the cast or
                                    ' decoding fails, the same value is read as Base64 text
                                    ' through convertBased642Image, and if that also fails the
                                    ' image cell stays empty.
                                    If Not DBNull.Value.Equals(row("signeesignature")) Then
                                        Try
                                            image = New Bitmap(New MemoryStream(CType(row("signeesignature"), Byte())))
                                        Catch ex As Exception
                                            Try
                                                image = Utils.convertBased642Image(row("signeesignature").ToString)
                                            Catch unused As Exception
                                            End Try
                                        End Try
                                    End If
                                    If Not image Is Nothing Then
                                        ' Each signature is resized to 200 by 100 before
                                        ' insertion; any error here is discarded for that row
                                        ' only, so the signee's name still shows.
                                        Dim newImage As Image = WHS.ResizeImage(image, New Size(200, 100), True)
                                        DirectCast(rc, SubDocument).Images.Insert(table.Cell(iRow, 1).Range.Start, newImage)
                                    End If
                                Catch unused As Exception
                                End Try
                                iRow += 1
                            Next
                        Catch ex As Exception
                        Finally
                            table.EndUpdate()
                        End Try
                    End If
                End If
                DirectCast(rc, SubDocument).ReplaceAll("[JSAADDITIONALSIGNATURES]", String.Empty, SearchOptions.WholeWord)

            Catch ex As Exception
            End Try

        End Sub


    End Class

End Namespace
