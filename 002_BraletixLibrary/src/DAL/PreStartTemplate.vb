' Fills a stored prestart print template with data from a booking or from a submitted prestart
' response and exports the result as a PDF. Each entry point writes the template bytes to a
' temporary file, loads it into a DevExpress RichEditControl between BeginUpdate and EndUpdate,
' and passes the control's Document through a chain of tag-replacing helpers.
' BookingTagsTranslation.Translate runs last, and then the document is exported. The booking path
' reads a multi-table DataSet keyed by booking and response IDs. The booking-free path works from
' a PrestartHeader, which getPrestartData can build from stored JSON. Callers get back a PDF path,
' an empty string when there is no template or the save dialog is cancelled, or a message prefixed
' with "ERROR:".
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports _dorvirio.Attachment
Imports DevExpress.LookAndFeel
Imports DevExpress.Office.Utils
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports RestSharp
Imports Newtonsoft.Json
Imports Bugsnag

Namespace DAL
''' <summary>
''' Holds only Shared members, so it keeps no state between calls. Every helper receives the
''' Document it edits from one of the two processPreStartTemplate functions.
''' </summary>
Public Class PreStartTemplate


    ''' <summary>
    ''' Expands table tags for the "PRESTART_TABLES" section of the booking, passing both IDs as
    ''' strings. Any exception is caught and ignored, so the rest of the document still gets filled
    ''' and exported.
    ''' </summary>
    Public Shared Sub processPreStartTables(BookingId As Long, PrestartResponseID As Long, ByRef rc As Document)
        Try
            BookingTagsTranslation.translateTableTags("PRESTART_TABLES", BookingId.ToString(), rc, PrestartResponseID.ToString())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the hour-meter and signature tags from the first row returned for this booking and
    ''' response. With no rows, only the two odometer tags and the signature tag are blanked, and
    ''' [MACHINEHOURS] is not touched by this method.
    ''' </summary>
    Public Shared Sub processPreStartResponses(BookingId As Long, PrestartResponseID As Long, ByRef rc As Document)
        Try

            Dim PrestartResponses As DataTable = ProcessTemplateDataFunctions.getPrintPreStartResponses(BookingId, PrestartResponseID).Tables(0)
            If PrestartResponses.Rows.Count = 0 Then
                rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE1]", String.Empty, SearchOptions.WholeWord)
                rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE2]", String.Empty, SearchOptions.WholeWord)
                rc.ReplaceAll("[PRESTARTSIGNATURE]", String.Empty, SearchOptions.WholeWord)
                Exit Sub
            End If
            Dim Booking As DataRow = PrestartResponses.Rows(0)
            ' The "#,##0" format rounds to whole numbers and adds group separators, so 12345.6
            ' becomes "12,346" under a culture that uses commas. Both [MACHINEHOURS] and the first
            ' odometer tag take the same MachineHours column.
            rc.ReplaceAll("[MACHINEHOURS]", String.Format("{0:#,##0}", Booking("MachineHours")), SearchOptions.WholeWord)
            rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE1]", String.Format("{0:#,##0}", Booking("MachineHours")), SearchOptions.WholeWord)
            rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE2]", String.Format("{0:#,##0}", Booking("SecondMachineHours")), SearchOptions.WholeWord)

            ' The signature is a base64 string in the row. A DBNull value, an empty value, or a
            ' string that fails to convert leaves the tag for the blanking call below.
            If Not DBNull.Value.Equals(Booking("Signature")) Then
                If Booking("Signature").ToString().Length > 0 Then
                    Try
                        Dim imgsig = Utils.convertBased642Image(Booking("Signature").ToString())
                        If imgsig IsNot Nothing Then
                            ' Signatures are resized to a 200 by 100 box, the same size used for
                            ' every image this class places in a document.
                            Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                            BookingTagsTranslation.replaceAnImageTagInRFTDocument("PRESTARTSIGNATURE", {img}, rc, True)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
            ' Runs whether or not an image was inserted, passing an empty replacement for
            ' PRESTARTSIGNATURE, so the visible placeholder does not reach the PDF when no
            ' signature image was produced.
            BookingTagsTranslation.replaceATagInRFTDocument("PRESTARTSIGNATURE", "", rc, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places the prestart photos at [PRESTARTIMAGES] and the tip photos at [TIPIMAGES]. Each row
    ''' supplies either an inline base64 image or, when that column is DBNull, a jpeg file found
    ''' under the attachment location. Both tags are cleared afterwards.
    ''' </summary>
    Public Shared Sub processPreStartImages(PrestartImages As DataTable, TipImages As DataTable, ByRef RTFDocument As Document)
        Try

            Dim imageNotExistsFilename As String = ""

            ' Works out two base folders from the attachment setting, TipImages and
            ' PreStartImages. Each one is reset to an empty string when the folder does not exist,
            ' and both stay empty when the setting itself is empty.
            Dim AttachmentLocation = SystemSetting.getAttachmentLocation()

            Dim prestartattachedfilebasefolder = AttachmentLocation
            If AttachmentLocation.Length > 0 Then

                AttachmentLocation = AttachmentLocation & "\TipImages"
                If Directory.Exists(AttachmentLocation) = False Then
                    AttachmentLocation = ""
                End If


                prestartattachedfilebasefolder = prestartattachedfilebasefolder & "\PreStartImages"
                If Directory.Exists(prestartattachedfilebasefolder) = False Then
                    prestartattachedfilebasefolder = ""
                End If
            End If


            ' get prestart image
            If RTFDocument.FindAll("[PRESTARTIMAGES]", SearchOptions.WholeWord).Length > 0 Then
                If (PrestartImages IsNot Nothing) Then
                    If PrestartImages.Rows.Count > 0 Then

                        Dim imgList As New List(Of Bitmap)


                        ' Walks the rows from last to first, so the images are placed in the
                        ' reverse of the table's row order.
                        For index = (PrestartImages.Rows.Count - 1) To 0 Step -1
                            ' Each row has its own Try, so one undecodable or unreadable image is
                            ' skipped without losing the other images.
                            Try
                                Dim tmpDataRow As DataRow = PrestartImages.Rows(index)
                                If Not DBNull.Value.Equals(tmpDataRow("ImageString")) Then
                                    If tmpDataRow("ImageString").ToString().Length > 0 Then
                                        Dim imgsig = Utils.convertBased642Image(tmpDataRow("ImageString").ToString())
                                        If imgsig IsNot Nothing Then
                                            Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                                            imgList.Add(img)
                                        End If
                                    End If
                                Else
                                    ' Fallback file layout is base\JobID\PreStartImageID.jpeg. For
                                    ' example, job 812 with image 5 gives
                                    ' PreStartImages\812\5.jpeg under the attachment location.
                                    imageNotExistsFilename = String.Format("{0}\{1}\{2}.jpeg", prestartattachedfilebasefolder, tmpDataRow("JobID"), tmpDataRow("PreStartImageID"))
                                    If IO.File.Exists(imageNotExistsFilename) Then
                                        ' Image.FromFile keeps the file open until the image is
                                        ' disposed. The Using block releases it once the resized
                                        ' copy exists, and only that copy goes into the list.
                                        Using fileImage = Image.FromFile(imageNotExistsFilename)
                                            Dim img = WHS.ResizeImage(fileImage, New Size(200, 100), True)
                                            imgList.Add(img)
                                        End Using
                                    End If
                                End If

                            Catch ex As Exception
                            End Try
                        Next

                        ' All collected images replace the single tag in one call. An empty list
                        ' leaves the tag for the blanking call that follows.
                        If imgList.Count > 0 Then BookingTagsTranslation.replaceAnImageTagInRFTDocument("PRESTARTIMAGES", imgList.ToArray, RTFDocument, True)
                        imgList.Clear()
                        imgList = Nothing

                    End If
                End If
            End If

            ' Clears any PRESTARTIMAGES tag that is still present, including when the template had
            ' the tag but no image could be produced.
            BookingTagsTranslation.replaceATagInRFTDocument("PRESTARTIMAGES", "", RTFDocument, True)

            ' get tip image
            If RTFDocument.FindAll("[TIPIMAGES]", SearchOptions.WholeWord).Length > 0 Then
                If (TipImages IsNot Nothing) Then
                    If TipImages.Rows.Count > 0 Then

                        Dim imgList As New List(Of Bitmap)


                        ' Same reverse walk as the prestart images, but the columns are TipImage,
                        ' DocketID and DocketDumpSiteID. This loop has no per-row Try, so an
                        ' exception here leaves through the outer Catch before the TIPIMAGES tag
                        ' is cleared.
                        For index = (TipImages.Rows.Count - 1) To 0 Step -1
                            Dim tmpDataRow As DataRow = TipImages.Rows(index)
                            If Not DBNull.Value.Equals(tmpDataRow("TipImage")) Then
                                If tmpDataRow("TipImage").ToString().Length > 0 Then
                                    Dim imgsig = Utils.convertBased642Image(tmpDataRow("TipImage").ToString())
                                    If imgsig IsNot Nothing Then
                                        Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                                        imgList.Add(img)
                                    End If
                                End If
                            Else
                                ' Fallback file layout is TipImages\DocketID\DocketDumpSiteID.jpeg
                                ' under the attachment location.
                                imageNotExistsFilename = String.Format("{0}\{1}\{2}.jpeg", AttachmentLocation, tmpDataRow("DocketID"), tmpDataRow("DocketDumpSiteID"))
                                If IO.File.Exists(imageNotExistsFilename) Then
                                    Using fileImage = Image.FromFile(imageNotExistsFilename)
                                        Dim img = WHS.ResizeImage(fileImage, New Size(200, 100), True)
                                        imgList.Add(img)
                                    End Using
                                End If
                            End If
                        Next

                        If imgList.Count > 0 Then BookingTagsTranslation.replaceAnImageTagInRFTDocument("TIPIMAGES", imgList.ToArray, RTFDocument, True)
                        imgList.Clear()
                        imgList = Nothing

                    End If
                End If
            End If

            BookingTagsTranslation.replaceATagInRFTDocument("TIPIMAGES", "", RTFDocument, True)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Booking-based entry point. It chooses a PDF target, loads the print data, fills the template
    ''' and exports it. Returns an empty string when no template exists or the user cancels the
    ''' dialog, a string starting with "ERROR:" on failure, and otherwise the PDF path.
    ''' </summary>
    Public Shared Function processPreStartTemplate(BookingId As Long, PrestartResponseID As Long, Optional AskSavePDF As Boolean = False, Optional UseTemplateFileNameForPDF As Boolean = False) As String
        Try
            ' The template is looked up by the "prestart_template_print" key for this booking, and
            ' only the first row returned is used.
            Dim dtTemplate = ProcessTemplateUtils.getTemplateContent("prestart_template_print", BookingId)
            If dtTemplate.Rows.Count = 0 Then
                Return ""
            End If

            Dim pdffile As String = ""

            Dim dr = dtTemplate.Rows(0)
            If dr Is Nothing Then
                Return "ERROR:Cannot find template"
            End If
            Dim TemplateContent() As Byte = dr("TemplateContent")
            ' The temporary copy keeps the template's own extension, lowercased, so LoadDocument
            ' can tell the file format from the name. A GUID name keeps concurrent runs from
            ' sharing a file.
            Dim ext As String = IO.Path.GetExtension(dr("TemplateName")).ToLower()
            Dim rtfFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(System.Guid.NewGuid.ToString & ext)

            ' When AskSavePDF is set, the user picks the target in a save dialog, and cancelling
            ' returns an empty string before any data is read. Without it, the name is built here
            ' and placed in the temp folder.
            If AskSavePDF Then
                Dim f1 As SaveFileDialog = New SaveFileDialog()
                f1.DefaultExt = "pdf"
                f1.Filter = "PDF|*.pdf"
                f1.FileName = IO.Path.GetFileNameWithoutExtension(dr("TemplateName"))
                If f1.ShowDialog() = DialogResult.OK Then
                    pdffile = f1.FileName
                    f1 = Nothing
                Else
                    Return ""
                End If
            Else
                ' Booking 4521 normally gives "pre-4521.pdf". A booking ID of zero or less, or
                ' UseTemplateFileNameForPDF, instead uses the template's file name without its
                ' extension, passed through MakeSureFileNameIsValid.
                If UseTemplateFileNameForPDF = True Or BookingId <= 0 Then
                    Dim f As String = IO.Path.GetFileNameWithoutExtension(dr("TemplateName").ToString())
                    f = Utils.MakeSureFileNameIsValid(f, "")
                    pdffile = String.Format("{0}.pdf", f)
                Else
                    pdffile = String.Format("pre-{0}.pdf", BookingId.ToString())
                End If


                ' The value returned from EnsureFileNameDoesNotExist becomes both the export
                ' target and the function's return value. Any file already at that path is deleted
                ' before export.
                pdffile = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder(), pdffile, True)
                If File.Exists(pdffile) Then
                    File.Delete(pdffile)
                End If
            End If


            ' A missing DataSet or an empty first table counts as a missing booking. This check
            ' happens before the template file is written.
            Dim ds = ProcessTemplateDataFunctions.getPrintPreStartUsingTemplate(BookingId, PrestartResponseID)
            If ds Is Nothing Then
                Return "ERROR:Cannot find the Booking"
            End If
            If ds.Tables(0).Rows.Count = 0 Then
                Return "ERROR:Cannot find the Booking"
            End If

            ' The result set is read by position: table 0 holds the booking fields used for tag
            ' translation, and tables 2 and 3 feed the prestart and tip images. Changing the
            ' query's table order would shift these.
            Dim dtAssets As DataTable = ds.Tables(1)
            Dim dtPreStartImages As DataTable = ds.Tables(2)
            Dim dtTipImages As DataTable = ds.Tables(3)

            Dim richControl As RichEditControl = Nothing
            Try


                ' LoadDocument reads from a path, so the template bytes are written to the
                ' temporary file first. FileMode.Create overwrites a file that already exists.
                Using FileStream As FileStream = New FileStream(rtfFileName, FileMode.Create, FileAccess.Write)
                    FileStream.Write(TemplateContent, 0, TemplateContent.Length)
                End Using

                richControl = New RichEditControl()

                Dim pdfOptions As PdfExportOptions

                ' BeginUpdate defers layout while the many replacements run. The matching
                ' EndUpdate must come before ExportToPdf so the export sees the finished layout.
                richControl.BeginUpdate()
                richControl.LoadDocument(rtfFileName)

                ' Image tags known for this booking are filled from the booking row first, then
                ' the remaining tags are filled straight from table 0's columns.
                Dim imageTags As String() = BookingTagsTranslation.getAllImageTags(BookingId).ToArray()
                BookingTagsTranslation.translateImageTags(imageTags, ds.Tables(0), richControl.Document)

                Dim dataTable = ds.Tables(0)
                BookingTagsTranslation.TranslateFromDataTable(dataTable, Nothing, richControl.Document, Nothing)

                ' The prestart-specific helpers run after the data-table translation and before
                ' the general Translate call. Each one catches its own exceptions, so a failure in
                ' one leaves its tags but does not stop the export.
                processPreStartImages(dtPreStartImages, dtTipImages, richControl.Document)
                processPreStartTables(BookingId, PrestartResponseID, richControl.Document)
                processPreStartResponses(BookingId, PrestartResponseID, richControl.Document)


                Dim drDocket As DataRow = ds.Tables(0).Rows(0)

                ' The general booking translation runs last, with no message and zero for the
                ' other numeric arguments. It therefore sees only the tags that the earlier steps
                ' left in place.
                BookingTagsTranslation.Translate(BookingId, 0, CType(Nothing, BookingMessage), richControl.Document, False, 0)

                richControl.EndUpdate()

                ' The template copy is no longer needed once the document is in memory. The
                ' Finally block repeats this delete for the failure paths.
                If File.Exists(rtfFileName) Then
                    File.Delete(rtfFileName)
                End If

                ' Output is compressed with high JPEG quality, but ConvertImagesToJpeg is False,
                ' so embedded bitmaps are not recompressed as JPEG.
                pdfOptions = New PdfExportOptions()
                pdfOptions.Compressed = True
                pdfOptions.ImageQuality = PdfJpegImageQuality.High
                pdfOptions.ConvertImagesToJpeg = False

                richControl.ExportToPdf(pdffile, pdfOptions)

                Return pdffile

            Catch ex As Exception
                ' The inner Catch covers file writing, loading, filling and export. The outer one
                ' covers the template lookup and the dialog. Both report the message with the same
                ' "ERROR:" prefix, which callers can test for.
                Return "ERROR:" & ex.Message

            Finally
                ' Disposes the control and removes the template copy whether or not export
                ' succeeded.
                If richControl IsNot Nothing Then richControl.Dispose()
                If File.Exists(rtfFileName) Then File.Delete(rtfFileName)
            End Try

        Catch ex As Exception
            Return "ERROR:" & ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Loads the stored response JSON for one prestart response ID and deserializes it into a
    ''' PrestartHeader. Returns Nothing when no row exists, when the column is DBNull, or when the
    ''' query or deserialization throws.
    ''' </summary>
    Public Shared Function getPrestartData(PrestartResponseID As Integer) As PrestartHeader
        Try
            ' The Integer ID is sent as a BigInt parameter rather than built into the SQL text.
            Dim parameters(0) As SqlParameter
            parameters(0) = New SqlParameter("@ID", SqlDbType.BigInt)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = PrestartResponseID
            Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ResponseJSON from webPreStartResponse where ID=@ID", parameters)
            If ds.Tables(0).Rows.Count > 0 Then
                If Not DBNull.Value.Equals(ds.Tables(0).Rows(0)("ResponseJSON")) Then
                    Return JsonConvert.DeserializeObject(Of PrestartHeader)(ds.Tables(0).Rows(0)("ResponseJSON").ToString())
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Booking-free entry point. It renders a prestart straight from a PrestartHeader, writes the
    ''' PDF into either the temp folder or the Prestarts attachment folder, and returns its path or
    ''' an "ERROR:" message.
    ''' </summary>
    Public Shared Function processPreStartTemplateWithoutBookingID(JSONData As PrestartHeader, Optional useTempFolder As Boolean = False) As String
        Try
            ' Settings are reloaded into GlobalApp.Settings first because the non-temp output
            ' folder below is read from them.
            GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            ' Template lookup uses 0 as the ID, since there is no booking here.
            Dim dtTemplate As DataTable = ProcessTemplateUtils.getTemplateContent("prestart_template_print", 0)
            If dtTemplate.Rows.Count = 0 Then
                Return ""
            End If

            Dim dr = dtTemplate.Rows(0)
            Dim TemplateContent() As Byte = dr("TemplateContent")
            Dim ext As String = IO.Path.GetExtension(dr("TemplateName")).ToLower()
            Dim rtfFileName As String

            Dim outFolder As String

            ' AttachmentLocation\Prestarts is created when it is missing. The temporary template
            ' copy is written into the same folder and removed after loading.
            If useTempFolder Then
                outFolder = _dorvirio.Attachment.Utils.getTMPFolder()
            Else
                outFolder = GlobalApp.Settings.AttachmentLocation & "\Prestarts"
            End If


            If Not IO.Directory.Exists(outFolder) Then
                IO.Directory.CreateDirectory(outFolder)
            End If

            rtfFileName = IO.Path.Combine(outFolder, System.Guid.NewGuid.ToString & ext)

            Dim richControl As RichEditControl = Nothing
            Try


                Using FileStream As FileStream = New FileStream(rtfFileName, FileMode.Create, FileAccess.Write)
                    FileStream.Write(TemplateContent, 0, TemplateContent.Length)
                End Using

                richControl = New RichEditControl()

                Dim pdfOptions As PdfExportOptions

                richControl.BeginUpdate()
                richControl.LoadDocument(rtfFileName)

                'ADD IMAGES FIRST
                processPreStartImages(JSONData, richControl.Document)

                processPreStartAnswers(JSONData, richControl.Document)

                processPreStartResponses(JSONData, richControl.Document)


                ' These three tags get fixed marks regardless of the JSON content.
                richControl.Document.ReplaceAll("[DBYDCOMPLETED]", " X", SearchOptions.WholeWord)
                richControl.Document.ReplaceAll("[TCACCEPTED]", " ✓", SearchOptions.WholeWord)
                richControl.Document.ReplaceAll("[PRESTARTCOMPLETED]", " X", SearchOptions.WholeWord)

                ' The signature from the JSON also fills DOCKETSIGNATURE, using the same 200 by
                ' 100 size as the other images.
                BookingTagsTranslation.translateImageTag("DOCKETSIGNATURE", JSONData.signature, richControl.Document, 200, 100)

                '--prestart checklist--
                Dim PrestartChecklistTag = richControl.Document.FindAll("[PRESTARTCHECKLIST]", SearchOptions.WholeWord)
                ' Builds a two-column checklist at the first [PRESTARTCHECKLIST] tag, with each
                ' table row holding two answers, each as a response column and a question column.
                If PrestartChecklistTag.Length > 0 Then
                    If JSONData.answers IsNot Nothing Then
                        If JSONData.answers.Count > 0 Then
                            ' With 5 answers, Ceiling(5 / 2) + 1 gives 4 rows: a header row, then
                            ' rows for answers 1 and 2, 3 and 4, and 5 alone.
                            Dim rowcount As Integer = CInt(Math.Ceiling(JSONData.answers.Count / 2)) + 1
                            Dim prestartlist = richControl.Document.Tables.Create(PrestartChecklistTag(0).Start, rowcount, 4,
                                     AutoFitBehaviorType.AutoFitToContents)

                            Try

                                prestartlist.BeginUpdate()


                                prestartlist.TableLayout = TableLayoutType.Autofit

                                Dim ics As CharacterProperties = Nothing
                                ' Row 0 gets bold headers and fixed widths of 0.4 and 3.2 inches
                                ' per answer pair, for 7.2 inches in all. InchesToDocumentsF
                                ' converts those inches into document units.
                                Dim cellRange As DocumentRange = DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(0, 0).Range.Start, "chk")
                                ics = DirectCast(richControl.Document, SubDocument).BeginUpdateCharacters(cellRange)
                                ics.Bold = True
                                DirectCast(richControl.Document, SubDocument).EndUpdateCharacters(ics)


                                prestartlist.Rows.First.Cells(0).PreferredWidthType = WidthType.Fixed
                                prestartlist.Rows.First.Cells(0).PreferredWidth = Units.InchesToDocumentsF(0.4F)

                                cellRange = DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(0, 1).Range.Start, "Description")
                                ics = DirectCast(richControl.Document, SubDocument).BeginUpdateCharacters(cellRange)
                                ics.Bold = True
                                DirectCast(richControl.Document, SubDocument).EndUpdateCharacters(ics)

                                prestartlist.Rows.First.Cells(1).PreferredWidthType = WidthType.Fixed
                                prestartlist.Rows.First.Cells(1).PreferredWidth = Units.InchesToDocumentsF(3.2F)


                                cellRange = DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(0, 2).Range.Start, "chk")
                                ics = DirectCast(richControl.Document, SubDocument).BeginUpdateCharacters(cellRange)
                                ics.Bold = True
                                DirectCast(richControl.Document, SubDocument).EndUpdateCharacters(ics)


                                prestartlist.Rows.First.Cells(2).PreferredWidthType = WidthType.Fixed
                                prestartlist.Rows.First.Cells(2).PreferredWidth = Units.InchesToDocumentsF(0.4F)

                                cellRange = DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(0, 3).Range.Start, "Description")
                                ics = DirectCast(richControl.Document, SubDocument).BeginUpdateCharacters(cellRange)
                                ics.Bold = True
                                DirectCast(richControl.Document, SubDocument).EndUpdateCharacters(ics)

                                prestartlist.Rows.First.Cells(3).PreferredWidthType = WidthType.Fixed
                                prestartlist.Rows.First.Cells(3).PreferredWidth = Units.InchesToDocumentsF(3.2F)

                                ' questionIndex is 1-based, so each read uses questionIndex - 1.
                                ' The mid-loop check leaves the last row's right half empty when
                                ' the count is odd.
                                Dim currentRowIndex As Integer = 1
                                Dim questionIndex As Integer = 1
                                While questionIndex <= JSONData.answers.Count
                                    Dim questionAnswer = JSONData.answers(questionIndex - 1)

                                    Dim resp As String = "N"
                                    ' Responses are compared in lower case. "yes" and "1" print as
                                    ' Y; "n/a", "not applicable" and "3" print as N/A. Anything
                                    ' else, including "no" or an empty string, prints as N.
                                    If questionAnswer.response.ToLower = "yes" OrElse questionAnswer.response.ToLower = "1" Then
                                        resp = "Y"
                                    ElseIf questionAnswer.response.ToLower = "n/a" OrElse questionAnswer.response.ToLower = "not applicable" OrElse questionAnswer.response.ToLower = "3" Then
                                        resp = "N/A"
                                    End If

                                    cellRange = DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(currentRowIndex, 0).Range.Start, resp)

                                    DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(currentRowIndex, 1).Range.Start, questionAnswer.question)

                                    questionIndex = questionIndex + 1
                                    If questionIndex > JSONData.answers.Count Then
                                        Exit While
                                    End If

                                    questionAnswer = JSONData.answers(questionIndex - 1)
                                    resp = "N"
                                    If questionAnswer.response.ToLower = "yes" OrElse questionAnswer.response.ToLower = "1" Then
                                        resp = "Y"
                                    ElseIf questionAnswer.response.ToLower = "n/a" OrElse questionAnswer.response.ToLower = "not applicable" OrElse questionAnswer.response.ToLower = "3" Then
                                        resp = "N/A"
                                    End If

                                    DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(currentRowIndex, 2).Range.Start, resp)
                                    DirectCast(richControl.Document, SubDocument).InsertSingleLineText(prestartlist(currentRowIndex, 3).Range.Start, questionAnswer.question)

                                    questionIndex = questionIndex + 1
                                    currentRowIndex = currentRowIndex + 1

                                End While

                                ' The header row written above is deleted once the answers are in,
                                ' so the finished checklist shows only answer rows. If an
                                ' exception reaches the Catch first, this delete is skipped.
                                prestartlist.Rows(0).Delete()

                            Catch ex As Exception

                            Finally
                                ' EndUpdate runs in Finally so the table's update block is always
                                ' closed, even when filling fails partway through.
                                prestartlist.EndUpdate()
                            End Try


                        End If
                    End If
                End If

                ' Clears the checklist placeholder whether or not a table was built.
                richControl.Document.ReplaceAll("[PRESTARTCHECKLIST]", String.Empty, SearchOptions.WholeWord)


                ' Operator fields come from the JSON's supplier contact ID, and asset tags below
                ' come from its supplier machine ID. Both pass Nothing where the booking path
                ' would have a booking context.
                BookingTagsTranslation.TranslateOperatorFields(Nothing, JSONData.supplierContactID, richControl.Document)


                Dim pdfFileName As String = ""

                ' When a machine config is found, the file is named after its AssetID plus today's
                ' date. Otherwise a generated unique name is used.
                Dim spm = SupplierMachineConfigExtended.SelectSupplierMachineConfig_By_SupplierMachineID(JSONData.supplierMachineID)
                If spm IsNot Nothing Then
                    Dim assetNumber As String = spm.AssetID
                    Dim machineID As String = spm.MachineID

                    ' Splitting on the invalid file-name characters and joining the pieces drops
                    ' those characters, so an asset ID of "A:7" gives "A7 - dd-MM-yyyy.pdf".
                    Dim sanitisedFileName As String = String.Concat(assetNumber.Split(IO.Path.GetInvalidFileNameChars()))

                    pdfFileName = System.IO.Path.Combine(outFolder, String.Format("{0} - {1:dd-MM-yyyy}.pdf", sanitisedFileName, DateTime.Now))
                Else
                    pdfFileName = System.IO.Path.Combine(outFolder, String.Format("{0}.pdf", Utils.generateUniqueFileName()))
                End If

                ' A second render for the same asset on the same day replaces the earlier PDF,
                ' because an existing file at the path is deleted first.
                If File.Exists(pdfFileName) Then
                    File.Delete(pdfFileName)
                End If


                BookingTagsTranslation.translateAssetTags(Nothing, JSONData.supplierMachineID, richControl.Document)

                ' General translation runs last with booking ID 0, after all prestart-specific
                ' tags have been filled.
                BookingTagsTranslation.Translate(0, 0, CType(Nothing, BookingMessage), richControl.Document, False, 0)

                richControl.EndUpdate()

                If File.Exists(rtfFileName) Then
                    File.Delete(rtfFileName)
                End If

                pdfOptions = New PdfExportOptions()
                pdfOptions.Compressed = True
                pdfOptions.ImageQuality = PdfJpegImageQuality.High
                pdfOptions.ConvertImagesToJpeg = False

                richControl.ExportToPdf(pdfFileName, pdfOptions)

                Return pdfFileName

            Catch ex As Exception
                Return "ERROR:" & ex.Message

            Finally
                If richControl IsNot Nothing Then richControl.Dispose()
                If File.Exists(rtfFileName) Then File.Delete(rtfFileName)
            End Try

        Catch ex As Exception
            Return "ERROR:" & ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Builds a four-column table at the first [PRESTARTRESPONSE] tag, with columns for question,
    ''' Y/N/N/A, message and image, plus one row per answer. Unlike the checklist, this table keeps
    ''' its bold header row.
    ''' </summary>
    Private Shared Sub processPreStartAnswers(JSONData As PrestartHeader, ByRef rc As Document)
        Try
            'for prestart
            Dim PrestartResponseTag = rc.FindAll("[PRESTARTRESPONSE]", SearchOptions.WholeWord)

            If PrestartResponseTag.Length > 0 Then
                If JSONData.answers IsNot Nothing Then
                    ' answers.Count + 1 rows leaves row 0 for headers. An empty answers list
                    ' produces a table with only the header row.
                    Dim prestarttable As Table = rc.Tables.Create(PrestartResponseTag(0).Start, JSONData.answers.Count + 1, 4,
                               AutoFitBehaviorType.AutoFitToContents)

                    Try

                        prestarttable.BeginUpdate()


                        prestarttable.TableLayout = TableLayoutType.Autofit

                        Dim ics As CharacterProperties = Nothing
                        Dim cellRange As DocumentRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(0, 0).Range.Start, "QUESTION")
                        ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                        ics.Bold = True
                        DirectCast(rc, SubDocument).EndUpdateCharacters(ics)
                        prestarttable.Rows.First.Cells(0).PreferredWidthType = WidthType.Fixed
                        ' Header widths are fixed at 3.0, 0.6, 3.0 and 1.05 inches, set on the
                        ' first row's cells.
                        prestarttable.Rows.First.Cells(0).PreferredWidth = Units.InchesToDocumentsF(3.0F)


                        cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(0, 1).Range.Start, "ANSWER")
                        ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                        ics.Bold = True
                        DirectCast(rc, SubDocument).EndUpdateCharacters(ics)

                        prestarttable.Rows.First.Cells(1).PreferredWidthType = WidthType.Fixed
                        prestarttable.Rows.First.Cells(1).PreferredWidth = Units.InchesToDocumentsF(0.6F)

                        cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(0, 2).Range.Start, "RESPONSE")
                        ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                        ics.Bold = True
                        DirectCast(rc, SubDocument).EndUpdateCharacters(ics)

                        prestarttable.Rows.First.Cells(2).PreferredWidthType = WidthType.Fixed
                        prestarttable.Rows.First.Cells(2).PreferredWidth = Units.InchesToDocumentsF(3.0F)


                        cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(0, 3).Range.Start, "IMAGE")
                        ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                        ics.Bold = True
                        DirectCast(rc, SubDocument).EndUpdateCharacters(ics)
                        prestarttable.Rows.First.Cells(3).PreferredWidthType = WidthType.Fixed
                        prestarttable.Rows.First.Cells(3).PreferredWidth = Units.InchesToDocumentsF(1.05F)

                        ' Every row, header included, is aligned to the left margin.
                        For Each row As TableRow In prestarttable.Rows
                            row.TableRowAlignment = TableRowAlignment.Left
                        Next

                        Dim currentRowIndex As Integer = 1
                        Dim questionIndex As Integer = 1
                        While questionIndex <= JSONData.answers.Count
                            Dim questionAnswer As PrestartAnswer = JSONData.answers(questionIndex - 1)

                            cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(currentRowIndex, 0).Range.Start, questionAnswer.question)
                            ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                            ics.Bold = False
                            DirectCast(rc, SubDocument).EndUpdateCharacters(ics)


                            Dim resp As String = "N"
                            ' Uses the same response mapping as the checklist, so "1" and "yes"
                            ' print as Y, "3" and "not applicable" print as N/A, and all other
                            ' values print as N.
                            If questionAnswer.response.ToLower = "yes" OrElse questionAnswer.response.ToLower = "1" Then
                                resp = "Y"
                            ElseIf questionAnswer.response.ToLower = "n/a" OrElse questionAnswer.response.ToLower = "not applicable" OrElse questionAnswer.response.ToLower = "3" Then
                                resp = "N/A"
                            End If


                            cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(currentRowIndex, 1).Range.Start, resp)
                            ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                            ics.Bold = False
                            DirectCast(rc, SubDocument).EndUpdateCharacters(ics)

                            If Not String.IsNullOrEmpty(questionAnswer.message) Then
                                cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(currentRowIndex, 2).Range.Start, questionAnswer.message)
                                ics = DirectCast(rc, SubDocument).BeginUpdateCharacters(cellRange)
                                ics.Bold = False
                                DirectCast(rc, SubDocument).EndUpdateCharacters(ics)
                            Else
                                ' An empty or missing message still inserts an empty string into
                                ' the response cell.
                                cellRange = DirectCast(rc, SubDocument).InsertSingleLineText(prestarttable(currentRowIndex, 2).Range.Start, "")
                            End If

                            Dim imgsig As Image = Nothing
                            Try
                                ' Image strings of 20 characters or fewer are not decoded. A
                                ' conversion or resize failure just leaves the image cell empty
                                ' for that row.
                                If Not String.IsNullOrEmpty(questionAnswer.image) AndAlso questionAnswer.image.Length > 20 Then
                                    imgsig = Utils.convertBased642Image(questionAnswer.image)
                                    If imgsig IsNot Nothing Then
                                        imgsig = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            If imgsig IsNot Nothing Then DirectCast(rc, SubDocument).Images.Insert(prestarttable(currentRowIndex, 3).Range.Start, imgsig)

                            questionIndex = questionIndex + 1
                            currentRowIndex = currentRowIndex + 1

                        End While

                    Catch ex As Exception

                    Finally
                        prestarttable.EndUpdate()
                    End Try


                End If
            End If

            ' Clears the response placeholder even when there were no answers or the table failed
            ' partway through.
            rc.ReplaceAll("[PRESTARTRESPONSE]", String.Empty, SearchOptions.WholeWord)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills hours, submission time and date, odometer and signature tags from the JSON header, and
    ''' then clears any signature tag still left.
    ''' </summary>
    Private Shared Sub processPreStartResponses(JSONData As PrestartHeader, ByRef rc As Document)
        Try

            rc.ReplaceAll("[MACHINEHOURS]", String.Format("{0:#,##0}", JSONData.machineHours), SearchOptions.WholeWord)
            ' finishTime is inserted exactly as stored in the JSON, with no parsing or
            ' reformatting.
            rc.ReplaceAll("[PRESTARTSUBMISSIONTIME]", String.Format("{0}", JSONData.finishTime), SearchOptions.WholeWord)
            ' The submission date is the current clock time at render, not a value from the JSON.
            ' In a .NET format string, "/" is replaced by the current culture's date separator.
            rc.ReplaceAll("[PRESTARTSUBMISSIONDATE]", String.Format("{0:dd/MM/yyyy}", DateTime.Now), SearchOptions.WholeWord)
            rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE1]", String.Format("{0:#,##0}", JSONData.machineHours), SearchOptions.WholeWord)
            rc.ReplaceAll("[PRESTARTENGINEHRODOMETRE2]", String.Format("{0:#,##0}", JSONData.secondmachineHours), SearchOptions.WholeWord)

            ' A signature that fails to decode or resize leaves the tag for the blanking call
            ' below.
            If Not String.IsNullOrEmpty(JSONData.signature) Then
                If JSONData.signature.Length > 0 Then
                    Try
                        Dim imgsig = Utils.convertBased642Image(JSONData.signature)
                        If imgsig IsNot Nothing Then
                            Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                            BookingTagsTranslation.replaceAnImageTagInRFTDocument("PRESTARTSIGNATURE", {img}, rc, True)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            BookingTagsTranslation.replaceATagInRFTDocument("PRESTARTSIGNATURE", "", rc, True)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Places up to three header images, image1 then image2 then image3, at [PRESTARTIMAGES], and
    ''' then clears both image tags. It returns before touching either tag when answers is Nothing.
    ''' </summary>
    Private Shared Sub processPreStartImages(JSONData As PrestartHeader, ByRef RTFDocument As Document)
        Try
            If JSONData.answers Is Nothing Then Exit Sub

            Dim imgList As New List(Of Bitmap)

            ' Unlike the booking path, these three decodes share one Try, so an exception on any
            ' image stops the remaining ones and skips the tag clearing.
            Dim imgsig As Image
            If JSONData.image1 IsNot Nothing AndAlso JSONData.image1.Length > 0 Then
                imgsig = Utils.convertBased642Image(JSONData.image1)
                If imgsig IsNot Nothing Then
                    Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                    imgList.Add(img)
                End If
            End If
            If JSONData.image2 IsNot Nothing AndAlso JSONData.image2.Length > 0 Then
                imgsig = Utils.convertBased642Image(JSONData.image2)
                If imgsig IsNot Nothing Then
                    Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                    imgList.Add(img)
                End If
            End If
            If JSONData.image3 IsNot Nothing AndAlso JSONData.image3.Length > 0 Then
                imgsig = Utils.convertBased642Image(JSONData.image3)
                If imgsig IsNot Nothing Then
                    Dim img = WHS.ResizeImage(imgsig, New Size(200, 100), True)
                    imgList.Add(img)
                End If
            End If

            If imgList.Count > 0 Then BookingTagsTranslation.replaceAnImageTagInRFTDocument("PRESTARTIMAGES", imgList.ToArray, RTFDocument, True)
            imgList.Clear()
            imgList = Nothing
            BookingTagsTranslation.replaceATagInRFTDocument("PRESTARTIMAGES", "", RTFDocument, True)
            ' There are no tip images in the JSON path, so [TIPIMAGES] is only ever cleared here.
            BookingTagsTranslation.replaceATagInRFTDocument("TIPIMAGES", "", RTFDocument, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
