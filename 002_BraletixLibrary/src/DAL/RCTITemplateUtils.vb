' Builds an RCTI PDF for a supplier's dockets from an RTF template and can then email it. The
' public processRCITTemplate loads header and detail data, chooses the PDF name, records the
' docket IDs in the caller's list, and passes the header row, details and template bytes to the
' private overload. That overload fills the template in a RichEditControl and exports the PDF.
' SendEmail translates tags in the subject and body from the same header table and attaches the
' file. Each stage checks the cancellation token, skipping the check when the default token is
' passed, and reports outcomes through a returned status string.
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraPrinting
Imports System.Threading
Imports System.IO
Imports DevExpress.Office
Imports DevExpress.Office.Utils
Imports Braletix.Library.SMSUtils

Namespace DAL
    ''' <summary>
    ''' All members are Shared and hold no state, so data moves between them only through parameters
    ''' and the DataSet loaded by the public method.
    ''' </summary>
    Public Class RCTITemplateUtils
        ''' <summary>
        ''' Returns a status string. It is empty when Emails is empty, "Cancelled" when the token
        ''' fires, a message when data is missing, or a success or failure message for the email.
        ''' processedDockets is filled before the PDF is built, so it holds the IDs even if the
        ''' email later fails.
        ''' </summary>
        Public Shared Function processRCITTemplate(docketIds As List(Of Long),
                                                SupplierID As Integer,
                                                templateContent As Byte(),
                                                RCTIFolder As String,
                                                RCTIDate As DateTime,
                                                DateTo As DateTime,
                                                Emails As String,
                                                ByRef processedDockets As List(Of Long),
                                                token As CancellationToken) As String

            ' Comparing against CancellationToken.None lets callers pass the default token to mean
            ' "never cancel". The same guard is repeated before each costly step below.
            If token <> CancellationToken.None AndAlso
               token.IsCancellationRequested Then Return "Cancelled"

            ' Docket IDs are joined into one comma list, so IDs 101 and 102 become "101,102". The
            ' result must hold at least two tables, with the header first and the details second.
            Dim dsData As DataSet =
                ProcessTemplateDataFunctions.getPrintRCTIUsingTemplate(String.Join(",", docketIds.ToArray), SupplierID, RCTIDate)
            ' The code below reaches both tables only by these names, so the table order from the
            ' query is a precondition.
            dsData.Tables(0).TableName = "Header"
            dsData.Tables(1).TableName = "details"
            ' Both checks run before any file work, so missing data returns without touching the
            ' output folder.
            If dsData.Tables("Header").Rows.Count = 0 Then Return "Data header not found"
            If dsData.Tables("details").Rows.Count = 0 Then Return "Detail data not found"

            ' The first detail row's Docket_Number becomes the supplier invoice number. It is
            ' written into the header row so it travels with the header table that later drives
            ' tag translation, and it is used in the default file name.
            Dim suppInvNo As String = CStr(dsData.Tables("details").Rows(0)("Docket_Number"))
            dsData.Tables("Header").Rows(0)("SUPPLIER_INV_NUMBER") = suppInvNo
            ' AcceptChanges commits the edited value so the header row no longer reads as
            ' modified.
            dsData.Tables("Header").AcceptChanges()

            If token <> CancellationToken.None AndAlso
               token.IsCancellationRequested Then Return "Cancelled"

            Dim pdfFileName As String = ""
            ' For one client ID the file is named after the supplier and the last day of DateTo's
            ' month. Every other client gets the invoice number and the supplier name.
            If GlobalApp.ActiveConnection.ClientID = "BEB123" Then
                ' Month end is found by taking the first of DateTo's month, adding a month and
                ' stepping back one day. A DateTo in mid-February becomes the first of February,
                ' then the first of March, then the last day of February, written as dd.MM.yyyy.
                Dim fDate = New DateTime(DateTo.Year, DateTo.Month, 1, 0, 0, 0)
                fDate = fDate.AddMonths(1).AddDays(-1)
                pdfFileName = $"{dsData.Tables("Header").Rows(0)("SUPPLIERNAME")} {fDate:dd.MM.yyyy}"
                ' The name is cleaned with underscores as the replacement before ".pdf" is
                ' appended, so only the text built from data passes through
                ' MakeSureFileNameIsValid.
                pdfFileName = Utils.MakeSureFileNameIsValid(pdfFileName, "_")
                pdfFileName = $"{pdfFileName}.pdf"
            Else
                ' Example: invoice number 5001 and supplier name S1 give "RCTI # 5001 - S1", and
                ' the file becomes "RCTI # 5001 - S1.pdf".
                pdfFileName = $"RCTI # {suppInvNo} - {dsData.Tables("Header").Rows(0)("SUPPLIERNAME")}"
                pdfFileName = Utils.MakeSureFileNameIsValid(pdfFileName, "_")
                pdfFileName = $"{pdfFileName}.pdf"
            End If
            Dim PDFFile As String = Path.Combine(RCTIFolder, pdfFileName)

            ' An older PDF with the same name is removed first. The File.Exists check before
            ' emailing can then pass only for a file written by this run, so a cancelled run never
            ' sends a stale file.
            If File.Exists(PDFFile) Then File.Delete(PDFFile)

            ' Each DocketID is added once to the caller's ByRef list, and IDs already present from
            ' earlier calls are skipped. A cancellation mid-loop returns with the list partly
            ' filled.
            For Each rw As DataRow In dsData.Tables("details").Rows
                If token <> CancellationToken.None AndAlso
                   token.IsCancellationRequested Then Return "Cancelled"
                If Not processedDockets.Contains(CLng(rw("DocketID"))) Then
                    processedDockets.Add(CLng(rw("DocketID")))
                End If
            Next

            If token <> CancellationToken.None AndAlso
               token.IsCancellationRequested Then Return "Cancelled"

            ' The overload returns silently on cancellation and gives no result. Success is
            ' therefore judged later by whether the PDF file exists.
            processRCITTemplate(dsData.Tables("Header").Rows(0),
                                dsData.Tables("details"),
                                templateContent,
                                PDFFile,
                                token)
            'Send Email
            If Emails.Length > 0 Then
                ' The sender is the current user, looked up by ID. Its Email and FullName are used
                ' as the from address and name. A missing user ends with a status message and no
                ' email.
                Dim usr As Object = User.SelectUser(GlobalApp.UsUserID, "")
                If Not usr Is Nothing Then
                    If PDFFile.Length > 0 Then
                        If File.Exists(PDFFile) Then
                            'send Email rcti file
                            Dim err = SendEmail(CType(usr, User),
                                                Emails,
                                                PDFFile,
                                                dsData.Tables("Header"),
                                                token)
                            ' SendEmail yields an empty string on success and the error text
                            ' otherwise. Both messages show only the file name, without its
                            ' folder.
                            If err.Length = 0 Then
                                Return $"Send {Path.GetFileName(PDFFile)} to {Emails} successfully!"
                            Else
                                Return $"Send {Path.GetFileName(PDFFile)} to {Emails} FAILED: {err}"
                            End If
                        Else
                            ' Reached when the overload returned before exporting, for example on
                            ' cancellation, so no PDF exists to attach.
                            Return $"No email sent because invalid file {PDFFile}"
                        End If
                    Else
                        Return $"There is no PDF file to send to {Emails}"
                    End If
                Else
                    Return $"Invalid user id {GlobalApp.UsUserID}, Email {Emails} not sent"
                End If
            Else
                ' An empty status is returned whenever no recipients are given, whether or not the
                ' PDF was produced.
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Builds the subject and body from the stored RCTI email templates, replaces their tags
        ''' with header-table values and then company tags, and sends the PDF as the only
        ''' attachment. It returns whatever EmailUtils.SendEmail returns, which the caller treats as
        ''' success when empty. Otherwise it returns "Cancelled" or the message of an exception
        ''' thrown by the send.
        ''' </summary>
        Private Shared Function SendEmail(usr As User,
                                         emails As String,
                                         pdfFile As String,
                                         data As DataTable,
                                         Optional token As CancellationToken = Nothing) As String
            Dim content = ""
            Dim subject = ""
            ' A missing template row or DBNull columns leave both strings empty. The subject then
            ' falls back to "RCTI", while the body may stay empty.
            Dim drTemplate = SystemSettingsExtended.getRCTIEmailTemplates()
            If Not drTemplate Is Nothing Then
                If Not IsDBNull(drTemplate("RCTIEmailSubject")) Then subject = drTemplate("RCTIEmailSubject").ToString()
                If Not IsDBNull(drTemplate("RCTIEmailContent")) Then content = drTemplate("RCTIEmailContent").ToString()
            End If
            If subject.Length = 0 Then subject = "RCTI"
            ' Both texts are wrapped in BookingMessage objects so the translation calls can
            ' rewrite them as one list. The translated text is read back from each object's
            ' Message when sending.
            Dim emailcontent As New BookingMessage(content, 0)
            Dim emailsubject As New BookingMessage(subject, 0)
            Dim emailMessages As New List(Of BookingMessage)
            emailMessages.Add(emailcontent)
            emailMessages.Add(emailsubject)

            If token <> CancellationToken.None AndAlso
               token.IsCancellationRequested Then Return "Cancelled"

            'Translate data tags
            BookingTagsTranslation.TranslateFromDataTable(data, emailMessages, Nothing, Nothing)

            If token <> CancellationToken.None AndAlso
               token.IsCancellationRequested Then Return "Cancelled"

            'Translate company tags
            BookingTagsTranslation.translateCompanyTags(emailMessages, Nothing)
            ' Exceptions from the send are caught and turned into their message, so the caller
            ' builds a FAILED status instead of the exception propagating.
            Try
                ' The PDF path is passed as a one-element array, making it the single attachment.
                ' The message is marked with MessageTypeExt.SupplierEmail and carries the
                ' cancellation token into the send.
                Return EmailUtils.SendEmail(emailcontent.Message,
                                   emails,
                                   emailsubject.Message,
                                   String.Empty,
                                   usr.Email,
                                   usr.FullName,
                                    New String() {pdfFile},
                                    GlobalApp.UsUserID,
                                    0L,
                                    0L,
                                    MessageTypeExt.SupplierEmail,
                                    token,
                                    "")
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Fills an RTF template and writes it to PDFFileName. The template bytes go to a uniquely
        ''' named temp .rtf file that a RichEditControl loads. Company tags and then header-table
        ''' tags are replaced, a ten-column detail table is built at the first
        ''' [SUPPLIER_WORK_COMPLETED] placeholder, every placeholder is removed, and the document is
        ''' exported. Every cancellation check comes before the export, so a cancelled call writes
        ''' no PDF, and the outer Finally deletes the temp file on every exit path.
        ''' </summary>
        Private Shared Sub processRCITTemplate(HeaderRow As DataRow,
                                                Details As DataTable,
                                                templateContent As Byte(),
                                                PDFFileName As String,
                                                token As CancellationToken)

            If token <> CancellationToken.None AndAlso
                token.IsCancellationRequested Then Return

            Dim ext As String = ".rtf"
            ' A new GUID per call gives each run its own temp file name, so runs do not overwrite
            ' each other's template.
            Dim templateFile As String = _dorvirio.Attachment.Utils.getFileTempPath($"{Guid.NewGuid.ToString()}{ext}")
            Try
            ' FileMode.Create truncates any existing file. The Using block closes the stream
            ' before LoadDocument opens the same path.
            Using fs As New FileStream(templateFile, FileMode.Create, FileAccess.Write)
                fs.Write(templateContent, 0, templateContent.Length)
            End Using
            Using richeditor As New RichEditControl
                ' BeginUpdate suspends layout while the document is edited. The matching EndUpdate
                ' comes after the table and placeholder work.
                richeditor.BeginUpdate()
                richeditor.LoadDocument(templateFile)
                If token <> CancellationToken.None AndAlso
                    token.IsCancellationRequested Then Return

                'translate company tags
                BookingTagsTranslation.translateCompanyTags(Nothing, richeditor.Document)

                If token <> CancellationToken.None AndAlso
                    token.IsCancellationRequested Then Return

                ' Tags are translated from the whole header table, after the company tags. The
                ' detail table is not used for tags, only for the rows drawn below.
                BookingTagsTranslation.TranslateFromDataTable(
                                    HeaderRow.Table, Nothing, richeditor.Document, Nothing)

                If token <> CancellationToken.None AndAlso
                    token.IsCancellationRequested Then Return

                'Draw Table
                Dim ranges As DocumentRange() = richeditor.Document.FindAll("[SUPPLIER_WORK_COMPLETED]",
                                                          SearchOptions.WholeWord)
                ' Without the placeholder no table is drawn, and the PDF holds only the translated
                ' template text.
                If ranges.Length > 0 Then
                    ' The table needs one row per detail row, plus one header row and one totals
                    ' row. For example, 3 detail rows give 5 table rows, with the totals at index
                    ' 4.
                    Dim nRows = Details.Rows.Count
                    nRows = nRows + 1
                    nRows = nRows + 1
                    ' The table is inserted only at the first match. Any later matches are simply
                    ' blanked by ReplaceAll below.
                    Dim oTable As Table = richeditor.Document.Tables.Create(ranges(0).Start,
                                                                            nRows, 10,
                                                                            AutoFitBehaviorType.FixedColumnWidth)
                    ' This 8-point size is used for all table text, body cells included.
                    Dim fontSizeHeader As Single = 8
                    Try
                        oTable.BeginUpdate()
                        If token <> CancellationToken.None AndAlso
                            token.IsCancellationRequested Then
                            Return
                        End If

                        ' Layout switches to Autofit after creation. Each header cell then gets a
                        ' fixed preferred width in inches: 0.7, 1, 1, 0.7, 0.4, 0.5, 0.7, 0.7, 0.7
                        ' and 0.7, or 7.1 inches in all.
                        oTable.TableLayout = TableLayoutType.Autofit
                        oTable.HorizontalAlignment = TableHorizontalAlignment.Center
                        Dim instert As DocumentRange
                        Dim characterProperties As CharacterProperties
                        Dim paragraphProperties As ParagraphProperties

                        ' Each header cell follows the same steps: insert the label at the cell
                        ' start, make it bold at 8 points and centred, then fix the cell width and
                        ' align it to the bottom so one-line and two-line labels sit level.
                        instert = richeditor.Document.InsertSingleLineText(oTable(0, 0).Range.Start, "Job Date")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(0).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(0).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(0).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        instert = richeditor.Document.InsertSingleLineText(oTable(0, 1).Range.Start, "Customer")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(1).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(1).PreferredWidth = Units.InchesToDocumentsF(1)
                        oTable.Rows.First.Cells(1).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        instert = richeditor.Document.InsertSingleLineText(oTable(0, 2).Range.Start, "Description")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(2).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(2).PreferredWidth = Units.InchesToDocumentsF(1)
                        oTable.Rows.First.Cells(2).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        instert = richeditor.Document.InsertSingleLineText(oTable(0, 3).Range.Start, "Docket No.")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(3).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(3).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(3).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        ' InsertHtmlText is used wherever a label needs the <br> line break,
                        ' giving two-line headers such as Qty over Hrs.
                        instert = richeditor.Document.InsertHtmlText(oTable(0, 4).Range.Start, "Qty<br>Hrs")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(4).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(4).PreferredWidth = Units.InchesToDocumentsF(0.4)
                        oTable.Rows.First.Cells(4).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        ' The tax name from application settings appears in the rate, both
                        ' subtotal, tax and total labels, so the headers follow the configured tax
                        ' name.
                        Dim taxName = GlobalApp.Settings.TaxName
                        instert = richeditor.Document.InsertHtmlText(oTable(0, 5).Range.Start, $"Rate<br>Ex. {taxName}")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(5).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(5).PreferredWidth = Units.InchesToDocumentsF(0.5)
                        oTable.Rows.First.Cells(5).VerticalAlignment = TableCellVerticalAlignment.Bottom
                        ' Word wrap is enabled on the narrow money columns so their two-part
                        ' labels can break within the fixed width.
                        oTable.Rows.First.Cells(5).WordWrap = True

                        instert = richeditor.Document.InsertHtmlText(oTable(0, 6).Range.Start, $"Sub Total<br>Ex. {taxName}")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(6).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(6).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(6).VerticalAlignment = TableCellVerticalAlignment.Bottom
                        oTable.Rows.First.Cells(6).WordWrap = True

                        instert = richeditor.Document.InsertSingleLineText(oTable(0, 7).Range.Start, $"{taxName}")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(7).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(7).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(7).VerticalAlignment = TableCellVerticalAlignment.Bottom

                        instert = richeditor.Document.InsertHtmlText(oTable(0, 8).Range.Start, $"Sub Total<br>Inc. {taxName}")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(8).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(8).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(8).VerticalAlignment = TableCellVerticalAlignment.Bottom
                        oTable.Rows.First.Cells(8).WordWrap = True

                        instert = richeditor.Document.InsertHtmlText(oTable(0, 9).Range.Start, $"Total Price<br>Inc. {taxName}")
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Center
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        oTable.Rows.First.Cells(9).PreferredWidthType = WidthType.Fixed
                        oTable.Rows.First.Cells(9).PreferredWidth = Units.InchesToDocumentsF(0.7)
                        oTable.Rows.First.Cells(9).VerticalAlignment = TableCellVerticalAlignment.Bottom
                        oTable.Rows.First.Cells(9).WordWrap = True


                        'Detail
                        Dim rowIdx = 1
                        Dim dr As DataRow
                        ' Detail rows are grouped by a "CustomerID-Docket_Number" key; customer 7
                        ' and docket 15 give "7-15". Groups keep the order of their first row, and
                        ' rows of one group need not be adjacent in Details.
                        Dim CustDockets As New List(Of String)
                        For Each rw As DataRow In Details.Rows
                            Dim custID = $"{rw("CustomerID")}-{rw("Docket_Number")}"
                            If Not CustDockets.Contains(custID) Then
                                CustDockets.Add(custID)
                            End If
                        Next

                        ' Amounts are Decimal so currency sums avoid binary rounding. subtotalinc
                        ' is reset for each group, while subTotalEx and subTotalTax run across the
                        ' whole table.
                        Dim qty As Decimal = 0
                        Dim unitprice As Decimal = 0
                        Dim gstpercent As Decimal = 0
                        Dim extax As Decimal
                        Dim gst As Decimal
                        Dim subtotalinc As Decimal = 0
                        Dim subTotalEx As Decimal = 0
                        Dim subTotalTax As Decimal = 0
                        Dim dets As New List(Of DataRow)
                        ' Each group rescans every detail row to collect its members, so the work
                        ' grows with groups times rows. Every detail row falls in exactly one
                        ' group, so rowIdx ends on the last table row, which becomes the totals
                        ' row.
                        For i = 0 To CustDockets.Count - 1
                            If token <> CancellationToken.None AndAlso
                                token.IsCancellationRequested Then Return
                            dets.Clear()
                            For Each rw As DataRow In Details.Rows
                                If $"{rw("CustomerID")}-{rw("Docket_Number")}" = CustDockets(i) Then
                                    dets.Add(rw)
                                End If
                            Next
                            subtotalinc = 0
                            For n = 0 To dets.Count - 1
                                If token <> CancellationToken.None AndAlso
                                    token.IsCancellationRequested Then Return
                                dr = dets(n)
                                ' Only a group's first line shows the booking date and customer
                                ' name. Later lines get empty text in those cells, so the group
                                ' reads as one block.
                                If n = 0 Then
                                    ' In a .NET custom format, the "/" in dd/MM/yyyy is replaced
                                    ' by the current culture's date separator.
                                    instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 0).Range.Start, $"{dr("Booking_Date"):dd/MM/yyyy}")
                                    characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                    characterProperties.FontSize = fontSizeHeader
                                    richeditor.Document.EndUpdateCharacters(characterProperties)
                                    instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 1).Range.Start, dr("Customer_Name").ToString())
                                    characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                    characterProperties.FontSize = fontSizeHeader
                                    richeditor.Document.EndUpdateCharacters(characterProperties)
                                Else
                                    richeditor.Document.InsertSingleLineText(oTable(rowIdx, 0).Range.Start, "")
                                    richeditor.Document.InsertSingleLineText(oTable(rowIdx, 1).Range.Start, "")
                                End If

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 2).Range.Start, dr("Item_Description").ToString())
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 3).Range.Start, dr("Docket_Number").ToString())
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Center
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                ' The row values are converted implicitly from Object to Decimal.
                                ' A DBNull in any of these three columns throws here.
                                qty = dr("Item_Qty")
                                unitprice = dr("Item_UnitPrice")
                                gstpercent = dr("GSTPercent")
                                ' The ex-tax line amount is rounded to cents half away from zero,
                                ' and tax is computed from that rounded amount. For example, qty
                                ' 2.5 at 13.33 gives 33.325, which rounds to 33.33. At 10 percent,
                                ' tax of 3.333 becomes 3.33, and the inc-tax cell shows 36.66.
                                extax = unitprice * qty
                                extax = Math.Round(extax, 2, MidpointRounding.AwayFromZero)

                                gst = Math.Round((extax * gstpercent) / 100D, 2, MidpointRounding.AwayFromZero)

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 4).Range.Start, $"{qty:0.00}")
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Center
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                ' Money cells use the c2 format, so the currency symbol and
                                ' separators follow the current culture. Money is right-aligned,
                                ' while quantity and docket number are centred.
                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 5).Range.Start, $"{unitprice:c2}")
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Right
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 6).Range.Start, $"{extax:c2}")
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Right
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 7).Range.Start, $"{gst:c2}")
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Right
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 8).Range.Start, $"{extax + gst:c2}")
                                paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                paragraphProperties.Alignment = ParagraphAlignment.Right
                                richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                characterProperties.FontSize = fontSizeHeader
                                richeditor.Document.EndUpdateCharacters(characterProperties)

                                ' Each line adds its already-rounded ex-tax and tax amounts. The
                                ' grand totals therefore equal the sum of the printed line values,
                                ' with no further rounding.
                                subtotalinc += extax + gst
                                subTotalEx += extax
                                subTotalTax += gst

                                ' The group's inc-tax total goes only on its last line, and
                                ' earlier lines get an empty Total Price cell. A one-line group
                                ' shows date, customer and total on the same row.
                                If n = dets.Count - 1 Then
                                    instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 9).Range.Start, $"{subtotalinc:c2}")
                                    paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                                    paragraphProperties.Alignment = ParagraphAlignment.Right
                                    richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                                    characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                                    characterProperties.FontSize = fontSizeHeader
                                    richeditor.Document.EndUpdateCharacters(characterProperties)
                                Else
                                    instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 9).Range.Start, "")
                                End If

                                rowIdx += 1
                            Next
                        Next

                        'Total Row
                        oTable.MergeCells(oTable(rowIdx, 0), oTable(rowIdx, 5))

                        ' After columns 0 to 5 of the totals row are merged, the row has five
                        ' cells. Indexes 1, 2 and 4 then fall under the Sub Total Ex, tax and
                        ' Total Price headers, and index 3 (Sub Total Inc) stays empty.
                        instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 0).Range.Start, $"TOTALS")
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Right
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)

                        instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 1).Range.Start, $"{subTotalEx:c2}")
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Right
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)

                        instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 2).Range.Start, $"{subTotalTax:c2}")
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Right
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)

                        ' The grand total is ex-tax plus tax. It matches the sum of the per-group
                        ' totals shown in the last column.
                        instert = richeditor.Document.InsertSingleLineText(oTable(rowIdx, 4).Range.Start, $"{subTotalEx + subTotalTax:c2}")
                        paragraphProperties = richeditor.Document.BeginUpdateParagraphs(instert)
                        paragraphProperties.Alignment = ParagraphAlignment.Right
                        richeditor.Document.EndUpdateParagraphs(paragraphProperties)
                        characterProperties = richeditor.Document.BeginUpdateCharacters(instert)
                        characterProperties.Bold = True
                        characterProperties.FontSize = fontSizeHeader
                        richeditor.Document.EndUpdateCharacters(characterProperties)

                    Finally
                        ' EndUpdate sits in Finally so the table's update block is closed even
                        ' when a cancellation returns from inside the Try.
                        oTable.EndUpdate()
                    End Try
                End If
                ' Every placeholder is cleared, whether or not a table was drawn, so the tag text
                ' never reaches the PDF.
                richeditor.Document.ReplaceAll("[SUPPLIER_WORK_COMPLETED]", String.Empty, SearchOptions.WholeWord)

                richeditor.EndUpdate()

                ' The template is already loaded into the control, so its temp file can be deleted
                ' now. The outer Finally repeats the check for paths that return or throw earlier.
                If File.Exists(templateFile) Then File.Delete(templateFile)

                'Export to pdf
                If token <> CancellationToken.None AndAlso
                    token.IsCancellationRequested Then Return
                ' Output is compressed. High JPEG quality is set, while conversion of other images
                ' to JPEG is turned off.
                Dim options As PdfExportOptions = New PdfExportOptions()
                options.Compressed = True
                options.ImageQuality = PdfJpegImageQuality.High
                options.ConvertImagesToJpeg = False
                ' Writes to the path the caller cleared beforehand and later checks with
                ' File.Exists before emailing.
                richeditor.ExportToPdf(PDFFileName, options)
            End Using
            Finally
                If File.Exists(templateFile) Then File.Delete(templateFile)
            End Try
        End Sub
    End Class
End Namespace
