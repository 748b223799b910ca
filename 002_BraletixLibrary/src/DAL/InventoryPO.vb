' Fills a stored purchase-order document template with one order's data and exports the result as
' a PDF. It returns the PDF path, an empty string when there is no template or the user cancels
' the save dialog, or "ERROR:" followed by the exception message. processInventoryPOTemplate
' writes the template bytes to a temporary file and loads them into an off-screen RichEditControl.
' translatePOOrder then replaces the header tags, and an item table is built at the [ITEMS]
' placeholder. Edits happen between BeginUpdate and EndUpdate, and the control and temporary file
' are released in a Finally block.
Imports System.IO
Imports DevExpress.Office.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports _dorvirio.Attachment

Namespace DAL
    Public Class InventoryPO
        ''' <summary>
        ''' The ByRef InventoryPOemplateFile receives the template's stored name before the dialog
        ''' is shown, so it is set even when the call returns "" or an error.
        ''' </summary>
        Public Shared Function processInventoryPOTemplate(ByVal Id As Long,
                                                                    Optional ByVal AskSavePDF As Boolean = False,
                                                                    Optional ByRef InventoryPOemplateFile As String = "") As String
            Try

                ' The first row supplies TemplateContent, the document bytes, and TemplateName; an
                ' empty table ends the call with "" rather than an error.
                Dim TemplateContent As DataTable = ProcessTemplateUtils.getTemplateContent("PurchaseOrder_template_print", Id)
                If TemplateContent.Rows.Count = 0 Then Return ""
                Dim PDFFileName As String = ""
                Dim row As DataRow = TemplateContent.Rows(0)
                If row Is Nothing Then Return "ERROR:Cannot find template"

                Dim FileData() As Byte = CType(row("TemplateContent"), Byte())
                Dim FileExt As String = Path.GetExtension(CStr(row("TemplateName"))).ToLower
                ' The GUID keeps each run's temporary copy apart, and keeping the template's
                ' extension lets LoadDocument recognise the same document format.
                Dim TempFileName As String = _dorvirio.Attachment.Utils.getFileTempPath(Guid.NewGuid.ToString & FileExt)

                InventoryPOemplateFile = row("TemplateName").ToString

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
                    ' Without the dialog the PDF is named after the template: "PO Template.docx"
                    ' becomes "PO Template.pdf". That name then goes with the temporary folder
                    ' through EnsureFileNameDoesNotExist, whose result is used as the export path.
                    Dim iName As String = Path.GetFileNameWithoutExtension(InventoryPOemplateFile)
                    PDFFileName = String.Format("{0}.pdf", iName)
                    PDFFileName = Utils.EnsureFileNameDoesNotExist(_dorvirio.Attachment.Utils.getTMPFolder(), PDFFileName, True)

                End If

                ' Table 0 holds the order header used for tag replacement and table 1 the item
                ' lines. Both checks run after the save path was chosen, so a missing order is
                ' reported only then.
                Dim DS As DataSet = POOrders.rptPOOrder(Id)
                If DS Is Nothing Then Return "ERROR:Cannot find the PO"
                If DS.Tables(0).Rows.Count = 0 Then Return "ERROR:Cannot find the PO"

                Dim rch As RichEditControl = Nothing
                Try
                    'read the file and save as pdf
                    Using fileStream As FileStream = New FileStream(TempFileName, FileMode.Create, FileAccess.Write)
                        fileStream.Write(FileData, 0, FileData.Length)
                    End Using

                    rch = New RichEditControl
                    ' Matched by the EndUpdate after the table is built; if an exception skips it,
                    ' the control is still disposed in Finally.
                    rch.BeginUpdate()
                    rch.LoadDocument(TempFileName)

                    Dim RTFDocument As Document

                    Dim BookingMessagesTable As List(Of BookingMessage) = Nothing
                    RTFDocument = rch.Document
                    ' Company tags are replaced first, with no booking message list. The document
                    ' is read back from the control before each helper call because the helpers
                    ' take it ByRef.
                    Call BookingTagsTranslation.translateCompanyTags(BookingMessagesTable, RTFDocument)

                    RTFDocument = rch.Document
                    Call translatePOOrder(DS.Tables(0), RTFDocument)


                    Dim POItems As DataTable = DS.Tables(1)
                    ' Only the first [ITEMS] occurrence receives the table. The ReplaceAll after
                    ' this block clears every occurrence, including the one the table was inserted
                    ' at. It also runs when there are no items, so the placeholder never reaches
                    ' the PDF.
                    Dim iPOlist() As DocumentRange = DirectCast(rch.Document, SubDocument).FindAll("[ITEMS]", SearchOptions.WholeWord)

                    If iPOlist.Length > 0 Then
                        If POItems.Rows.Count > 0 Then
                            ' One extra row is reserved for headings: with 4 items the table gets
                            ' 5 rows, row 0 for headings and rows 1 to 4 for items, each with
                            ' description, quantity and unit columns.
                            Dim t As Table = DirectCast(rch.Document, SubDocument).Tables.Create(iPOlist(0).Start, POItems.Rows.Count + 1, 3, AutoFitBehaviorType.AutoFitToContents)
                            Try
                                t.BeginUpdate()
                                t.TableLayout = TableLayoutType.Autofit
                                Dim tableCellStyle As CharacterProperties = Nothing
                                ' Each heading is inserted and then made bold through a
                                ' BeginUpdateCharacters/EndUpdateCharacters pair on the returned
                                ' range; every Begin needs its End before the next edit.
                                Dim rString As DocumentRange = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(0, 0).Range.Start, "ITEM DESCRIPTION")
                                tableCellStyle = DirectCast(rch.Document, SubDocument).BeginUpdateCharacters(rString)
                                tableCellStyle.Bold = True
                                DirectCast(rch.Document, SubDocument).EndUpdateCharacters(tableCellStyle)
                                t.Rows.First.Cells.Item(0).PreferredWidthType = WidthType.Fixed
                                ' Fixed widths are set only on the heading row's cells: 5 inches
                                ' for description, 0.6 for quantity and 1.0 for units, 6.6 inches
                                ' in all.
                                t.Rows.First.Cells.Item(0).PreferredWidth = Units.InchesToDocumentsF(5)

                                rString = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(0, 1).Range.Start, "QTY")
                                tableCellStyle = DirectCast(rch.Document, SubDocument).BeginUpdateCharacters(rString)
                                tableCellStyle.Bold = True
                                DirectCast(rch.Document, SubDocument).EndUpdateCharacters(tableCellStyle)
                                Dim paragraphProperties As ParagraphProperties = DirectCast(rch.Document, SubDocument).BeginUpdateParagraphs(rString)
                                paragraphProperties.Alignment = ParagraphAlignment.Center
                                DirectCast(rch.Document, SubDocument).EndUpdateParagraphs(paragraphProperties)

                                rString = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(0, 2).Range.Start, "UNITS")
                                tableCellStyle = DirectCast(rch.Document, SubDocument).BeginUpdateCharacters(rString)
                                tableCellStyle.Bold = True
                                DirectCast(rch.Document, SubDocument).EndUpdateCharacters(tableCellStyle)
                                paragraphProperties = DirectCast(rch.Document, SubDocument).BeginUpdateParagraphs(rString)
                                paragraphProperties.Alignment = ParagraphAlignment.Center
                                DirectCast(rch.Document, SubDocument).EndUpdateParagraphs(paragraphProperties)

                                t.Rows.First.Cells.Item(1).PreferredWidthType = WidthType.Fixed
                                t.Rows.First.Cells.Item(1).PreferredWidth = Units.InchesToDocumentsF(0.6F)
                                t.Rows.First.Cells.Item(2).PreferredWidthType = WidthType.Fixed
                                t.Rows.First.Cells.Item(2).PreferredWidth = Units.InchesToDocumentsF(1.0F)

                                Dim iRow As Integer = 1
                                For i As Integer = 1 To POItems.Rows.Count
                                    Dim row1 As DataRow = POItems.Rows(i - 1)
                                    ' iRow advances with i, so data row i-1 lands in table row i.
                                    ' CStr throws on a null InventoryName, ending in "ERROR:",
                                    ' while UOM uses ToString, so a null unit leaves its cell
                                    ' empty.
                                    rString = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(iRow, 0).Range.Start, CStr(row1("InventoryName")))
                                    ' Quantities get thousands separators and no decimals, e.g.
                                    ' 1234 prints as "1,234".
                                    rString = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(iRow, 1).Range.Start, String.Format("{0:#,##0}", row1("Qty")))
                                    Dim paragraphProperties2 As ParagraphProperties = DirectCast(rch.Document, SubDocument).BeginUpdateParagraphs(rString)
                                    paragraphProperties2.Alignment = ParagraphAlignment.Center
                                    DirectCast(rch.Document, SubDocument).EndUpdateParagraphs(paragraphProperties2)
                                    rString = DirectCast(rch.Document, SubDocument).InsertSingleLineText(t(iRow, 2).Range.Start, row1("UOM").ToString)
                                    Dim paragraphProperties3 As ParagraphProperties = DirectCast(rch.Document, SubDocument).BeginUpdateParagraphs(rString)
                                    paragraphProperties3.Alignment = ParagraphAlignment.Center

                                    DirectCast(rch.Document, SubDocument).EndUpdateParagraphs(paragraphProperties3)
                                    iRow += 1

                                Next

                            Finally
                                ' Closing the table update in Finally keeps the table consistent
                                ' when a cell insert throws; the exception still reaches the Catch
                                ' below.
                                t.EndUpdate()
                            End Try

                        End If
                    End If
                    DirectCast(rch.Document, SubDocument).ReplaceAll("[ITEMS]", String.Empty, SearchOptions.WholeWord)

                    rch.EndUpdate()
                    ' The loaded template file is no longer needed once editing ends, and any
                    ' existing PDF at the target path is removed so the export writes a new file.
                    If File.Exists(TempFileName) Then File.Delete(TempFileName)
                    If File.Exists(PDFFileName) Then File.Delete(PDFFileName)

                    Dim xportOptions As New PdfExportOptions
                    xportOptions.Compressed = True
                    xportOptions.ImageQuality = PdfJpegImageQuality.High
                    ' Images keep their original encoding instead of being converted to JPEG.
                    xportOptions.ConvertImagesToJpeg = False
                    rch.ExportToPdf(PDFFileName, xportOptions)
                    Return PDFFileName
                Catch ee As Exception
                    ' This handler covers writing, loading, editing and exporting; the outer one
                    ' covers template lookup, the dialog and loading the order data.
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
        ''' Replaces one tag per header column, the tag being the upper-cased column name; a column
        ''' PONumber holding 1001 turns tag PONUMBER into "1001". DBNull values, or a table with no
        ''' rows, give "", so each column's tag is still cleared. Looking up the row by the
        ''' upper-cased name relies on DataRow column access ignoring case.
        ''' </summary>
        Private Shared Sub translatePOOrder(ds As DataTable, ByRef RTFDocument As Document)

            Dim row As DataRow = Nothing
            If ds.Rows.Count > 0 Then row = ds.Rows(0)

            For Each column As DataColumn In ds.Columns
                Dim value As String = ""
                Dim TAG As String = column.ColumnName.ToUpper
                If Not row Is Nothing Then
                    If Not DBNull.Value.Equals(row(TAG)) Then
                        value = row(TAG).ToString
                    End If
                End If
                If Not RTFDocument Is Nothing Then
                    BookingTagsTranslation.replaceATagInRFTDocument(column.ColumnName.ToUpper, value, RTFDocument, True)
                End If

            Next
            row = Nothing
        End Sub

    End Class

End Namespace
