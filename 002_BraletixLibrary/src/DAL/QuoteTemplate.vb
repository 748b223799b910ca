' Turns a stored quote template into a PDF. The template bytes are read from the database and
' written to a temporary file, which is loaded into an off-screen rich-edit control. Company,
' quote and table tags in the document are then replaced with data, and the document is exported.
' translateQuoteTags fetches the quote data through spTagProcessing and hands it to the shared tag
' translator. processStandardQuoteTemplate calls it after the company tags and before the table
' tags, all inside one BeginUpdate/EndUpdate pair.
Namespace DAL
Public Class QuoteTemplate

    ''' <summary>
    ''' The single message is wrapped in a one-item list for the translator.
    ''' processStandardQuoteTemplate passes Nothing for the message and supplies a document instead.
    ''' </summary>
    Shared Sub translateQuoteTags(ByRef message As BookingMessage, ByVal QuoteId As Integer, ByVal mode As String, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim sqlParams(2) As SqlClient.SqlParameter

        sqlParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = QuoteId

        sqlParams(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = mode

        sqlParams(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = GlobalApp.UsUserID

        ' Only the first table of the returned dataset is used.
        Dim dataTable As DataTable = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", sqlParams).Tables(0)
        Dim messages As New List(Of BookingMessage)
        messages.Add(message)
        BookingTagsTranslation.TranslateFromDataTable(dataTable, messages, RTFDocument, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the PDF path on success. It returns an empty string when no template row exists or
    ''' the save dialog is cancelled, and "ERROR:" plus the exception message on failure.
    ''' </summary>
    Public Shared Function processStandardQuoteTemplate(ByVal QuoteId As Long, Optional ByVal AskSavePDF As Boolean = False, Optional ByVal UseTemplateFileNameForPDF As Boolean = False, Optional ByVal LockQuote As Boolean = False) As String

        Try


            Dim DTTemplate As DataTable = ProcessTemplateUtils.getTemplateContent("standard_quote_template_print", QuoteId)

            ' A missing template yields an empty string rather than an error text, so callers must
            ' treat an empty result as nothing produced.
            If DTTemplate.Rows.Count = 0 Then
                Return ""
            Else
                Dim pdfFileName As String = ""
                Dim DRotemplate As DataRow = DTTemplate.Rows(0)

                If (DRotemplate Is Nothing) Then
                    Return "ERROR:Cannot find template"
                End If

                Dim TmplbyteArray() As Byte = DRotemplate("TemplateContent")




                ' Keeps the template's extension on the temporary file, so a template named
                ' "Quote.DOCX" for QuoteId 42 gives a temp name built from "42.docx".
                Dim ExtFileName As String = IO.Path.GetExtension(DRotemplate("TemplateName")).ToLower()

                Dim TempFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(QuoteId & ExtFileName)
                Dim QuoteNumber As String = QuoteExtended.getQuoteNumber(QuoteId)
                If AskSavePDF Then


                    Dim sfd As New SaveFileDialog()
                    sfd.DefaultExt = "pdf"
                    sfd.Filter = "PDF|*.pdf"
                    sfd.FileName = IO.Path.GetFileNameWithoutExtension(DRotemplate("TemplateName"))
                    If (sfd.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        pdfFileName = sfd.FileName
                    Else
                        Return ""
                    End If
                Else
                    If UseTemplateFileNameForPDF Then

                        Dim FileNameFromTemplate As String = IO.Path.GetFileNameWithoutExtension(DRotemplate("TemplateName").ToString())
                        FileNameFromTemplate = Utils.MakeSureFileNameIsValid(QuoteNumber, "")
                        ' A quote number Q produces "Quote No. Q.pdf".
                        pdfFileName = String.Format("Quote No. {0}.pdf", FileNameFromTemplate)

                    Else
                        ' QuoteId 42 produces "42.pdf".
                        pdfFileName = String.Format("{0}.pdf", QuoteId)
                    End If
                    ' The name is resolved against the temporary folder, and any file still at the
                    ' resulting path is deleted before export.
                    pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
                    If IO.File.Exists(pdfFileName) Then
                        IO.File.Delete(pdfFileName)
                    End If
                End If

                Dim myControl As DevExpress.XtraRichEdit.RichEditControl = Nothing
                Try


                    ' FileMode.Create overwrites a temp file left from an earlier run for the same
                    ' quote.
                    Using fs As New IO.FileStream(TempFileName, IO.FileMode.Create, IO.FileAccess.Write)
                        fs.Write(TmplbyteArray, 0, TmplbyteArray.Length)
                    End Using

                    myControl = New DevExpress.XtraRichEdit.RichEditControl

                    ' All tag replacements happen between BeginUpdate and EndUpdate, so the
                    ' control is not refreshed after each change.
                    myControl.BeginUpdate()

                    myControl.LoadDocument(TempFileName)

                    BookingTagsTranslation.translateCompanyTags(Nothing, myControl.Document)

                    QuoteTemplate.translateQuoteTags(Nothing, QuoteId, "Translate_Quote", myControl.Document)
                    BookingTagsTranslation.translateTableTags("QUOTE_TABLES", QuoteId, myControl.Document, "")

                    myControl.EndUpdate()

                    ' ensure file is gone
                    If System.IO.File.Exists(TempFileName) Then
                        ' The loaded document no longer needs the file on disk. The Finally block
                        ' repeats this deletion for failure paths.
                        System.IO.File.Delete(TempFileName)
                    End If

                    Dim exOptions As New DevExpress.XtraPrinting.PdfExportOptions()
                    exOptions.Compressed = True
                    exOptions.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.High
                    exOptions.ConvertImagesToJpeg = False

                    ' Locking applies only when the quote has a non-empty number. That number
                    ' becomes the permissions password, which blocks copying and permission
                    ' changes without preventing the PDF from opening.
                    If LockQuote Then
                        If QuoteNumber.Length > 0 Then
                            With exOptions.PasswordSecurityOptions.PermissionsOptions
                                .EnableCopying = False
                                .ChangingPermissions = DevExpress.XtraPrinting.ChangingPermissions.None
                            End With
                            exOptions.PasswordSecurityOptions.PermissionsPassword = QuoteNumber
                        End If
                    End If

                    myControl.ExportToPdf(pdfFileName, exOptions)

                    Return pdfFileName

                Catch ex As Exception
                    Return "ERROR:" & ex.Message
                Finally
                    ' Runs on success and failure alike, releasing the control and removing the
                    ' temporary file.
                    If myControl IsNot Nothing Then myControl.Dispose()
                    If System.IO.File.Exists(TempFileName) Then System.IO.File.Delete(TempFileName)
                End Try
            End If
        Catch ex As Exception
            ' Catches failures before the inner Try, such as the template lookup, quote number
            ' lookup or save dialog.
            Return "ERROR:" & ex.Message
        End Try
    End Function


End Class
End Namespace
