' Builds PDF documents from stored word-processing templates for invoices, credits, bookings,
' transport, dockets, quotes, sign-offs and similar records. Each public process method fetches a
' template row by a template key and a record id. It writes the template bytes to a temporary
' file, loads that file into a DevExpress RichEditControl, replaces tags through
' BookingTagsTranslation and related helpers, deletes the temporary copy and exports the result to
' PDF. The returned string is the PDF path on success, an empty string when no template row is
' found or the save dialog is cancelled, and "ERROR:" followed by the exception message on
' failure. The two private tag helpers and the public processTransportImages act on a document
' that a process method has already loaded, between its BeginUpdate and EndUpdate.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.IO
Imports Braletix.Library.Utils
Imports Braletix.Library.BookingMessage
Imports Braletix.Library.BookingExtended
Imports Braletix.Library.Resources
Imports Braletix.Library.webSignedDocument
Imports Braletix.Library.Errors

Namespace DAL
Public Class ProcessTemplateFunctions

	''' <summary>
	''' Renders the subcontractor invoice template for one booking and invoice. Invoice tags from
	''' spTagProcessing are applied first, then booking tags, then SUB_INVOICE_TABLES table tags
	''' keyed by InvoiceId. InvoiceTemplateFile receives the stored template name before the dialog
	''' and the export run, so it is filled even when the call later returns an empty string or an
	''' ERROR result.
	''' </summary>
	Public Shared Function processSubContractorInvoiceTemplate(ByVal InvoiceId As Int64, ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef InvoiceTemplateFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("subcontractor_template_print", BookingId)
			' An empty result ends the call with an empty string rather than an ERROR result, so
			' callers must treat "" as nothing produced.
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			' The template's extension is kept, lowercased, so the temporary copy carries the
			' template's file type when LoadDocument opens it below.
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			' A fresh Guid name gives each call its own temporary copy, so two renders of the same
			' template never write to the same temporary file.
			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)
			InvoiceTemplateFile = dr("TemplateName").ToString

			' With AskSavePDF the user picks the output path, seeded with the template name
			' without its extension; cancelling returns an empty string before any file is
			' written.
			If AskSavePDF Then
				Using sd As New SaveFileDialog
					sd.DefaultExt = "pdf"
					sd.Filter = "PDF|*.pdf"
					sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
					If sd.ShowDialog = DialogResult.OK Then
						pdfFileName = sd.FileName
					Else
						Return ""
					End If
				End Using
			Else
				Dim pdfName As String = ""
				' Without the dialog the name comes from the SubStatementFilename setting. Its
				' tags are translated against the subcontractor invoice data by wrapping the
				' setting in a one-item BookingMessage list and reading the translated Message
				' back from that list.
				Dim dtSettings As DataTable = ProcessTemplateUtils.SystemSettingExt_FileNamesOnly("")
				Dim msg As BookingMessage
				If Not dtSettings Is Nothing Then
					' The setting is used only when a settings row exists and the column is
					' neither DBNull nor empty; otherwise pdfName stays empty and the InvoiceId
					' fallback below applies.
					If (dtSettings.Rows.Count > 0) AndAlso (Not DBNull.Value.Equals(dtSettings(0).Item("SubStatementFilename"))) AndAlso (dtSettings(0).Item("SubStatementFilename").ToString.Length > 0) Then
						pdfName = dtSettings(0).Item("SubStatementFilename").ToString
						msg = New BookingMessage(pdfName, 0)
						Dim list As New List(Of BookingMessage)
						list.Add(msg)

						' Tags translation 
						BookingTagsTranslation.TranslateFromDataTable(BookingExtended.translate_SubContractorInvoice(BookingId, InvoiceId), list, Nothing, Nothing)

						pdfName = list(0).Message
					End If
				End If

				' Example: with no usable setting and InvoiceId 5001 the name becomes "5001.pdf".
				' The EndsWith test is case-sensitive, so a translated name ending in ".PDF" gets
				' a second extension.
				If pdfName.Length = 0 Then pdfName = InvoiceId.ToString
				If Not pdfName.EndsWith(".pdf") Then pdfName &= ".pdf"

				pdfFileName = pdfName
				' EnsureFileNameDoesNotExist resolves the name against the attachment TMP folder,
				' and its result is used unchanged as the export path.
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If


			Try
				' The editor loads the template from this file, so the bytes are written out and
				' the stream is closed before LoadDocument opens the path.
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				' A translation failure is returned as an ERROR result and no PDF is exported;
				' the Finally keeps BeginUpdate and EndUpdate paired.
				Using doc As New DevExpress.XtraRichEdit.RichEditControl
					Try
						' BeginUpdate defers layout work while the three translation passes edit
						' the loaded document.
						doc.BeginUpdate()
						doc.LoadDocument(newFile)
						translateInvoiceTags(InvoiceId, doc.Document)
						' Booking tags are applied with BpudID 0, no message and 0 as the last
						' argument, unlike the credit template, which passes CreditId there.
						BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
						' table ST tags
						BookingTagsTranslation.translateTableTags("SUB_INVOICE_TABLES", InvoiceId, doc.Document, "")
					Catch ex As Exception
						Return "ERROR:" & ex.Message
					Finally
						doc.EndUpdate()
					End Try

					Try
						' A failure to delete the temporary copy is ignored so it cannot block the
						' export; by this point the content lives in the control.
						If File.Exists(newFile) Then File.Delete(newFile)
					Catch ex As Exception

					End Try
					' Any file already at the target path is removed before ExportToPdf writes
					' there.
					If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
					' Every export in this class uses these same options: compressed output,
					' medium JPEG quality and no forced conversion of images to JPEG. Changing
					' output quality means changing each copy.
					Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
					options.Compressed = True
					options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
					options.ConvertImagesToJpeg = False
					doc.ExportToPdf(pdfFileName, options)
				End Using
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			' The outer handler returns the same ERROR shape as the inner one but also covers the
			' template lookup, the dialog and the naming steps.
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the credit template for CreditId. The same id selects the template, keys the
	''' INVOICE_CREDIT_TABLES table tags and is the last Translate argument, while booking tags use
	''' the booking that owns the credit. TemplateFile receives the stored template name, and the
	''' automatic PDF name reuses it without its extension. For example, "Credit.docx" gives
	''' "Credit.pdf" before the TMP-folder uniqueness step.
	''' </summary>
	Public Shared Function processInvoiceCreditTemplate(ByVal CreditId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef TemplateFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("invoice_credit_template_print", CreditId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)
			TemplateFile = dr("TemplateName").ToString

			' Cancelling the dialog returns an empty string before the template is written to
			' disk.
			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(TemplateFile)
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If


			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				' EndUpdate below is reached only when every translation step succeeds; any
				' exception jumps straight to the Catch and becomes an ERROR result.
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Booking tags need the booking that owns the credit, so it is looked up from
				' CreditId before any translation runs.
				Dim bookingID As Int64 = Credits.getCreditBookingId(CreditId)
				BookingTagsTranslation.Translate(bookingID, 0, CType(Nothing, BookingMessage), doc.Document, False, CreditId)
				' table ST tags
				BookingTagsTranslation.translateTableTags("INVOICE_CREDIT_TABLES", CreditId, doc.Document, "")
				doc.EndUpdate()

				' The temporary template copy is deleted before export because the control already
				' holds the loaded content.
				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' The caller passes an Int64 id into this Integer parameter. An id above Int32.MaxValue raises
	''' OverflowException at the call, and the invoice methods return it as an ERROR result.
	''' </summary>
	Private Shared Sub translateInvoiceTags(ByVal InvoiceId As Integer, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
		' spTagProcessing is called in translate_invoice mode with the invoice id and the current
		' user id. The first result table supplies the tag values that TranslateFromDataTable
		' writes into the document, with no message list. @Id is declared BigInt, so the Integer
		' id widens without loss.
		Dim sqlParams(2) As SqlParameter
		sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = InvoiceId
		sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
		sqlParams(1).Direction = ParameterDirection.Input
		sqlParams(1).Value = "translate_invoice"
		sqlParams(2) = New SqlParameter("@userId", SqlDbType.Int)
		sqlParams(2).Direction = ParameterDirection.Input
		sqlParams(2).Value = GlobalApp.UsUserID

		' Only Tables(0) is read; a call that returns no result set makes this indexer throw, and
		' the exception propagates to the calling invoice method.
		Dim ds As DataTable = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spTagProcessing", sqlParams).Tables(0)
		BookingTagsTranslation.TranslateFromDataTable(ds, Nothing, RTFDocument, Nothing)
	End Sub

	''' <summary>
	''' Builds the default invoice PDF name from the InvoiceFilename setting, replacing both
	''' [INVNUM] and [INVOICENUMBER] with InvoiceNumber. For example, the setting "Invoice [INVNUM]"
	''' with InvoiceNumber "A-17" gives "Invoice A-17.pdf". With no usable setting it falls back to
	''' InvoiceNumber and then to InvoiceId. The result is a bare file name, not a path.
	''' </summary>
	Public Shared Function buidInvoiceFileName(ByVal InvoiceId As String, ByVal InvoiceNumber As String) As String
		Dim pdfName As String = ""
		Dim dtSettings As DataTable = ProcessTemplateUtils.SystemSettingExt_FileNamesOnly("")
		If Not dtSettings Is Nothing Then
			' The setting counts only when a row exists and the column is neither DBNull nor empty
			' text.
			If (dtSettings.Rows.Count > 0) AndAlso (Not DBNull.Value.Equals(dtSettings(0).Item("InvoiceFilename"))) AndAlso (dtSettings(0).Item("InvoiceFilename").ToString.Length > 0) Then
				pdfName = dtSettings(0).Item("InvoiceFilename").ToString
				pdfName = pdfName.Replace("[INVNUM]", InvoiceNumber)
				pdfName = pdfName.Replace("[INVOICENUMBER]", InvoiceNumber)
			End If
		End If

		If pdfName.Length = 0 Then pdfName = InvoiceNumber
		' If InvoiceNumber is Nothing and no setting applied, this Length read throws
		' NullReferenceException, which processInvoiceTemplate returns as an ERROR result.
		If pdfName.Length = 0 Then pdfName = InvoiceId.ToString
		' The suffix test is case-sensitive, so "X.PDF" becomes "X.PDF.pdf".
		If Not pdfName.EndsWith(".pdf") Then pdfName &= ".pdf"
		Return pdfName
	End Function

	''' <summary>
	''' Follows the same flow as the subcontractor invoice render, with the invoice_template_print
	''' key, INVOICE_TABLES table tags and a default name from buidInvoiceFileName. InvoiceId
	''' reaches the name only when both the setting and InvoiceNumber give nothing.
	''' InvoiceTemplateFile is set to the stored template name before the dialog.
	''' </summary>
	Public Shared Function processInvoiceTemplate(ByVal InvoiceId As Int64, ByVal BookingId As Int64, ByVal InvoiceNumber As String, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef InvoiceTemplateFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("invoice_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)
			InvoiceTemplateFile = dr("TemplateName").ToString

			' A cancelled dialog returns an empty string and leaves no temporary file behind,
			' because nothing has been written yet.
			If AskSavePDF Then
				Using sd As New SaveFileDialog
					sd.DefaultExt = "pdf"
					sd.Filter = "PDF|*.pdf"
					sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
					If sd.ShowDialog = DialogResult.OK Then
						pdfFileName = sd.FileName
					Else
						Return ""
					End If
				End Using
			Else
				Dim pdfName As String = buidInvoiceFileName(InvoiceId.ToString, InvoiceNumber)

				pdfFileName = pdfName
				' The bare name from buidInvoiceFileName becomes a full path here, made unique
				' against the TMP folder.
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If


			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Using doc As New DevExpress.XtraRichEdit.RichEditControl
					Try
						doc.BeginUpdate()
						doc.LoadDocument(newFile)
						' Invoice tags, booking tags and table tags are applied to the same loaded
						' document in that order.
						translateInvoiceTags(InvoiceId, doc.Document)
						BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
						' table ST tags
						BookingTagsTranslation.translateTableTags("INVOICE_TABLES", InvoiceId, doc.Document, "")
					Catch ex As Exception
						Return "ERROR:" & ex.Message
					Finally
						doc.EndUpdate()
					End Try

					Try
						' Removing the temporary copy is best-effort and does not stop the export.
						If File.Exists(newFile) Then File.Delete(newFile)
					Catch ex As Exception

					End Try
					' A file already at the export path is deleted so the export starts from
					' nothing.
					If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
					Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
					options.Compressed = True
					options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
					options.ConvertImagesToJpeg = False
					doc.ExportToPdf(pdfFileName, options)
				End Using
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the off-hire template for a booking, applying booking tags only. Without the dialog,
	''' UseTemplateFileNameForPDF chooses between the template name passed through
	''' MakeSureFileNameIsValid and a generated unique name. Either choice is then made unique in
	''' the TMP folder.
	''' </summary>
	Public Shared Function processOffHireTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByVal UseTemplateFileNameForPDF As Boolean = False) As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("offhire_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' Only the template-name choice is passed through MakeSureFileNameIsValid; the
				' generated name is used as returned.
				If UseTemplateFileNameForPDF Then
					Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(dr("TemplateName").ToString)
					pdfName = Utils.MakeSureFileNameIsValid(pdfName, "")
					pdfFileName = String.Format("{0}.pdf", pdfName)
				Else
					pdfFileName = String.Format("{0}.pdf", Utils.generateUniqueFileName)
				End If
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)

				' Only the booking tag pass runs here; the off-hire template gets no table tags.
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()

				' The temporary copy and any earlier file at the PDF path are both removed before
				' export.
				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the job confirmation template with booking tags followed by JOB_CONFIRMATION_TABLES
	''' table tags keyed by BookingId. PrintBookingTemplateFile receives the stored template name
	''' before the dialog. The default PDF name reuses that name without its extension and without
	''' the MakeSureFileNameIsValid step that the off-hire path applies.
	''' </summary>
	Public Shared Function processJobConfirmationTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef PrintBookingTemplateFile As String = "") As String
		Try

			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("JobConfirmation_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			PrintBookingTemplateFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' Example: a stored name "Confirm.docx" gives "Confirm.pdf", which is then made
				' unique in the TMP folder.
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(PrintBookingTemplateFile)
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Booking tags run before table tags, so the table pass works on a document whose
				' plain tags are already filled.
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				' table ST tags
				BookingTagsTranslation.translateTableTags("JOB_CONFIRMATION_TABLES", BookingId, doc.Document, "")
				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the booking print template with booking tags only. Without the dialog it uses a
	''' generated unique PDF name in the TMP folder. PrintBookingTemplateFile receives the stored
	''' template name before the dialog.
	''' </summary>
	Public Shared Function processPrintBookingTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef PrintBookingTemplateFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("booking_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			PrintBookingTemplateFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' The generated name does not depend on the booking or the template.
				pdfFileName = String.Format("{0}.pdf", Utils.generateUniqueFileName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the customer follow-up template with booking tags and CUSTOMER_FOLLOW_UP_TABLES
	''' table tags keyed by BookingId. The ByRef parameter SupplierRequestTemplatFile receives this
	''' template's stored name, and the default PDF name reuses that name without its extension.
	''' </summary>
	Public Shared Function processCustomerFollowUpTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef SupplierRequestTemplatFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("CustomerFollowUp_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document
			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			SupplierRequestTemplatFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(SupplierRequestTemplatFile)
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				' table ST tags
				BookingTagsTranslation.translateTableTags("CUSTOMER_FOLLOW_UP_TABLES", BookingId, doc.Document, "")
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the operator invitation template for OperatorId, using operator field tags only. The
	''' temporary copy is named from the OperatorId and the template extension, so calls for the
	''' same operator share that path. The output goes to "Invitation &lt;id&gt;.pdf" in the TMP
	''' folder, for example "Invitation 77.pdf" before the uniqueness step. Errors are written to
	''' LogError as well as returned.
	''' </summary>
	Public Shared Function procesOperatorInvitationTemplate(ByVal OperatorId As Int64) As String
		Try
			Dim dt As DataTable = Nothing
			Dim tmplData() As Byte = Nothing

			' 4. Find Document
			' Generate file name
			' operator_invite_template

			dt = ProcessTemplateUtils.getTemplateContent("operator_invite_template", OperatorId)

			' Only the row count is checked here; a DBNull TemplateContent fails the cast below
			' and is logged as an outer error.
			If dt.Rows.Count = 0 Then Return ""
			tmplData = CType(dt.Rows(0)("TemplateContent"), Byte())
			Dim TemplateName As String = dt.Rows(0)("TemplateName").ToString
			Dim fileName As String = ""
			Dim ext As String = Path.GetExtension(TemplateName).ToLower
			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(OperatorId.ToString + ext)
			fileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, String.Format("Invitation {0}.pdf", OperatorId), True)
			' The output path is cleared before any rendering starts, unlike the booking methods,
			' which clear it just before export.
			If File.Exists(fileName) Then File.Delete(fileName)

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using

				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' msgList stays Nothing because only the document is translated, not any message
				' text.
				Dim msgList As List(Of BookingMessage) = Nothing
				BookingTagsTranslation.TranslateOperatorFields(msgList, OperatorId, doc.Document)
				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)

				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(fileName, options)
				doc.Dispose()
				doc = Nothing
				Return fileName
			Catch ex As Exception
				' The inner and outer log prefixes show whether a failure came from rendering or
				' from the lookup and naming steps.
				LogError.Write("OP INVITATION OFF ERROR :: " & ex.ToString)
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			LogError.Write("OP INVITATION OUTER ERROR :: " & ex.ToString)
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the SWMS work activity template for a file attachment id. The activity data is read
	''' before the template is written out. Table tags are then translated with record id 0 and the
	''' attachment id as the last argument, and the activity row fields fill the remaining tags. The
	''' output goes to "SWMS Work Activity &lt;id&gt;.pdf" in the TMP folder.
	''' </summary>
	Public Shared Function procesSWMSWorkActivityTemplate(ByVal FileAttachmentID As Int64) As String
		Try
			Dim dt As DataTable = Nothing
			Dim tmplData() As Byte = Nothing

			' 4. Find Document
			' Generate file name

			dt = ProcessTemplateUtils.getTemplateContent("SWMSWorkActivity_template", FileAttachmentID)

			If dt.Rows.Count = 0 Then Return ""
			tmplData = CType(dt.Rows(0)("TemplateContent"), Byte())
			Dim fileName As String = ""
			Dim ext As String = Path.GetExtension(dt.Rows(0)("TemplateName").ToString).ToLower
			' The temporary copy is named from the attachment id, so repeated renders of one
			' attachment reuse the same temporary path.
			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(FileAttachmentID.ToString + ext)
			fileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, String.Format("SWMS Work Activity {0}.pdf", FileAttachmentID), True)
			If File.Exists(fileName) Then File.Delete(fileName)

			Try
				' Fetching the data inside the inner Try means a failed query is logged with the
				' inner prefix before any temporary file is created.
				Dim dSWMSWorkActivity As DataTable = SWMSWorkActivity.getSWMSWorkActivity(FileAttachmentID)
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using

				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Table tags are filled before the field tags from the activity data table.
				BookingTagsTranslation.translateTableTags("SWMSWorkActivity_Tables", 0, doc.Document, FileAttachmentID)
				BookingTagsTranslation.TranslateFromDataTable(dSWMSWorkActivity, Nothing, doc.Document, Nothing)
				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)

				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(fileName, options)
				doc.Dispose()
				doc = Nothing
				Return fileName
			Catch ex As Exception
				LogError.Write("SWMSWorkActivity ERROR :: " & ex.ToString)
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			LogError.Write("SWMSWorkActivity OUTER ERROR :: " & ex.ToString)
			Return "ERROR:" & ex.Message
		End Try
	End Function


	''' <summary>
	''' Renders the transport docket template, chosen by BookingId, for one pick-up or delivery
	''' record BpudID. Image tags are resolved by processTransportImages before the booking pass,
	''' and the booking pass also receives BpudID. PrintBookingTemplateFile receives the stored
	''' template name.
	''' </summary>
	Public Shared Function processTransportationDocketTemplate(ByVal BpudID As Int64, ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef PrintBookingTemplateFile As String = "", Optional ByVal transportType As BookingPickUpDelivery.TypeEnum = BookingPickUpDelivery.TypeEnum.PickUp) As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("tran_docket_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			PrintBookingTemplateFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' The default name is the template name without its extension, passed through
				' MakeSureFileNameIsValid and made unique in the TMP folder. Any file already at
				' the result is removed in this branch only; the dialog branch deletes nothing
				' before export.
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(dr("TemplateName").ToString)
				pdfName = Utils.MakeSureFileNameIsValid(pdfName, "")
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Images are placed before the text tags are translated.
				processTransportImages(BpudID, doc.Document)
				BookingTagsTranslation.Translate(BookingId, BpudID, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing

				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function


	''' <summary>
	''' Renders the transport order template, which, unlike the docket, is looked up by BpudID
	''' rather than BookingId. Its default PDF path is the sanitised template name combined directly
	''' with the TMP folder without a uniqueness step. Any earlier file with that name is therefore
	''' deleted and replaced.
	''' </summary>
	Public Shared Function processTransportationOrderTemplate(ByVal BpudID As Int64, ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef PrintBookingTemplateFile As String = "", Optional ByVal transportType As BookingPickUpDelivery.TypeEnum = BookingPickUpDelivery.TypeEnum.PickUp) As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("transport_order_template_print", BpudID)

			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			PrintBookingTemplateFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(dr("TemplateName").ToString)
				pdfName = Utils.MakeSureFileNameIsValid(pdfName, "")
				' Example: a template named "Order.docx" always maps to "Order.pdf" in the TMP
				' folder.
				pdfFileName = Path.Combine(_dorvirio.Attachment.Utils.getTMPFolder, String.Format("{0}.pdf", pdfName))
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Image tags are resolved first, then booking tags with BpudID, matching the
				' docket render.
				processTransportImages(BpudID, doc.Document)
				BookingTagsTranslation.Translate(BookingId, BpudID, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing

				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function


	''' <summary>
	''' Renders the supplier request template with booking tags and SUPPLIER_REQUEST_TABLES table
	''' tags keyed by BookingId. SupplierRequestTemplatFile receives the stored template name, which
	''' also gives the default PDF name without its extension.
	''' </summary>
	Public Shared Function processSupplierRequestTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef SupplierRequestTemplatFile As String = "") As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("SupplierRequest_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			SupplierRequestTemplatFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(SupplierRequestTemplatFile)
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				' table ST tags
				BookingTagsTranslation.translateTableTags("SUPPLIER_REQUEST_TABLES", BookingId, doc.Document, "")
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the stood-down template with booking tags only. Naming follows
	''' processOffHireTemplate, including the choice between the sanitised template name and a
	''' generated unique name.
	''' </summary>
	Public Shared Function processStoodDownTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByVal UseTemplateFileNameForPDF As Boolean = False) As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("StoodDown_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' The template-name choice is sanitised; the generated name is used as returned
				' before the uniqueness step.
				If UseTemplateFileNameForPDF Then
					Dim TemplateName As String = System.IO.Path.GetFileNameWithoutExtension(dr("TemplateName").ToString())
					TemplateName = Utils.MakeSureFileNameIsValid(TemplateName, "")
					pdfFileName = String.Format("{0}.pdf", TemplateName)
				Else
					pdfFileName = String.Format("{0}.pdf", Utils.generateUniqueFileName)
				End If
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing

				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function


	Private Shared Sub translateTruckQuoteTags(ByRef message As BookingMessage, ByVal TruckQuoteID As Int32, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
		' spTagProcessing in Translate_truck_Quote mode returns the tag values for the quote,
		' which are applied to the given message and to RTFDocument through a one-item list.
		' TruckQuoteID is an Int32 here, so an Int64 quote id above Int32.MaxValue overflows at
		' the call in processTruckQuoteTemplate and comes back as an ERROR result.
		Dim sqlParams(2) As SqlParameter
		sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
		sqlParams(0).Direction = ParameterDirection.Input
		sqlParams(0).Value = TruckQuoteID
		sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
		sqlParams(1).Direction = ParameterDirection.Input
		sqlParams(1).Value = "Translate_truck_Quote"
		sqlParams(2) = New SqlParameter("@userId", SqlDbType.Int)
		sqlParams(2).Direction = ParameterDirection.Input
		sqlParams(2).Value = GlobalApp.UsUserID

		' Only the first result table is used for tag values.
		Dim ds As DataTable = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spTagProcessing", sqlParams).Tables(0)
		BookingTagsTranslation.TranslateFromDataTable(ds, New List(Of BookingMessage) From {message}, RTFDocument, Nothing)
	End Sub

	''' <summary>
	''' Renders the truck quote template for TruckQuoteID. Company tags are applied first, then
	''' quote field tags from spTagProcessing, then TRUCK_QUOTE_TABLES table tags. Without the
	''' dialog the PDF goes to a generated unique name in the temp path. The quote data set is
	''' checked for a first row before any file is written and serves only as that existence check.
	''' </summary>
	Public Shared Function processTruckQuoteTemplate(ByVal TruckQuoteID As Int64, Optional ByVal AskSavePDF As Boolean = False) As String
		Try
			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("truckquote_template_print", TruckQuoteID)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' This path is built by getFileTempPath directly, with no uniqueness step or prior
				' deletion.
				pdfFileName = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("{0}.pdf", Utils.generateUniqueFileName))
			End If

			Dim trDS As DataSet = ProcessTemplateDataFunctions.getPrintTruckQuoteUsingTemplate(TruckQuoteID)
			' A missing data set or an empty first table stops the render before the template is
			' written to disk.
			If trDS Is Nothing Then Return "ERROR:Cannot find the Truck Quote"
			If trDS.Tables(0).Rows.Count = 0 Then Return "ERROR:Cannot find the Truck Quote"

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using

				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)

				Dim listMsg As List(Of BookingMessage) = Nothing
				' Company tags are filled first, with no message list to update.
				BookingTagsTranslation.translateCompanyTags(listMsg, doc.Document)
				' Nothing is passed for the message, so the quote values are written only into the
				' document.
				translateTruckQuoteTags(Nothing, TruckQuoteID, doc.Document)
				BookingTagsTranslation.translateTableTags("TRUCK_QUOTE_TABLES", TruckQuoteID, doc.Document, "")
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing
				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Using Template Process Batch Docket
	''' </summary>
	''' <param name="BatchNumber"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function processPrintBatchDocket(ByVal BatchNumber As String, ByVal selectedTemplateId As Integer, ByVal data As DataTable, ByVal bookingId As Integer) As String
		' A positive selectedTemplateId loads that template by id and reads its name from the
		' Template column. Zero or less falls back to the batch report template chosen by
		' bookingId, whose name column is TemplateName. Company tags come first, then
		' BATCH_DOCKET_TABLES table tags keyed by BatchNumber, then the caller's data table.
		Try
			' 4.  Find Document
			Dim tmplData() As Byte = Nothing
			Dim TemplateName As String = String.Empty
			If selectedTemplateId > 0 Then
				Dim dr = Templates.getByID(selectedTemplateId)
				' An unknown template id returns an empty string, the same result as a missing
				' template.
				If dr Is Nothing Then Return ""
				tmplData = CType(dr("TemplateContent"), Byte())
				TemplateName = dr("Template").ToString
			Else
				Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("batch_report_template_print", bookingId)
				If dt.Rows.Count = 0 Then Return ""
				Dim dr As DataRow = dt.Rows(0)
				tmplData = CType(dr("TemplateContent"), Byte())
				TemplateName = dr("TemplateName").ToString
			End If
			Dim ext As String = Path.GetExtension(TemplateName).ToLower
			' The temporary copy's base name is the fixed text "BatchNumber" plus the template
			' extension, for example "BatchNumber.docx".
			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath("BatchNumber" + ext)
			' Example: BatchNumber "B200" gives "B200.pdf" in the TMP folder after the uniqueness
			' step, and any file at the result is removed at once.
			Dim fileName As String = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, String.Format("{0}.pdf", BatchNumber), True)
			If File.Exists(fileName) Then File.Delete(fileName)

			' 5. Process Document
			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)

				Dim listMsg As List(Of BookingMessage) = Nothing
				BookingTagsTranslation.translateCompanyTags(listMsg, doc.Document)
				' Table tags take the record id 0 and pass the batch number as the last argument.
				BookingTagsTranslation.translateTableTags("BATCH_DOCKET_TABLES", 0, doc.Document, BatchNumber)
				' The caller's data table is applied last, after the company and table passes.
				BookingTagsTranslation.TranslateFromDataTable(data, Nothing, doc.Document, Nothing)
				doc.EndUpdate()

				If File.Exists(newFile) Then File.Delete(newFile)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(fileName, options)
				doc.Dispose()
				doc = Nothing
				Return fileName
			Catch ex As Exception
				LogError.Write("BATCH DOCKET ERROR :: " & ex.ToString)
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			LogError.Write("BATCH DOCKET OUTER ERROR :: " & ex.ToString)
			Return "ERROR:" & ex.Message
		End Try
	End Function

	''' <summary>
	''' Renders the sign-off template for a file attachment. The signed-document data is read first,
	''' then SignOff_Tables table tags use id 0 with the attachment id, and the signed-document
	''' fields fill the rest. The output goes to "Sign Off &lt;id&gt;.pdf" in the TMP folder.
	''' Failures are logged with an inner or outer prefix and returned.
	''' </summary>
	Public Shared Function procesSignOffTemplate(ByVal FileAttachmentID As Int64) As String
		Try
			Dim dt As DataTable = Nothing
			Dim tmplData() As Byte = Nothing

			' 4. Find Document
			' Generate file name

			dt = ProcessTemplateUtils.getTemplateContent("sign_off_template", FileAttachmentID)

			If dt.Rows.Count = 0 Then Return ""
			tmplData = CType(dt.Rows(0)("TemplateContent"), Byte())
			Dim fileName As String = ""
			Dim ext As String = Path.GetExtension(dt.Rows(0)("TemplateName").ToString).ToLower
			' The temporary copy is named from the attachment id plus the template extension.
			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(FileAttachmentID.ToString + ext)
			fileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, String.Format("Sign Off {0}.pdf", FileAttachmentID), True)
			If File.Exists(fileName) Then File.Delete(fileName)

			Try
				Dim dWebSignedDocument As DataTable = webSignedDocument.getWebSignedDocument(FileAttachmentID)
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using

				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				' Table tags are filled before the signed-document fields.
				BookingTagsTranslation.translateTableTags("SignOff_Tables", 0, doc.Document, FileAttachmentID)
				BookingTagsTranslation.TranslateFromDataTable(dWebSignedDocument, Nothing, doc.Document, Nothing)
				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)

				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(fileName, options)
				doc.Dispose()
				doc = Nothing
				Return fileName
			Catch ex As Exception
				LogError.Write("SIGN OFF ERROR :: " & ex.ToString)
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			LogError.Write("SIGN OFF OUTER ERROR :: " & ex.ToString)
			Return "ERROR:" & ex.Message
		End Try
	End Function

	Public Shared Function processWebDocketTemplate(ByVal BookingId As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByVal ExportPath As String = "", Optional ByVal UseTemplateFileNameForPDF As Boolean = False, Optional ByVal useBookingIDAsFileName As Boolean = False) As String
		' Renders the mobile docket template for a booking, into ExportPath when given and
		' otherwise into the TMP folder. The docket data set must carry at least four tables, or
		' the indexing below throws and the outer Catch returns an ERROR result. Translation runs
		' in this order: table tags, pre-start images, pre-start tables, pre-start responses and
		' finally booking tags.
		Try
			Dim dt As DataTable = Nothing
			Dim tmplData() As Byte = Nothing

			Dim CustomerId As Int32 = BookingExtended.getCustomerID(BookingId)

			Dim templateFileName As String = ""
			dt = ProcessTemplateUtils.getTemplateContent("mobile_docket_template_print", BookingId)

			' No template row returns an empty string before any folder is created.
			If dt.Rows.Count = 0 Then Return ""
			tmplData = CType(dt.Rows(0)("TemplateContent"), Byte())
			templateFileName = dt.Rows(0)("TemplateName").ToString

			Dim pdfFileName As String = ""
			Dim ext As String = Path.GetExtension(templateFileName).ToLower
			Dim exportFolder As String = ""
			' An empty ExportPath selects the TMP folder; the folder is created when missing, so a
			' new ExportPath works on first use.
			If ExportPath.Length = 0 Then
				exportFolder = _dorvirio.Attachment.Utils.getTMPFolder
			Else
				exportFolder = ExportPath
			End If
			' create folder if not exists
			If Not Directory.Exists(exportFolder) Then Directory.CreateDirectory(exportFolder)

			' The temporary template copy sits in the export folder itself, named from the booking
			' id and extension, for example "1234.docx", and is deleted after translation.
			Dim newFile As String = Path.Combine(exportFolder, BookingId.ToString + ext)
			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(templateFileName)
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				' useBookingIDAsFileName wins over UseTemplateFileNameForPDF; for example,
				' BookingId 1234 gives "Mobile Docket 1234.pdf" in the export folder.
				If useBookingIDAsFileName Then
					pdfFileName = Path.Combine(exportFolder, String.Format("Mobile Docket {0}.pdf", BookingId))
				Else
					If UseTemplateFileNameForPDF Then
						Dim TemplateName As String = System.IO.Path.GetFileNameWithoutExtension(templateFileName)
						TemplateName = Utils.MakeSureFileNameIsValid(TemplateName, "")
						pdfFileName = String.Format("{0}.pdf", TemplateName)
					Else
						pdfFileName = String.Format("{0}.pdf", Utils.generateUniqueFileName)
					End If
				End If

				' The chosen name is made unique against the export folder, and any file at the
				' result is removed.
				pdfFileName = Utils.EnsureFileNameDoesNotExist(exportFolder, pdfFileName, True)
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)

			End If

			Dim TmpltTgs As List(Of String) = TagUtils.getTagsAsList("WebDocketTags")
			Dim wdDS As DataSet = ProcessTemplateDataFunctions.getPrintWebdocketUsingTemplate(BookingId)
			If wdDS Is Nothing Then Return "ERROR:Cannot find the Booking"
			' The first table must have a row, since isShowToll is read from its first row below.
			If wdDS.Tables(0).Rows.Count = 0 Then Return "ERROR:Cannot find the Booking"
			Dim dsPreStartYN As DataTable = wdDS.Tables(1)
			' The tables at index 2 and 3 feed processPreStartImages; index 1 is held but not
			' passed on in this method.
			Dim dPreStartImageYesNo As DataTable = wdDS.Tables(2)  ' preStartImageYesNo
			Dim dResponseImage As DataTable = wdDS.Tables(3) ' ResponseImage

			Try
				' isShowToll is read inside the inner Try, so a DBNull there fails the Boolean
				' conversion and becomes a logged ERROR result.
				Dim isShowToll As Boolean = wdDS.Tables(0).Rows(0)("isShowToll")
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.translateTableTags("WEB_DOCKET_TABLES", BookingId, doc.Document, "")

				' Pre-start images, tables and responses are placed before the booking tag pass,
				' which runs last.
				PreStartTemplate.processPreStartImages(dPreStartImageYesNo, dResponseImage, doc.Document)
				PreStartTemplate.processPreStartTables(BookingId, 0, doc.Document)
				PreStartTemplate.processPreStartResponses(BookingId, 0, doc.Document)


				BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), doc.Document, False, 0)
				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)

				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing

				Return pdfFileName
			Catch ex As Exception
				LogError.Write("TEMPLATE DOCKET ERROR :: " & ex.ToString)
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			LogError.Write("TEMPLATE DOCKET OUTER ERROR :: " & ex.ToString)
			Return "ERROR:" & ex.Message
		End Try
	End Function


	Public Shared Sub processTransportImages(ByVal BpudID As Int64, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
		' Each tag listed under TransportationImageTags has its brackets removed, is uppercased
		' and trimmed, and is then used as the @mode of procTransportation for the given BpudID.
		' For example, "[Load Photo]" becomes "LOAD PHOTO", and that mode's first result table
		' goes to translateImageTags. Any failure, including reading the tag list, is swallowed,
		' so callers never see an exception from here.
		Try
			Dim tmpltTgs As List(Of String) = TagUtils.getTagsAsList("TransportationImageTags")
			Dim ds As DataSet = Nothing
			For Each ftag As String In tmpltTgs
				Dim fieldName = ftag.ToUpper.Replace("[", "").Replace("]", "").Trim
				' A tag made only of brackets or spaces gives an empty name and is skipped without
				' a database call.
				If fieldName.Length = 0 Then Continue For
				Try
					' ds is reset for each tag so a failed call cannot reuse the previous tag's
					' result.
					ds = Nothing
					Dim sqlParams(2) As SqlParameter
					sqlParams(0) = New SqlParameter("@BpudID", SqlDbType.BigInt)
					sqlParams(0).Direction = ParameterDirection.Input
					sqlParams(0).Value = BpudID
					sqlParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
					sqlParams(1).Direction = ParameterDirection.Input
					sqlParams(1).Value = fieldName
					sqlParams(2) = New SqlParameter("@userId", SqlDbType.Int)
					sqlParams(2).Direction = ParameterDirection.Input
					sqlParams(2).Value = GlobalApp.UsUserID

					ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "procTransportation", sqlParams)
					' A tag whose call returns no data set or no tables is skipped, leaving that
					' tag untouched in the document.
					If ds Is Nothing Then Continue For
					If ds.Tables.Count = 0 Then Continue For
					BookingTagsTranslation.translateImageTags(fieldName, ds.Tables(0), RTFDocument)
				Catch ex As Exception

				End Try

			Next
		Catch ex As Exception

		End Try
	End Sub

	Public Shared Function processEmailTransportationTemplate(ByVal BookingId As Int64, ByVal BpudID As Int64, Optional ByVal AskSavePDF As Boolean = False, Optional ByRef PrintTemplateFile As String = "") As String
		' Renders the transportation template, chosen by BookingId, for record BpudID. Booking
		' tags are applied with BpudID, then TRANSPORTATION_TABLES table tags keyed by BpudID,
		' then image tags. PrintTemplateFile receives the stored template name, which also gives
		' the default PDF name without its extension.
		Try

			' 4. Find Document
			Dim dt As DataTable = ProcessTemplateUtils.getTemplateContent("tran_template_print", BookingId)
			If dt.Rows.Count = 0 Then Return ""
			Dim pdfFileName As String = ""
			Dim dr As DataRow = dt.Rows(0)
			If dr Is Nothing Then Return "ERROR:Cannot find template"
			' 5. Process Document

			Dim tmplData() As Byte = CType(dr("TemplateContent"), Byte())
			Dim ext As String = Path.GetExtension(dr("TemplateName")).ToLower

			Dim newFile As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid().ToString + ext)

			PrintTemplateFile = dr("TemplateName").ToString

			If AskSavePDF Then
				Dim sd As New SaveFileDialog
				sd.DefaultExt = "pdf"
				sd.Filter = "PDF|*.pdf"
				sd.FileName = Path.GetFileNameWithoutExtension(dr("TemplateName"))
				If sd.ShowDialog = DialogResult.OK Then
					pdfFileName = sd.FileName
				Else
					Return ""
				End If
				sd = Nothing
			Else
				Dim pdfName As String = System.IO.Path.GetFileNameWithoutExtension(PrintTemplateFile)
				pdfFileName = String.Format("{0}.pdf", pdfName)
				pdfFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder, pdfFileName, True)
			End If

			Try
				Using f_out As FileStream = New FileStream(newFile, FileMode.Create, FileAccess.Write)
					f_out.Write(tmplData, 0, tmplData.Length)
				End Using
				Dim doc As New DevExpress.XtraRichEdit.RichEditControl
				doc.BeginUpdate()
				doc.LoadDocument(newFile)
				BookingTagsTranslation.Translate(BookingId, BpudID, CType(Nothing, BookingMessage), doc.Document, False, 0)
				' table ST tags
				BookingTagsTranslation.translateTableTags("TRANSPORTATION_TABLES", BpudID, doc.Document, "")
				' Images are placed after the text passes here, whereas the docket and order
				' renders resolve them first.
				processTransportImages(BpudID, doc.Document)

				doc.EndUpdate()
				If File.Exists(newFile) Then File.Delete(newFile)
				' Both the temporary copy and any earlier file at the PDF path are removed before
				' export.
				If File.Exists(pdfFileName) Then File.Delete(pdfFileName)
				Dim options As New DevExpress.XtraPrinting.PdfExportOptions()
				options.Compressed = True
				options.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Medium
				options.ConvertImagesToJpeg = False
				doc.ExportToPdf(pdfFileName, options)
				doc.Dispose()
				doc = Nothing

				Return pdfFileName
			Catch ex As Exception
				Return "ERROR:" & ex.Message
			End Try
		Catch ex As Exception
			Return "ERROR:" & ex.Message
		End Try
	End Function

End Class
End Namespace
