' Fills a stored crane quote template with data for one quote and exports it as a PDF, returning
' the PDF path, an empty string when there is no template or the save is cancelled, or text
' starting with "ERROR:" on failure. The template bytes are written to a temporary file and loaded
' into a RichEditControl. Company, quote and table tags are then replaced in that document before
' export. The temporary template file is removed on both success and failure.
Imports System.Data.SqlClient
Imports System.IO
Imports Braletix.Library.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports _dorvirio.Attachment
Imports System.Data
Imports DevExpress.XtraRichEdit.API.Native
Imports Braletix.Library.DAL

Namespace DAL
Public Class CraneQuoteTemplate

    ''' <summary>
    ''' Runs spTagProcessing for the quote and mode as the current user, then passes the first
    ''' result table to TranslateFromDataTable with a one-item list holding message, which may be
    ''' Nothing when only the RTF document is being filled.
    ''' </summary>
    Public Shared Sub translateQuoteTags(ByRef message As BookingMessage, QuoteId As Integer, mode As String, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim DBParams(2) As SqlParameter

        DBParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        DBParams(0).Direction = ParameterDirection.Input
        DBParams(0).Value = QuoteId

        DBParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        DBParams(1).Direction = ParameterDirection.Input
        DBParams(1).Value = mode

        DBParams(2) = New SqlParameter("@userId", SqlDbType.Int)
        DBParams(2).Direction = ParameterDirection.Input
        DBParams(2).Value = GlobalApp.UsUserID

        ' Only the first table of the dataset is used; any further tables returned by the
        ' procedure are ignored.
        Dim dt As DataTable = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spTagProcessing", DBParams).Tables(0)
        Dim lst As New List(Of BookingMessage) From {
            message
        }

        BookingTagsTranslation.TranslateFromDataTable(dt, lst, RTFDocument, Nothing)

    End Sub

    ''' <summary>
    ''' Callers must check the result for an empty string or the "ERROR:" prefix before treating it
    ''' as a file path.
    ''' </summary>
    Public Shared Function processCraneQuoteTemplate(QuoteId As Long, Optional AskSavePDF As Boolean = False, Optional UseTemplateFileNameForPDF As Boolean = False, Optional LockQuote As Boolean = False) As String
        Try
            Dim xDT As DataTable = ProcessTemplateUtils.getTemplateContent("crane_quote_template_print", CInt(QuoteId))
            If xDT.Rows.Count = 0 Then
                Return ""
            End If
            Dim FileName As String = ""
            Dim DR As DataRow = xDT.Rows(0)
            ' A row count above zero has already been checked, so this branch only guards a null
            ' first row.
            If DR Is Nothing Then Return "ERROR:Cannot find template"
            Dim content As Byte() = DR.Item("TemplateContent")
            Dim sTokenExt As String = Path.GetExtension(DR.Item("TemplateName")).ToLower
            ' The temporary template name reuses the template's own extension so that LoadDocument
            ' can recognise the format.
            Dim templateTempPath As String = _dorvirio.Attachment.Utils.getFileTempPath(QuoteId.ToString + sTokenExt)

            Dim QuoteNumber As String = ""
            Dim qDS As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select QuoteNumber from CraneQuote where Id=" + QuoteId.ToString, Nothing)
            If qDS.Tables(0).Rows.Count > 0 Then
                QuoteNumber = qDS.Tables(0).Rows(0).Item("QuoteNumber")
            End If

            If AskSavePDF Then
                Dim SS As New SaveFileDialog
                SS.DefaultExt = "pdf"
                SS.Filter = "PDF|*.pdf"
                SS.FileName = Path.GetFileNameWithoutExtension(DR.Item("TemplateName"))
                ' Cancelling the dialog returns an empty string, the same result as having no
                ' template.
                If SS.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FileName = SS.FileName : SS = Nothing
                Else : Return ""
                End If
            Else
                If UseTemplateFileNameForPDF Then
                    Dim PDfFileName As String = Path.GetFileNameWithoutExtension(DR.Item("TemplateName").ToString)
                    ' The name is built from the validated quote number, so a result of Q100 gives
                    ' "Quote No. Q100.pdf". An empty quote number gives "Quote No. .pdf".
                    PDfFileName = Utils.MakeSureFileNameIsValid(QuoteNumber, "")
                    FileName = String.Format("Quote No. {0}.pdf", PDfFileName)
                Else
                    FileName = String.Format("{0}.pdf", QuoteId)
                End If
                FileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder(), FileName, True)
                ' Any file already at the chosen path is deleted so that the export writes a fresh
                ' file.
                If File.Exists(FileName) Then File.Delete(FileName)
            End If
            Dim richEdit As RichEditControl = Nothing
            Try
                Using localFileStream As New IO.FileStream(templateTempPath, IO.FileMode.Create, IO.FileAccess.Write)
                    localFileStream.Write(content, 0, content.Length)
                End Using
                richEdit = New RichEditControl
                ' BeginUpdate and EndUpdate batch all the tag replacements, so the control does
                ' not refresh after each change.
                richEdit.BeginUpdate()
                richEdit.LoadDocument(templateTempPath)

                ' Tags are translated in a fixed order: company tags, then quote tags, then table
                ' tags.
                BookingTagsTranslation.translateCompanyTags(Nothing, richEdit.Document)
                translateQuoteTags(Nothing, QuoteId, "Translate_Crane_Quote", richEdit.Document)
                BookingTagsTranslation.translateTableTags("CRANE_QUOTE_TABLES", QuoteId, richEdit.Document, "")

                richEdit.EndUpdate()
                If File.Exists(templateTempPath) Then File.Delete(templateTempPath)
                Dim pdfExportOptions As New DevExpress.XtraPrinting.PdfExportOptions()
                pdfExportOptions.Compressed = True
                pdfExportOptions.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.High
                pdfExportOptions.ConvertImagesToJpeg = False
                If LockQuote Then
                    ' Permissions are only locked when a quote number exists, because it becomes
                    ' the permissions password. Without one, the PDF is exported with no
                    ' restrictions.
                    If QuoteNumber.Length > 0 Then
                        pdfExportOptions.PasswordSecurityOptions.PermissionsOptions.EnableCopying = False
                        pdfExportOptions.PasswordSecurityOptions.PermissionsOptions.ChangingPermissions = DevExpress.XtraPrinting.ChangingPermissions.None
                        pdfExportOptions.PasswordSecurityOptions.PermissionsPassword = QuoteNumber
                    End If
                End If
                richEdit.ExportToPdf(FileName, pdfExportOptions)

                Return FileName
            Catch ex2 As Exception
                Return "ERROR:" + ex2.Message
            Finally
                ' This cleanup runs whether or not the export succeeded, so the control is
                ' disposed and the temporary template file is removed.
                If richEdit IsNot Nothing Then richEdit.Dispose() : richEdit = Nothing
                If File.Exists(templateTempPath) Then File.Delete(templateTempPath)
            End Try
        Catch ex As Exception
            Return "ERROR:" + ex.Message
        End Try
    End Function

End Class
End Namespace
