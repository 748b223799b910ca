' Fills a stored questionnaire template for one submission and exports it as a PDF. It returns the
' PDF path, "" when there is no template or the save dialog is cancelled, or "ERROR:" with the
' exception message. After company tags are replaced, the document goes through the booking tags
' for the submission's booking. It then goes through the "Questionnaires_Tables" table tags keyed
' by the submission ID, and last through the submission's own values from
' Questionnaires.translate.
Imports System.IO
Imports DevExpress.Office.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports _dorvirio.Attachment

Namespace DAL
    Public Class QuestionnairesTemplate


        Public Shared Function processQuestionnairesTemplate(ByVal SubmissionId As Long, Optional ByVal AskSavePDF As Boolean = False, Optional UseTemplateFileNameForPDF As Boolean = False, Optional LockQuote As Boolean = False) As String
            Try
                Dim TemplateContent As DataTable = ProcessTemplateUtils.getTemplateContent("questionnaires_template_print", SubmissionId)
                If TemplateContent.Rows.Count = 0 Then Return ""
                Dim PDFFileName As String = ""
                Dim row As DataRow = TemplateContent.Rows(0)
                If row Is Nothing Then Return "ERROR:Cannot find template"

                Dim FileData() As Byte = CType(row("TemplateContent"), Byte())
                Dim FileExt As String = Path.GetExtension(CStr(row("TemplateName"))).ToLower
                ' The temporary copy is named after the submission ID plus the template's
                ' extension; submission 42 with a .docx template gives "42.docx" in the temporary
                ' path.
                Dim TempFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(SubmissionId.ToString & FileExt)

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
                    If UseTemplateFileNameForPDF Then
                        Dim iName As String = Path.GetFileNameWithoutExtension((row("TemplateName")).ToString)
                        iName = Utils.MakeSureFileNameIsValid(iName, "")
                        ' Template "Survey.docx" with submission 42 gives "Survey-42.pdf"; without
                        ' the flag the name is "42.pdf". Either name then goes with the temporary
                        ' folder through EnsureFileNameDoesNotExist.
                        PDFFileName = String.Format("{0}-{1}.pdf", iName, SubmissionId)
                    Else
                        PDFFileName = String.Format("{0}.pdf", SubmissionId)
                    End If
                    PDFFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder(), PDFFileName, True)
                    If File.Exists(PDFFileName) Then File.Delete(PDFFileName)
                End If

                Dim rch As DevExpress.XtraRichEdit.RichEditControl = Nothing
                Try
                    'read the file and save as pdf
                    Using fileStream As FileStream = New FileStream(TempFileName, FileMode.Create, FileAccess.Write)
                        fileStream.Write(FileData, 0, FileData.Length)
                    End Using

                    rch = New DevExpress.XtraRichEdit.RichEditControl
                    rch.BeginUpdate()
                    rch.LoadDocument(TempFileName)

                    Dim RTFDocument As Document

                    Dim BookingMessagesTable As List(Of BookingMessage) = Nothing
                    RTFDocument = rch.Document
                    Call BookingTagsTranslation.translateCompanyTags(BookingMessagesTable, RTFDocument)

                    ' The booking ID comes from the first row's BookingId. With no table or no
                    ' rows, booking 0 is used, and a null BookingId makes CInt throw, ending in
                    ' "ERROR:".
                    Dim ds As DataTable = Questionnaires.translate(SubmissionId)
                    Dim BookingId As Integer = 0
                    If Not ds Is Nothing Then
                        If ds.Rows.Count > 0 Then
                            BookingId = CInt(ds.Rows(0).Item("BookingId"))
                        End If
                    End If
                    Dim QuestionnairesId As Long = BookingId
                    Dim ResourceId As Long = 0
                    Dim BookingMessageTable As BookingMessage = Nothing
                    RTFDocument = rch.Document
                    ' The booking ID is passed as the first argument, together with resource 0 and
                    ' no booking message.
                    BookingTagsTranslation.Translate(QuestionnairesId, ResourceId, BookingMessageTable, RTFDocument, False, 0)

                    'process TABLES

                    Dim sTableName As String = "Questionnaires_Tables"
                    Dim iBookingId As Integer = 0
                    RTFDocument = rch.Document
                    ' Table tags are looked up with booking 0 and the submission ID passed as
                    ' text.
                    Call BookingTagsTranslation.translateTableTags(sTableName, iBookingId, RTFDocument, CStr(SubmissionId))

                    BookingMessagesTable = Nothing
                    RTFDocument = rch.Document
                    ' The submission's own columns are applied last, from the same table that
                    ' supplied the booking ID, once booking and table tags are already in place.
                    BookingTagsTranslation.TranslateFromDataTable(ds, BookingMessagesTable, RTFDocument, Nothing)

                    rch.EndUpdate()
                    If File.Exists(TempFileName) Then File.Delete(TempFileName)

                    Dim xportOptions As New PdfExportOptions
                    xportOptions.Compressed = True
                    xportOptions.ImageQuality = PdfJpegImageQuality.High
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



    End Class

End Namespace
