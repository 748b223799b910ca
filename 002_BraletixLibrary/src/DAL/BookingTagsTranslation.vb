' Fills placeholder tags written as [TAG] in booking messages and in rich-text documents with
' values read from the database, and can also place images and build tables at those tags. The
' main Translate works out the customer, supplier, supplier contact and site address from the
' booking, or from a pickup/delivery record when there is no booking. It then runs a fixed
' sequence of translators, each calling a stored procedure with a mode string. Each translator
' passes the first row of the result to TranslateFromDataTable, where every upper-cased column
' name is a tag and the cell is its value. Image tags are turned into pictures first and then left
' out of text replacement. Document replacement also reaches text boxes, primary headers and
' primary footers.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Web
Imports Braletix.Library.Utils
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Office.Utils
Imports DevExpress.Office.Drawing
Imports System.IO
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.SpreadsheetSource
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Pdf
Imports Braletix.Library.Errors
Imports Braletix.Library.GlobalApp

Namespace DAL
''' <summary>
''' Every member is Shared and no state is kept between calls. Each query reads GlobalApp.UsUserID
''' and Utils.ConnectionString at the time it runs, so both must be set before any translation.
''' </summary>
Public Class BookingTagsTranslation


    ''' <summary>
    ''' Wraps the single message in a one-item list and delegates to the list overload. When message
    ''' is Nothing the list stays Nothing, and the translators then fill only RTFDocument, because
    ''' each of them checks messages before replacing text in it.
    ''' </summary>
    Public Shared Sub Translate(ByVal BookingID As Int64, ByVal BpudID As Int64, ByRef message As BookingMessage, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document, Optional ByVal AssignedRegoOnly As Boolean = False, Optional CreditId As Integer = 0)
        Dim messages As System.Collections.Generic.List(Of BookingMessage) = Nothing
        If message IsNot Nothing Then
            messages = New System.Collections.Generic.List(Of BookingMessage) From {
                message
            }
        End If

        Translate(BookingID, BpudID, messages, RTFDocument, AssignedRegoOnly, CreditId)
    End Sub


    ''' <summary>
    ''' Works out the related IDs, then runs every translator against the same messages and
    ''' document. An ID that cannot be found stays 0 and is still sent to its stored procedure. For
    ''' example, BookingID 0 with a BpudID takes the customer and site address from the
    ''' pickup/delivery record, while supplier and operator tags are queried with 0.
    ''' </summary>
    Public Shared Sub Translate(ByVal BookingID As Int64, ByVal BpudID As Int64, ByRef messages As List(Of BookingMessage), ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document, Optional ByVal AssignedRegoOnly As Boolean = False, Optional CreditId As Integer = 0)
        Dim booking As Booking = Nothing
        If BookingID > 0 Then
            booking = Booking.SelectBooking(BookingID)
        End If

        Dim SupplierContactID As Int32 = 0
        If booking IsNot Nothing Then
            SupplierContactID = booking.SupplierContactID
        End If
        Dim CustomerId As Int32 = 0
        If booking IsNot Nothing Then
            CustomerId = booking.CustomerID
        End If
        ' The customer falls back to the transportation record both when there is no booking and
        ' when the booking's CustomerID is 0.
        If CustomerId = 0 AndAlso BpudID > 0 Then
            CustomerId = BookingPickUpDelivery.getTransportationCustomerId(BpudID)
        End If
        Dim SiteAddressId As Int32 = 0
        If booking IsNot Nothing Then
            SiteAddressId = booking.SiteAddressID

        ElseIf BpudID > 0 Then
            Dim bpud As BookingPickUpDelivery = BookingPickUpDelivery.SelectBookingPickUpDelivery(BpudID)
            If bpud.Type = BookingPickUpDelivery.TypeEnum.PickUp Then
                SiteAddressId = bpud.SiteAddressID
            ElseIf bpud.SiteAddressID_To > 0 Then
                SiteAddressId = bpud.SiteAddressID_To
            End If
        End If
        Dim SupplierId As Int32 = 0
        If booking IsNot Nothing Then
            SupplierId = booking.SupplierID
        End If

        ' Credit tags are filled only when a positive CreditId is passed, and they are filled
        ' before every other translator.
        If CreditId > 0 Then
            translateInvoiceCreditTags(messages, CreditId, RTFDocument)
        End If
        ' Order matters for the document. Each ReplaceAll removes the [TAG] text it fills, so when
        ' two result sets share a column name, the translator that runs earlier in this sequence
        ' decides the value shown.
        translateStoodDownTags(messages, BookingID, RTFDocument)
        TranslateOperatorFields(messages, SupplierContactID, RTFDocument)
        translateCustomerTags(messages, CustomerId, RTFDocument)
        translateSupplierTags(messages, SupplierId, RTFDocument)
        translateCompanyTags(messages, RTFDocument)
        translateSecondCustomerTags(messages, BookingID, RTFDocument)
        TranslateMaterials(messages, BookingID, AssignedRegoOnly, RTFDocument)
        translateWebDocketTags(messages, BookingID, RTFDocument)
        translateBookingAssetTags(messages, BookingID, RTFDocument)
        translatesOffHireTags(messages, BookingID, RTFDocument)


        translateSiteAddressTags(messages, SiteAddressId, RTFDocument)
        ' The pickup/delivery translator runs only when a pickup/delivery ID is given.
        If BpudID > 0 Then
            TranslateTransportationTags(messages, BpudID, RTFDocument)
        End If
        translateBookingTags(messages, BookingID, RTFDocument)
        TranslateCustomFields(messages, BookingID, RTFDocument)
        ' Table tags take their names from the "TABLE_TAGS" tag list and change only the document.
        ' Messages are left untouched by this step.
        translateTableTags("TABLE_TAGS", BookingID, RTFDocument)

        ' translateOthers runs last, so it sees only the tags that are still unfilled in the
        ' document.
        translateOthers(messages, BookingID, RTFDocument)
    End Sub


    ''' <summary>
    ''' Builds one BookingMessage for messageType and translates its text only, passing no document.
    ''' It can then show the result to the user for editing before it is sent. The return value is
    ''' the final text, or "" when the user cancels the dialog.
    ''' </summary>
    Public Shared Function Translate(ByVal BookingID As Int64, ByVal messageType As SystemSettingsExtended.BookingMessage, ByVal ShowSMSOnSend As Boolean, ByVal BpudID As Integer, ByVal sentTo As String, Optional ByVal AssignedRegoOnly As Boolean = False, Optional CreditId As Integer = 0) As String
        Dim booking As Booking = Nothing
        If BookingID > 0 Then
            booking = Booking.SelectBooking(BookingID)

        End If

        Dim message As New BookingMessage(messageType, booking, BpudID)
        Translate(BookingID, BpudID, New List(Of BookingMessage) From {message}, CType(Nothing, DevExpress.XtraRichEdit.API.Native.Document), AssignedRegoOnly, CreditId)
        Dim MessageContent As String = message.Message
        If ShowSMSOnSend Then

            ' The dialog title defaults to the enum member's name. Five known SMS types get
            ' readable titles instead.
            Dim smstitle As String = messageType.ToString
            If messageType = SystemSettingsExtended.BookingMessage.JobSMS Then smstitle = "Job Message"
            If messageType = SystemSettingsExtended.BookingMessage.CancelledSMS Then smstitle = "Cancellation Message"
            If messageType = SystemSettingsExtended.BookingMessage.TipSMS Then smstitle = "Tip Message"
            If messageType = SystemSettingsExtended.BookingMessage.DriverSMS Then smstitle = "Driver Message"
            If messageType = SystemSettingsExtended.BookingMessage.CustomerFollowUpSMSContent Then smstitle = "Customer Follow-up"

            Dim f As New frmChangeSMSMessage(smstitle, MessageContent, Library.SMSUtils.MessageTypeExt.NA, sentTo)
            ' On OK the first message edited in the dialog becomes the result. Any other dialog
            ' result returns an empty string, so callers should treat "" as "do not send".
            If f.ShowDialog() = DialogResult.OK Then
                MessageContent = f.Messages(0).Content
            Else
                MessageContent = ""
            End If
            f.Dispose()
        End If

        Return MessageContent
    End Function

    ''' <summary>
    ''' Fills the fixed tags CUSTOMFIELD1 to CUSTOMFIELD10 from the first custom-field row of the
    ''' booking. A missing row, a missing column or a DBNull value blanks the tag, so unused
    ''' placeholders never stay visible. For example, a NULL CustomField3 replaces [CUSTOMFIELD3]
    ''' with "".
    ''' </summary>
    Private Shared Sub TranslateCustomFields(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Try
            Dim ds As DataSet = BookingCustomField.SelectAllBookingCustomField_By_BookingID(BookingID)
            Dim row As DataRow = Nothing
            If ds.Tables(0).Rows.Count > 0 Then
                row = ds.Tables(0).Rows(0)
            End If
            Dim Value As String = ""
            Dim fieldname As String
            For i As Integer = 1 To 10
                fieldname = String.Format("CustomField{0}", i)
                Value = ""
                If row IsNot Nothing Then
                    If row.Table.Columns.Contains(fieldname) AndAlso Not DBNull.Value.Equals(row(fieldname)) Then
                        Value = row(fieldname).ToString
                    End If
                End If
                If messages IsNot Nothing Then
                    replaceMessage("CUSTOMFIELD" & i, Value, messages)
                End If
                If RTFDocument IsNot Nothing Then
                    replaceATagInRFTDocument("CUSTOMFIELD" & i, Value, RTFDocument)
                End If
            Next
        Catch ex As Exception
            ' Errors here are logged and swallowed, so the rest of Translate continues. The
            ' stored-procedure translators have no handler of their own, so their exceptions reach
            ' the caller.
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every occurrence of [tag] in doc and then repeats the same work in text-box shapes
    ''' and, for a full Document, in primary headers and footers. Exceptions in each part are
    ''' swallowed, so one part that fails does not stop the others.
    ''' </summary>
    Public Shared Sub replaceATagInRFTDocument(ByVal tag As String, ByVal ReplaceText As String, ByVal doc As DevExpress.XtraRichEdit.API.Native.SubDocument, Optional ByVal replaceHeaderFooter As Boolean = True)
        If doc Is Nothing Then Return
        Try
            ' A value beginning with "<!DOCTYPE html" is inserted as formatted HTML at the first
            ' occurrence only, and then every occurrence is removed. For example, two [NOTES] tags
            ' holding an HTML value give one rendered block, and the second tag becomes empty.
            If ReplaceText.StartsWith("<!DOCTYPE html") Then
                Dim ranges As DocumentRange() = doc.FindAll(String.Format("[{0}]", tag), SearchOptions.CaseSensitive)
                If ranges.Length > 0 Then doc.InsertHtmlText(ranges(0).Start, ReplaceText)
                doc.ReplaceAll(String.Format("[{0}]", tag), "", SearchOptions.CaseSensitive)
            Else
                ' Plain values replace every occurrence directly, using a whole-word search rather
                ' than the case-sensitive search used for HTML.
                doc.ReplaceAll(String.Format("[{0}]", tag), ReplaceText, SearchOptions.WholeWord)
            End If
        Catch ex As Exception
        End Try
        ' Each text box has its own sub-document, which the main ReplaceAll does not reach, so the
        ' method recurses into it.
        Try
            ' TextBox shapes.
            For Each shp As Shape In doc.Shapes
                If shp.ShapeFormat IsNot Nothing AndAlso shp.ShapeFormat.TextBox IsNot Nothing Then
                    replaceATagInRFTDocument(tag, ReplaceText, shp.ShapeFormat.TextBox.Document)
                End If
            Next
        Catch ex As Exception
        End Try

        ' Headers and footers are reached only from a full Document. The recursive calls pass
        ' False, so a header or footer never walks the sections again.
        If replaceHeaderFooter AndAlso TypeOf doc Is DevExpress.XtraRichEdit.API.Native.Document Then
            Dim fullDoc As DevExpress.XtraRichEdit.API.Native.Document = CType(doc, DevExpress.XtraRichEdit.API.Native.Document)
            ' Header and footer.
            For Each s As Section In fullDoc.Sections
                If s.HasHeader(HeaderFooterType.Primary) Then
                    Dim sdHeader As SubDocument = Nothing
                    Try
                        ' BeginUpdateHeader must be matched by EndUpdateHeader. The Finally block
                        ' closes it even when the replacement throws, which keeps the document in
                        ' a usable edit state.
                        sdHeader = s.BeginUpdateHeader()
                        replaceATagInRFTDocument(tag, ReplaceText, sdHeader, False)
                    Catch ex As Exception
                    Finally
                        If Not sdHeader Is Nothing Then s.EndUpdateHeader(sdHeader)
                    End Try
                End If


                ' Footers follow the same begin/replace/end pattern as headers, and only the
                ' primary footer is visited.
                If s.HasFooter(HeaderFooterType.Primary) Then
                    Dim sdFooter As SubDocument = Nothing
                    Try
                        sdFooter = s.BeginUpdateFooter()
                        replaceATagInRFTDocument(tag, ReplaceText, sdFooter, False)
                    Catch ex As Exception
                    Finally
                        If Not sdFooter Is Nothing Then s.EndUpdateFooter(sdFooter)
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs the "Translate_Others" mode for the booking and fills whatever columns it returns as
    ''' tags.
    ''' </summary>
    Private Shared Sub translateOthers(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal bookingID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Others"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        ' Only Tables(0) is read, and TranslateFromDataTable uses only its first row. If the
        ' procedure returns no tables, the indexing throws back to the caller.
        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Sub
    ''' <summary>
    ''' Booking-asset tags can include images. Image columns are drawn as pictures first and then
    ''' passed as exceptions, so TranslateFromDataTable does not overwrite them with text.
    ''' </summary>
    Private Shared Sub translateBookingAssetTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal bookingID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_BookingAsset"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        ' The image tag list is fetched for this booking. Only tags that also appear as columns in
        ' the asset result are turned into pictures.
        Dim imgsTags As List(Of String) = getAllImageTags(bookingID)
        translateImageTags(imgsTags.ToArray, data.Tables(0), RTFDocument)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument, imgsTags.ToArray)
    End Sub
    ''' <summary>
    ''' Reads the comma-separated "tags" value from the first row of the "IMAGE_TAGS" result. Each
    ''' item is trimmed and upper-cased, and empty entries are dropped. For example, "Logo, sig ,,"
    ''' gives LOGO and SIG.
    ''' </summary>
    Public Shared Function getAllImageTags(ByVal bookingID As Integer) As List(Of String)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "IMAGE_TAGS"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        Dim result As New List(Of String)
        ' With no table or no rows the list is empty, so callers draw no images and exclude
        ' nothing from text replacement.
        If data.Tables.Count > 0 Then
            If data.Tables(0).Rows.Count > 0 Then
                Dim tagsArr As String() = data.Tables(0).Rows(0).Item("tags").ToString.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                result.AddRange(tagsArr.Select(Function(x) x.Trim.ToUpper))
            End If

        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills site-address tags. When no site address is known the caller passes 0, and the
    ''' procedure's result for 0 decides what those tags become.
    ''' </summary>
    Public Shared Sub translateSiteAddressTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal SiteAddressID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SiteAddressID


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_SiteAddress"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Sub

    ''' <summary>
    ''' Transportation tags come from BookingPickUpDelivery.getDataForTranslation rather than from
    ''' spTagProcessing, and are skipped for IDs of 0 or less.
    ''' </summary>
    Private Shared Sub TranslateTransportationTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BpudID As Integer, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
        If BpudID > 0 Then
            Dim data As DataTable = BookingPickUpDelivery.getDataForTranslation(BpudID)
            TranslateFromDataTable(data, messages, RTFDocument)

        End If
    End Sub

    ''' <summary>
    ''' Fills the booking's own tags through the "Translate_Booking" mode. Translate runs this after
    ''' the related-entity translators.
    ''' </summary>
    Private Shared Sub translateBookingTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingId As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingId


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Booking"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Sub

    Private Shared Sub TranslateMaterials(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal bookingid As Integer, Optional ByVal AssignedRegoOnly As Boolean = False, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingid

        params(1) = New SqlParameter("@AssignedRegoOnly", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AssignedRegoOnly

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing_Material", params)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub

    ''' <summary>
    ''' Fills supplier tags for the booking's supplier ID, which is 0 when there is no booking.
    ''' </summary>
    Private Shared Function translateSupplierTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal SupplierID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Supplier"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Function

    ''' <summary>
    ''' Web docket tags are handled like booking-asset tags: image columns are drawn as pictures,
    ''' and the remaining columns are filled as text.
    ''' </summary>
    Private Shared Sub translateWebDocketTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingID As Int64, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_WebDocket"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        Dim imgsTags As List(Of String) = getAllImageTags(BookingID)
        translateImageTags(imgsTags.ToArray, data.Tables(0), RTFDocument)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument, imgsTags.ToArray)
    End Sub
    ''' <summary>
    ''' Second-customer tags are looked up by booking ID, not by a customer ID.
    ''' </summary>
    Private Shared Sub translateSecondCustomerTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingID As Int64, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_SecondCustomer"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Sub


    ''' <summary>
    ''' Fills off-hire tags for the booking through the "Translate_OffHire" mode.
    ''' </summary>
    Private Shared Sub translatesOffHireTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_OffHire"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)
    End Sub

    ''' <summary>
    ''' Stood-down tags use the mode string "Translate_StandDown".
    ''' </summary>
    Private Shared Sub translateStoodDownTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal BookingID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_StandDown"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub

    Private Shared Sub translateInvoiceCreditTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal CreditId As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CreditId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_InvoiceCredit"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub
    ''' <summary>
    ''' Fills leave-request tags keyed by the leave request ID. Translate does not call it, so
    ''' callers use it directly.
    ''' </summary>
    Public Shared Sub translateLeaveRequest(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal leaveRequestId As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)

        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = leaveRequestId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_LeaveRequest"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub
    ''' <summary>
    ''' Fills customer tags for the given customer ID. Translate passes the booking's customer, or
    ''' the one from the transportation record.
    ''' </summary>
    Public Shared Sub translateCustomerTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal customerID As Int32, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = customerID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Customer"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub
    ''' <summary>
    ''' Fills sales-person tags for the given ID. It is not part of Translate's fixed sequence.
    ''' </summary>
    Public Shared Sub translateSalesPersonTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal SalesPersonId As Int32, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SalesPersonId

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_SalesPerson"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument)

    End Sub
    Public Shared Function translateCompanyTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing) As Boolean
        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Translate_System"

        params(1) = New SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
        Dim imgsTags As List(Of String) = getAllImageTags(0)
        translateImageTags(imgsTags.ToArray, data.Tables(0), RTFDocument)
        TranslateFromDataTable(data.Tables(0), messages, RTFDocument, imgsTags.ToArray)
    End Function

    ''' <summary>
    ''' Fills operator tags keyed by the supplier contact ID, which is 0 when there is no booking.
    ''' Image columns get the same picture handling as company tags.
    ''' </summary>
    Public Shared Sub TranslateOperatorFields(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal SupplierContactID As Integer, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
        Dim params(2) As SqlParameter


        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierContactID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Operator"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        Dim imgsTags As List(Of String) = getAllImageTags(0)
        translateImageTags(imgsTags.ToArray, data.Tables(0), RTFDocument)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument, imgsTags.ToArray)
    End Sub
    ''' <summary>
    ''' Fills asset tags for one supplier machine. The image tags are fetched with ID 0, and image
    ''' columns are drawn as pictures.
    ''' </summary>
    Public Shared Sub translateAssetTags(ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByVal SupplierMachineID As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierMachineID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "Translate_Asset"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GlobalApp.UsUserID

        Dim data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)

        Dim imgsTags As List(Of String) = getAllImageTags(0)
        translateImageTags(imgsTags.ToArray, data.Tables(0), RTFDocument)

        TranslateFromDataTable(data.Tables(0), messages, RTFDocument, imgsTags.ToArray)
    End Sub
    ''' <summary>
    ''' Collects the "img" column from every row of Images into a single image tag, with each
    ''' picture resized to fit 200 by 100. A cell is read as raw bytes when it holds a Byte() and as
    ''' a base64 string otherwise.
    ''' </summary>
    Public Shared Sub translateImageTags(ByVal Tag As String, ByVal Images As DataTable, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
        Try
            Dim imgLst As New List(Of Bitmap)
            Dim img As Image = Nothing
            ' Rows are read from last to first because replaceAnImageTagInRFTDocument inserts each
            ' picture at the same position, which reverses the list. For example, rows A, B, C
            ' give the list C, B, A, and the document then shows A B C in row order.
            For i As Integer = Images.Rows.Count - 1 To 0 Step -1
                Try
                    Dim row As DataRow = Images.Rows(i)
                    If Not DBNull.Value.Equals(row.Item("img")) Then

                        Dim ImageObject As Object = row.Item("img")
                        If ImageObject.GetType Is GetType(Byte()) Then
                            img = Utils.ConvertBytes2Image(ImageObject)
                            Dim thumbnail As Image = WHS.ResizeImage(img, New System.Drawing.Size(200, 100), True)
                            imgLst.Add(thumbnail)
                        Else
                            img = Utils.convertBased642Image(ImageObject.ToString)
                            If img IsNot Nothing Then
                                Dim thumbnail As Image = WHS.ResizeImage(img, New System.Drawing.Size(200, 100), True)
                                imgLst.Add(thumbnail)
                            End If
                        End If

                    End If
                Catch ex As Exception

                End Try
            Next
            ' When no row gives a picture, the tag is cleared so no placeholder text stays in the
            ' document.
            If imgLst.Count > 0 Then
                replaceAnImageTagInRFTDocument(Tag, imgLst.ToArray, RTFDocument)
            Else
                replaceATagInRFTDocument(Tag, "", RTFDocument)
            End If
            imgLst.Clear()
            imgLst = Nothing

        Catch ex As Exception
        Finally
            ' The Finally block clears any [Tag] text that is left, whether images were inserted
            ' or an exception happened.
            replaceATagInRFTDocument(Tag, "", RTFDocument)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a picture for each image tag that is present as a column in the first row of data. A
    ''' tag that is missing from the columns is left for other translators, and a DBNull value
    ''' leaves the tag as it is here.
    ''' </summary>
    Public Shared Sub translateImageTags(ByVal ImageTags() As String, ByVal data As DataTable, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document)
        Dim row As DataRow = Nothing

        If data.Rows.Count > 0 Then
            row = data.Rows(0)
        End If
        For Each Tag As String In ImageTags
            If row IsNot Nothing AndAlso data.Columns.Contains(Tag) Then
                If row IsNot Nothing AndAlso Not DBNull.Value.Equals(row(Tag)) Then
                    Dim ImageObject As Object = row(Tag)
                    ' A Byte() cell goes to the byte overload. Any other value is converted to
                    ' text and handled as base64.
                    If (ImageObject.GetType Is GetType(Byte())) Then
                        translateImageTag(Tag.ToUpper, CType(ImageObject, Byte()), RTFDocument)
                    Else
                        translateImageTag(Tag.ToUpper, ImageObject.ToString, RTFDocument)
                    End If


                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts the bytes into an image, shrinks it to fit ImageWidth by ImageHeight (200 by 100
    ''' unless given), and places it at the upper-cased tag. Null bytes, an unreadable image or any
    ''' error clear the tag instead.
    ''' </summary>
    Public Shared Sub translateImageTag(ByVal Tag As String, ByVal imageBytes() As Byte, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document, Optional ByVal ImageWidth As Integer = 200, Optional ByVal ImageHeight As Integer = 100)
        If imageBytes IsNot Nothing Then
            Try
                Dim im As Image = Utils.ConvertBytes2Image(imageBytes)
                If im IsNot Nothing Then
                    Dim thumbnail As Image = WHS.ResizeImage(im, New System.Drawing.Size(ImageWidth, ImageHeight), True)
                    ' The full-size image is disposed once the thumbnail exists. Only the
                    ' thumbnail is kept and inserted into the document.
                    im.Dispose()
                    replaceAnImageTagInRFTDocument(Tag.ToUpper, New System.Drawing.Bitmap() {thumbnail}, RTFDocument)
                Else
                    replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
                End If
            Catch ex As Exception
                replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
            End Try
        Else
            replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the byte overload, but the image is decoded from a base64 string. An empty
    ''' string clears the tag without trying to decode it.
    ''' </summary>
    Public Shared Sub translateImageTag(ByVal Tag As String, ByVal ImageString As String, ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document, Optional ByVal ImageWidth As Integer = 200, Optional ByVal ImageHeight As Integer = 100)
        If Not String.IsNullOrEmpty(ImageString) AndAlso ImageString.Length > 0 Then
            Try
                Dim im As Image = Utils.convertBased642Image(ImageString)
                If im IsNot Nothing Then
                    Dim thumbnail As Image = WHS.ResizeImage(im, New System.Drawing.Size(ImageWidth, ImageHeight), True)
                    im.Dispose()
                    replaceAnImageTagInRFTDocument(Tag.ToUpper, New System.Drawing.Bitmap() {thumbnail}, RTFDocument)
                Else
                    replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
                End If
            Catch ex As Exception
                replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
            End Try
        Else
            replaceATagInRFTDocument(Tag.ToUpper, "", RTFDocument)
        End If
    End Sub
    ''' <summary>
    ''' Treats each column of data as a tag named by the upper-cased column name and fills it with
    ''' the first row's value. For example, a column JobNumber holding 1042 replaces [JOBNUMBER]
    ''' with "1042". An empty table or a DBNull cell gives "", which blanks the tag.
    ''' </summary>
    Public Shared Sub TranslateFromDataTable(ByVal data As DataTable, ByRef messages As System.Collections.Generic.List(Of BookingMessage), ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document, Optional ByVal ExceptionTags() As String = Nothing)
        If data Is Nothing Then Return
        Dim row As DataRow = Nothing
        If data.Rows.Count > 0 Then
            row = data.Rows(0)
        End If
        For Each col As DataColumn In data.Columns
            Dim TagValue As String = ""
            Dim tag As String = col.ColumnName.ToUpper

            ' ExceptionTags holds upper-cased image tags, and they are compared with the
            ' upper-cased column name. This keeps picture columns from being overwritten with
            ' text.
            If ExceptionTags Is Nothing OrElse Not ExceptionTags.Contains(tag) Then
                If row IsNot Nothing AndAlso Not DBNull.Value.Equals(row(tag)) Then TagValue = row(tag).ToString

                If messages IsNot Nothing Then
                    replaceMessage(tag, TagValue, messages)
                End If

                If RTFDocument IsNot Nothing Then
                    replaceATagInRFTDocument(tag, TagValue, RTFDocument)
                End If
            End If
        Next
        row = Nothing
    End Sub

    ''' <summary>
    ''' Message-only variant for callers without a document. Unlike the document overload, it does
    ''' not check data for Nothing.
    ''' </summary>
    Public Shared Sub TranslateFromDataTable(ByVal data As DataTable, ByRef messages As System.Collections.Generic.List(Of BookingMessage), Optional ByVal ExceptionTags() As String = Nothing)
        Dim row As DataRow = Nothing
        If data.Rows.Count > 0 Then
            row = data.Rows(0)
        End If
        For Each col As DataColumn In data.Columns
            Dim TagValue As String = ""
            Dim tag As String = col.ColumnName.ToUpper

            If ExceptionTags Is Nothing OrElse Not ExceptionTags.Contains(tag) Then
                If row IsNot Nothing AndAlso Not DBNull.Value.Equals(row(tag)) Then TagValue = row(tag).ToString

                If messages IsNot Nothing Then
                    replaceMessage(tag, TagValue, messages)
                End If
            End If
        Next
        row = Nothing
    End Sub


    ''' <summary>
    ''' Passes the tag and its value to every non-null message in the list. How a message applies
    ''' the value is decided by TranslateField_New.
    ''' </summary>
    Private Shared Sub replaceMessage(ByVal tag As String, ByVal ReplaceText As String, ByRef messages As System.Collections.Generic.List(Of BookingMessage))
        For Each msg As BookingMessage In messages
            If msg IsNot Nothing Then msg.TranslateField_New(tag, ReplaceText)
        Next
    End Sub

    ''' <summary>
    ''' Inserts every bitmap at each occurrence of [tag], including in text boxes, nested text boxes
    ''' and primary headers and footers, then removes the tag text. Nothing happens when the
    ''' document or the image list is missing or empty.
    ''' </summary>
    Public Shared Sub replaceAnImageTagInRFTDocument(ByVal tag As String, ByVal imgs() As System.Drawing.Bitmap, ByVal doc As DevExpress.XtraRichEdit.API.Native.SubDocument, Optional ByVal replaceHeaderFooter As Boolean = True)
        If doc Is Nothing OrElse imgs Is Nothing OrElse imgs.Length = 0 Then Return
        ' Every image in the array is inserted at the start of every occurrence of the tag. The
        ' tag text itself is removed by ReplaceAll after the images are inserted.
        Dim ranges As DocumentRange() = doc.FindAll(String.Format("[{0}]", tag), SearchOptions.WholeWord)

        If ranges.Length > 0 Then
            Try
                For Each r As DocumentRange In ranges
                    ' The bitmaps are inserted one after another at the same start position, so
                    ' each new one lands before the previous one. An array C, B, A therefore
                    ' appears as A B C.
                    For Each i As System.Drawing.Bitmap In imgs
                        doc.Images.Insert(r.Start, i)
                    Next
                Next
            Catch ex As Exception
            End Try
        End If


        ' Text-box documents are searched, filled and cleared on their own, and so are text boxes
        ' nested one level inside them. Each shape has its own handler, so one failing shape does
        ' not stop the rest.
        Try
            ' TextBox shapes.
            For Each shp As Shape In doc.Shapes
                Try
                    If shp.ShapeFormat IsNot Nothing AndAlso shp.ShapeFormat.TextBox IsNot Nothing Then
                        Dim sd As SubDocument = shp.ShapeFormat.TextBox.Document
                        Dim r As DocumentRange() = sd.FindAll(String.Format("[{0}]", tag), SearchOptions.WholeWord)

                        If r.Length > 0 Then
                            For Each rc As DocumentRange In r
                                For Each i As System.Drawing.Bitmap In imgs
                                    sd.Images.Insert(rc.Start, i)
                                Next
                            Next
                        End If
                        sd.ReplaceAll(String.Format("[{0}]", tag), String.Empty, SearchOptions.WholeWord)

                        For Each sp As Shape In sd.Shapes
                            If sp.ShapeFormat IsNot Nothing AndAlso sp.ShapeFormat.TextBox IsNot Nothing Then
                                Dim sdChild As SubDocument = sp.ShapeFormat.TextBox.Document
                                r = sdChild.FindAll(String.Format("[{0}]", tag), SearchOptions.WholeWord)

                                If r.Length > 0 Then
                                    For Each rc As DocumentRange In r
                                        For Each i As System.Drawing.Bitmap In imgs
                                            sdChild.Images.Insert(rc.Start, i)
                                        Next
                                    Next
                                End If
                                sdChild.ReplaceAll(String.Format("[{0}]", tag), String.Empty, SearchOptions.WholeWord)
                            End If

                        Next
                    End If


                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        ' Headers and footers are visited only from a full Document, and the recursive calls pass
        ' False. Each recursive call also removes the tag text from its header or footer.
        If replaceHeaderFooter AndAlso TypeOf doc Is DevExpress.XtraRichEdit.API.Native.Document Then
            Dim fullDoc As DevExpress.XtraRichEdit.API.Native.Document = CType(doc, DevExpress.XtraRichEdit.API.Native.Document)
            ' Header and footer.
            For Each s As Section In fullDoc.Sections
                If s.HasHeader(HeaderFooterType.Primary) Then
                    Dim sdHeader As SubDocument = Nothing
                    Try
                        sdHeader = s.BeginUpdateHeader()
                        replaceAnImageTagInRFTDocument(tag, imgs, sdHeader, False)

                    Catch ex As Exception
                    Finally
                        If Not sdHeader Is Nothing Then s.EndUpdateHeader(sdHeader)
                    End Try
                End If


                If s.HasFooter(HeaderFooterType.Primary) Then
                    Dim sdFooter As SubDocument = Nothing
                    Try
                        sdFooter = s.BeginUpdateFooter()
                        replaceAnImageTagInRFTDocument(tag, imgs, sdFooter, False)

                    Catch ex As Exception
                    Finally
                        If Not sdFooter Is Nothing Then s.EndUpdateFooter(sdFooter)
                    End Try
                End If
            Next
        End If

        ' The tag text is removed here after all insertions. This runs even when no occurrence was
        ' found, and it is harmless then.
        doc.ReplaceAll(String.Format("[{0}]", tag), String.Empty, SearchOptions.WholeWord)

    End Sub

    ''' <summary>
    ''' Builds a table for each tag listed for mode, using Id and ExtendedIds. Each tag has its own
    ''' handler, so one failing tag does not stop the others. Nothing happens without a document.
    ''' </summary>
    Public Shared Sub translateTableTags(ByVal mode As String, ByVal Id As Int32, ByRef rc As Document, Optional ExtendedIds As String = "")
        If rc Is Nothing Then Exit Sub
        Dim TableTags As List(Of String) = TagUtils.getTagsAsList(mode)

        For Each Tag As String In TableTags
            Try
                translateTableTag(Tag, Id, rc, ExtendedIds)
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' The database is queried only when [tag] occurs in the document. The table is built at the
    ''' first occurrence, and then every occurrence of the tag text is removed.
    ''' </summary>
    Private Shared Sub translateTableTag(ByVal tag As String, ByVal Id As Int32, ByRef rc As Document, Optional ExtendedIds As String = "")
        Dim ranges As DocumentRange() = rc.FindAll(String.Format("[{0}]", tag), SearchOptions.WholeWord)

        If ranges.Length > 0 Then
            Dim datas As DataSet = ProcessTemplateDataFunctions.getDataOfTableTag(Id, tag, ExtendedIds)
            ' A result with no tables leaves the tag text in place, because the method exits
            ' before the final ReplaceAll.
            If datas.Tables.Count = 0 Then Exit Sub
            ' The result is expected to hold three tables: table settings in the first, one row
            ' per column definition in the second, and one row per data line in the third.
            Dim dtConfig As DataTable = datas.Tables(0)
            Dim dtHeaders As DataTable = datas.Tables(1)
            Dim dtData As DataTable = datas.Tables(2)


            ' With no data rows no table is created, but the tag is still removed below, so the
            ' placeholder disappears.
            If dtData.Rows.Count > 0 Then
                Dim nColumn As Integer = dtConfig.Rows(0).Item("NumberOfColumn")
                ' One extra row holds the headers. For example, three data rows with
                ' NumberOfColumn = 4 create a 4 by 4 table, with data filling rows 1 to 3.
                Dim tb As Table = rc.Tables.Create(ranges(0).Start, dtData.Rows.Count + 1, nColumn, AutoFitBehaviorType.AutoFitToWindow)

                Try
                    tb.BeginUpdate()
                    tb.TableLayout = TableLayoutType.Autofit
                    processTableBorders(tb, dtConfig)
                    processTableHeaders(dtHeaders, tb, rc)
                    processTableData(dtHeaders, dtData, tb, rc)
                    ' The header row is filled first and deleted afterwards when NoHeader is set.
                    ' Column widths set on that row have already been applied by then.
                    If dtConfig.Columns.Contains("NoHeader") AndAlso dtConfig.Rows(0).Item("NoHeader") Then
                        tb.Rows(0).Delete()
                    End If

                Catch ex As Exception
                Finally
                    ' EndUpdate is in the Finally block so the table leaves update mode even when
                    ' filling it fails.
                    tb.EndUpdate()
                End Try

            End If
        End If


        rc.ReplaceAll(String.Format("[{0}]", tag), String.Empty, SearchOptions.WholeWord)
    End Sub
    ''' <summary>
    ''' Sets borders from the first settings row. When isFormatTableBorder is true, the table keeps
    ''' its default borders.
    ''' </summary>
    Private Shared Sub processTableBorders(ByRef tb As DevExpress.XtraRichEdit.API.Native.Table, ByVal tbConfig As DataTable)
        tb.TableLayout = TableLayoutType.Autofit
        Dim row As DataRow = tbConfig.Rows(0)

        If Not row.Item("isFormatTableBorder") Then
            tb.Borders.Bottom.LineStyle = getTableBorderStyle(row.Item("Bottom").ToString)
            tb.Borders.Left.LineStyle = getTableBorderStyle(row.Item("Left").ToString)
            tb.Borders.Right.LineStyle = getTableBorderStyle(row.Item("Right").ToString)
            tb.Borders.Top.LineStyle = getTableBorderStyle(row.Item("Top").ToString)
            tb.Borders.InsideHorizontalBorder.LineStyle = getTableBorderStyle(row.Item("InsideHorizontalBorder").ToString)
            tb.Borders.InsideVerticalBorder.LineStyle = getTableBorderStyle(row.Item("InsideVerticalBorder").ToString)
            ' One thickness from LineThicknes is applied to all six borders. Each border still
            ' gets its own line style.
            Dim LineThicknes As Single = row.Item("LineThicknes")
            tb.Borders.Bottom.LineThickness = LineThicknes
            tb.Borders.Left.LineThickness = LineThicknes
            tb.Borders.Right.LineThickness = LineThicknes
            tb.Borders.Top.LineThickness = LineThicknes
            tb.Borders.InsideHorizontalBorder.LineThickness = LineThicknes
            tb.Borders.InsideVerticalBorder.LineThickness = LineThicknes
        End If

    End Sub
    ''' <summary>
    ''' Matches the setting against the enum member names exactly, including case. For example,
    ''' "Single" gives TableBorderLineStyle.Single, while "single", an empty value or an unknown
    ''' value gives None.
    ''' </summary>
    Private Shared Function getTableBorderStyle(ByVal style As String) As DevExpress.XtraRichEdit.API.Native.TableBorderLineStyle
        If String.IsNullOrEmpty(style) OrElse style.Length = 0 Then
            Return DevExpress.XtraRichEdit.API.Native.TableBorderLineStyle.None
        Else
            Dim values As Array = [Enum].GetValues(GetType(DevExpress.XtraRichEdit.API.Native.TableBorderLineStyle))

            For Each value As DevExpress.XtraRichEdit.API.Native.TableBorderLineStyle In values
                If value.ToString() = style Then
                    Return value
                End If
            Next
            Return DevExpress.XtraRichEdit.API.Native.TableBorderLineStyle.None
        End If

    End Function
    ''' <summary>
    ''' Same name lookup as the border style. An empty or unknown value falls back to Left, and
    ''' "Center" maps to ParagraphAlignment.Center.
    ''' </summary>
    Private Shared Function getTableCellAlignment(ByVal Alignment As String) As DevExpress.XtraRichEdit.API.Native.ParagraphAlignment
        If String.IsNullOrEmpty(Alignment) OrElse Alignment.Length = 0 Then
            Return DevExpress.XtraRichEdit.API.Native.ParagraphAlignment.Left
        Else
            Dim values As Array = [Enum].GetValues(GetType(DevExpress.XtraRichEdit.API.Native.ParagraphAlignment))

            For Each value As DevExpress.XtraRichEdit.API.Native.ParagraphAlignment In values

                If value.ToString() = Alignment Then
                    Return value
                End If
            Next
            Return DevExpress.XtraRichEdit.API.Native.ParagraphAlignment.Left
        End If

    End Function
    ''' <param name="tbConfig">dataTable of columns config</param>
    Private Shared Sub processTableHeaders(ByVal tbConfig As DataTable, ByRef tb As DevExpress.XtraRichEdit.API.Native.Table, ByRef rc As Document)
        ' Writes header cells into row 0 in config order, one per column definition. Each cell
        ' gets DisplayName, optional bold, italic and font size, a fixed width and an alignment.
        Dim characterProperties As DevExpress.XtraRichEdit.API.Native.CharacterProperties = Nothing
        Dim insertedRange As DocumentRange
        Dim col As Int32 = 0
        Dim colWidth As Single = 0.0F
        Dim fontSize As Integer = 0
        Dim isPropertyFontSizeExits As Boolean = tbConfig.Columns.Contains("fontSize")
        For i As Integer = 0 To tbConfig.Rows.Count - 1
            Dim r As DataRow = tbConfig.Rows(i)
            If isPropertyFontSizeExits Then
                fontSize = r.Item("fontSize")
            End If

            insertedRange = rc.InsertSingleLineText(tb(0, col).Range.Start, r.Item("DisplayName").ToString)
            If (r.Item("isBold") Or r.Item("isItalic") Or isPropertyFontSizeExits) Then
                characterProperties = rc.BeginUpdateCharacters(insertedRange)
                characterProperties.Bold = r.Item("isBold")
                characterProperties.Italic = r.Item("isItalic")
                ' A fontSize of 0, or a config without that column, keeps the document's default
                ' size.
                If isPropertyFontSizeExits AndAlso fontSize <> 0 Then characterProperties.FontSize = fontSize
                rc.EndUpdateCharacters(characterProperties)
            End If

            colWidth = 0.0F
            ' ColumnWidth is read as inches. For example, "1.5" makes the first-row cell a fixed
            ' 1.5 inches. An empty or unreadable value parses to 0, and that column keeps
            ' automatic width.
            Single.TryParse(r.Item("ColumnWidth").ToString, colWidth)

            If colWidth > 0 Then
                tb.Rows.First.Cells(col).PreferredWidthType = DevExpress.XtraRichEdit.API.Native.WidthType.Fixed
                tb.Rows.First.Cells(col).PreferredWidth = Units.InchesToDocumentsF(colWidth)
            End If

            ' Alignment is applied only to the inserted header text, and only when the setting is
            ' not empty.
            If r.Item("Alignment").ToString.Length > 0 Then
                Dim paraProperties = rc.BeginUpdateParagraphs(insertedRange)
                paraProperties.Alignment = getTableCellAlignment(r.Item("Alignment").ToString)
                rc.EndUpdateParagraphs(paraProperties)
            End If
            col += 1
        Next


    End Sub
    ''' <summary>
    ''' Fills data row i into table row i + 1 because row 0 holds the headers. Column y uses the
    ''' fieldName of column definition y, so the column definitions and the table's column count
    ''' must line up.
    ''' </summary>
    Private Shared Sub processTableData(ByVal tbColumns As DataTable, ByVal tbData As DataTable, ByRef tb As DevExpress.XtraRichEdit.API.Native.Table, ByRef rc As Document)
        Dim insertedRange As DocumentRange
        Dim characterProperties As DevExpress.XtraRichEdit.API.Native.CharacterProperties = Nothing
        Dim paraProperties As DevExpress.XtraRichEdit.API.Native.ParagraphProperties
        Dim isHtmlExits As Boolean = tbColumns.Columns.Contains("isHTML")
        Dim isPropertyFontSizeExits As Boolean = tbColumns.Columns.Contains("fontSize")
        Dim fontSize As Integer = 0
        Dim isCellImage As Boolean = tbData.Columns.Contains("isCellImage")
        Dim imageWidth As Integer = 200
        Dim imageHeight As Integer = 100
        Dim isImageSizeExits As Boolean = tbData.Columns.Contains("imageWidth")
        For i As Integer = 0 To tbData.Rows.Count - 1

            Dim rowData As DataRow = tbData.Rows(i)

            For y As Integer = 0 To tbColumns.Rows.Count - 1
                Dim rowColumn As DataRow = tbColumns.Rows(y)
                If tb(i + 1, y).Range IsNot Nothing Then
                    Dim fn As String = rowColumn.Item("fieldName").ToString
                    ' A cell becomes an image when its column is marked isImage, or when the data
                    ' row sets isCellImage. The per-row flag skips the first column (y > 0), so
                    ' that column keeps its text.
                    If rowColumn.Item("isImage") OrElse (isCellImage AndAlso rowData("isCellImage") AndAlso y > 0) Then
                        Dim img As Image = Nothing
                        Try
                            ' Only values longer than 20 characters are decoded as base64. Shorter
                            ' or empty values produce no image, and decode errors leave the cell
                            ' empty.
                            If Not String.IsNullOrEmpty(rowData.Item(fn)) AndAlso rowData.Item(fn).Length > 20 Then
                                img = Utils.convertBased642Image(rowData.Item(fn))
                                If img IsNot Nothing Then
                                    imageWidth = 200
                                    imageHeight = 100
                                    ' Per-row imageWidth and imageHeight override the 200 by 100
                                    ' default. Values of zero or below fall back to the default,
                                    ' and the defaults are reset for each cell.
                                    If isImageSizeExits Then
                                        imageWidth = rowData.Item("imageWidth")
                                        If imageWidth <= 0 Then imageWidth = 200
                                        imageHeight = rowData.Item("imageHeight")
                                        If imageHeight <= 0 Then imageHeight = 100

                                    End If
                                    img = WHS.ResizeImage(img, New System.Drawing.Size(imageWidth, imageHeight), True)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        If img IsNot Nothing Then rc.Images.Insert(tb(i + 1, y).Range.Start, img)


                    Else
                        Dim cellText As String = ""

                        ' A DBNull field gives an empty cell rather than the text of DBNull.
                        If Not DBNull.Value.Equals(rowData(rowColumn.Item("fieldName").ToString)) Then cellText = rowData(rowColumn.Item("fieldName").ToString).ToString

                        ' Columns marked isHTML insert the value as formatted HTML, and other
                        ' columns insert it as plain text. In both cases formatting applies to the
                        ' inserted range.
                        If isHtmlExits AndAlso rowColumn.Item("isHTML") Then
                            insertedRange = rc.InsertHtmlText(tb(i + 1, y).Range.Start, cellText)
                        Else
                            insertedRange = rc.InsertText(tb(i + 1, y).Range.Start, cellText)
                        End If

                        ' fontSize is read again for each column when the setting exists. Without
                        ' that setting it stays 0 and the default font size is kept.
                        If isPropertyFontSizeExits Then fontSize = rowColumn.Item("fontSize")
                        If (rowColumn.Item("isCellBold") Or rowColumn.Item("isCellItalic") Or isPropertyFontSizeExits) Then

                            characterProperties = rc.BeginUpdateCharacters(insertedRange)
                            characterProperties.Bold = rowColumn.Item("isCellBold")
                            characterProperties.Italic = rowColumn.Item("isCellItalic")
                            If fontSize <> 0 Then characterProperties.FontSize = fontSize

                            rc.EndUpdateCharacters(characterProperties)
                        End If

                        ' Cell alignment is set from CellAlignment through getTableCellAlignment,
                        ' and an empty value leaves the paragraph unchanged.
                        If rowColumn.Item("CellAlignment").ToString.Length > 0 Then
                            paraProperties = rc.BeginUpdateParagraphs(insertedRange)
                            paraProperties.Alignment = getTableCellAlignment(rowColumn.Item("CellAlignment").ToString)
                            rc.EndUpdateParagraphs(paraProperties)
                        End If

                    End If

                End If

            Next
        Next
    End Sub
End Class
End Namespace
