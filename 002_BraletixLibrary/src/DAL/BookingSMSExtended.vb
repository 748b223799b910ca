' Records sent SMS messages in the BookingSMS log and reads that log back. It also wraps stored
' procedures that return booking, dumpsite, job and notification data used to build messages.
' saveSentResult expands one sent message into log rows per recipient and per booking, and writes
' each row through CreateBookingSMS, which normalises the recipient before calling BookingSMS.Add.
' Most data methods build an array of SqlParameter objects and call SqlHelper against the shared
' ConnectionString, often calling the same procedure with a different @mode value to pick the
' branch. The remaining methods compose message text: some pass through to
' BookingTagsTranslation.Translate, and others fill [TAG] placeholders or join booking fields
' directly into SMS text.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.CustomerExtended
Imports Braletix.Library.CustomerContactExtended
Imports Braletix.Library.GlobalApp
Imports Braletix.Library.SMSUtils


Namespace DAL

    Public Class BookingSMSExtended

        ''' <summary>
        ''' Equals Integer.MaxValue (2147483647), the largest value an Integer can hold.
        ''' </summary>
        Public Const SMSMaxLimit As Integer = &H7FFFFFFF


        ''' <summary>
        ''' Logs one sent message as a row for each SentTo recipient and each cc recipient against
        ''' Message.BookingID. When BookingIDs lists further bookings, it also adds a row for each
        ''' SentTo recipient against each of those bookings. result is stored as the sent status on
        ''' every row. Failures inside the loops are logged and swallowed, so one bad row does not
        ''' stop the rest.
        ''' </summary>
        Public Shared Sub saveSentResult(Message As MyMessage, result As String, msgtype As SMSLogMsgType, UserSentDate As Date?)

            Dim sentTo As List(Of String) = Message.SentToAsList()
            Dim ccList As List(Of String) = Message.ccAsList()

            ' Each recipient has its own Try, so a failing insert loses only that one row.
            For Each recipient In sentTo
                Try
                    CreateBookingSMS(CInt(Message.BookingID), recipient, Message.Content, result, CInt(Message.SupplierContactID), msgtype, Message.MsgTypeExt, Message.DestId, UserSentDate)
                Catch ex As Exception
                    Errors.LogError.Write(ex)
                End Try
            Next

            ' cc recipients are logged against the primary booking only; the extra-booking loop
            ' below uses sentTo alone.
            For Each recipient In ccList
                Try
                    CreateBookingSMS(CInt(Message.BookingID), recipient, Message.Content, result, CInt(Message.SupplierContactID), msgtype, Message.MsgTypeExt, Message.DestId, UserSentDate)
                Catch ex As Exception
                    Errors.LogError.Write(ex)
                End Try
            Next

            'we have more than 1 booking: MUST
            Try
                ' BookingIDs is a comma-separated list. For example, "12,15,,18" with BookingID 12
                ' gives rows for 15 and 18: the empty segment is skipped, and 12 is skipped
                ' because the primary booking was already logged above.
                If Message.BookingIDs.Length > 0 Then
                    Dim BookingIDAsInt As Integer = 0
                    Dim BookingIds() As String = Message.BookingIDs.Split(New Char() {CChar(",")})
                    For Each strBookingId In BookingIds
                        ' A zero Length converts to False, so empty segments from doubled or
                        ' trailing commas are skipped.
                        If strBookingId.Length Then
                            ' CDbl throws on a non-numeric segment; that exception reaches the
                            ' outer handler, and the remaining segments are not processed.
                            If CDbl(strBookingId) <> Message.BookingID Then
                                Try
                                    BookingIDAsInt = 0
                                    ' TryParse leaves 0 when the segment is not a valid Integer,
                                    ' such as "1.5", which passed CDbl above; the positive check
                                    ' below then skips it, as it does zero or negative ids.
                                    Integer.TryParse(strBookingId, BookingIDAsInt)

                                    If BookingIDAsInt > 0 Then
                                        For Each recipient In sentTo
                                            Try
                                                CreateBookingSMS(BookingIDAsInt, recipient, Message.Content, result, CInt(Message.SupplierContactID), msgtype, Message.MsgTypeExt, Message.DestId, UserSentDate)
                                            Catch ex As Exception
                                                Errors.LogError.Write(ex)
                                            End Try
                                        Next
                                    End If
                                Catch ex As Exception
                                    Errors.LogError.Write(ex)
                                End Try
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Normalises one recipient and adds a single log row through BookingSMS.Add, recording
        ''' UsUserID as the sending user and storing type and typeExt as their Integer values.
        ''' Returns True whenever Add returns; any exception from Add passes to the caller, which in
        ''' saveSentResult logs it per row.
        ''' </summary>
        Public Shared Function CreateBookingSMS(bookingID As Integer, recipient As String, message As String,
                                                SentStatus As String, SupplierContactID As Integer,
                                                type As SMSLogMsgType,
                                                typeExt As MessageTypeExt, DestId As Integer, UserSentDate As Date?)

            If String.IsNullOrEmpty(recipient) Then recipient = ""

            'trim whitespaces
            recipient = Replace(LTrim(RTrim(recipient)), " ", "")

            ' After trimming, every space is removed, so " 04 12 34 " becomes "041234". The result
            ' is then capped at 80 characters, so a longer recipient is stored cut to its first
            ' 80.
            Dim tmpRecipient As Object = recipient
            If (tmpRecipient.Length > 80) Then
                tmpRecipient = recipient.Substring(0, 80)
            End If

            ' tmpRecipient is held as Object, so it is converted back to String for Add.
            BookingSMS.Add(bookingID, CType(tmpRecipient, String), message, UsUserID, SentStatus, SupplierContactID, CInt(type), CInt(typeExt), DestId, UserSentDate)

            Return True
        End Function

        ''' <summary>
        ''' Searches the SMS log through BookingSMS_SMSLog in "search" mode and returns its first
        ''' result table. Each filter is sent as DBNull when unset: a date whose year is 1900 or
        ''' earlier, such as Date.MinValue, or a customerid of zero or less.
        ''' </summary>
        Public Shared Function SearchSMSLog(fromDate As Date, todate As Date, customerid As Integer) As System.Data.DataTable

            Dim arParams() As SqlParameter = New SqlParameter(3) {}

            arParams(0) = New SqlParameter("@fromdate", SqlDbType.DateTime)
            arParams(0).Direction = ParameterDirection.Input
            ' Any date within 1900 itself fails this test and is sent as DBNull, while 1 Jan 1901
            ' is sent as given.
            If (fromDate.Year > 1900) Then
                arParams(0).Value = fromDate
            Else
                arParams(0).Value = DBNull.Value
            End If

            arParams(1) = New SqlParameter("@todate", SqlDbType.DateTime)
            arParams(1).Direction = ParameterDirection.Input
            If (todate.Year > 1900) Then
                arParams(1).Value = todate
            Else
                arParams(1).Value = DBNull.Value
            End If

            arParams(2) = New SqlParameter("@customerid", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            If (customerid > 0) Then
                arParams(2).Value = customerid
            Else
                arParams(2).Value = DBNull.Value
            End If

            arParams(3) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = "search"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingSMS_SMSLog", arParams).Tables(0)
        End Function

        ''' <summary>
        ''' Calls the same procedure in "Customer" mode with no other parameters and returns its
        ''' first table.
        ''' </summary>
        Public Shared Function SearchSMSLog_GetCustomerList() As System.Data.DataTable
            Dim arParams() As SqlParameter = New SqlParameter(0) {}
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "Customer"
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingSMS_SMSLog", arParams).Tables(0)
        End Function

        ''' <summary>
        ''' Reads the first table of GetNotificationsByOperatorID for one supplier contact and
        ''' message status; errors are rethrown to the caller rather than logged.
        ''' </summary>
        Public Shared Function GetNotificationsByOperatorID(SupplierContactID As Integer, MessageStatus As Integer) As DataTable
            Dim dt As DataTable
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = SupplierContactID

            ' Sent as SmallInt, so MessageStatus has to fit the range -32768 to 32767.
            arParams(1) = New SqlParameter("@MessageStatus", SqlDbType.SmallInt)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = MessageStatus

            Try
                dt = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "GetNotificationsByOperatorID", arParams).Tables(0)

            Catch ex As Exception
                Throw ex
            End Try

            Return dt

        End Function

        ''' <summary>
        ''' Passes the booking id string, transportation id string, mode and session id to
        ''' spSendJobDetails. Returns the whole DataSet, so callers can read every result table the
        ''' procedure returns for the chosen mode.
        ''' </summary>
        Public Shared Function sendJobDetails(BookingIDs As String, TransportationIds As String, mode As String, SessionId As String) As DataSet

            Dim arParams(3) As SqlParameter

            arParams(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = mode

            arParams(2) = New SqlParameter("@TransportationIds", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = TransportationIds

            arParams(3) = New SqlParameter("@SessionId", SqlDbType.VarChar)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = SessionId

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spSendJobDetails", arParams)

        End Function

        ''' <summary>
        ''' Reads BookingSMS_Select_ByBookingID through ExecuteScalar, which takes only the first
        ''' column of the first row. Returns False when that value is 0 or -1 and True for any other
        ''' value; failures are logged and give False.
        ''' </summary>
        Public Shared Function CheckSMSSentByBookingID(BookingID As Integer) As Boolean
            Dim arParams(0) As SqlParameter

            arParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingID

            Dim iCount As Integer = -1

            Try
                ' An empty result makes ExecuteScalar return Nothing, which CType turns into 0, so
                ' the answer is False.
                iCount = CType(SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "BookingSMS_Select_ByBookingID", arParams), Integer)
                If iCount = -1 Then Return False
                If iCount = 0 Then Return False
                Return True
            Catch ex As Exception
                ' The nested Try keeps a failure during logging from escaping; that second write
                ' pairs the original message with the logging exception.
                Try
                    ' A ThreadAbortException is not logged, and the runtime raises it again when
                    ' the Catch ends.
                    If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                        Errors.LogError.Write(ex.Message & Constants.vbNewLine & ex.StackTrace, ex)
                        Return False
                    End If
                Catch sEx As Exception
                    Errors.LogError.Write(ex.Message & Constants.vbNewLine & ex.StackTrace, sEx)
                    Return False
                End Try
            End Try

        End Function

        ''' <summary>
        ''' Uses inline parameterised SQL to check whether any BookingSMS row links the booking to
        ''' the operator, matching OperatorID against SupplierContactID. Only whether a row exists
        ''' matters; the selected constant is not read.
        ''' </summary>
        Public Shared Function wasSMSSentToOperator(BookingID As Integer, OperatorID As Integer) As Boolean
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingID

            arParams(1) = New SqlParameter("@OperatorID", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = OperatorID

            Dim strSQL As String = "select 1 from BookingSMS where BookingID=@BookingID and SupplierContactID=@OperatorID"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, strSQL, arParams)
            Return (ds.Tables(0).Rows.Count > 0)
        End Function

        ''' <summary>
        ''' Loads every log row for a booking as BookingSMS objects built from each DataRow. Returns
        ''' Nothing, not an empty list, both when no rows come back and when the query fails, so
        ''' callers must check for Nothing.
        ''' </summary>
        Public Shared Function SelectBookingSMSByBookingID(BookingID As Integer) As List(Of BookingSMS)


            Dim arParams(0) As SqlParameter

            arParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingID

            Dim lstBooingSMS As New List(Of BookingSMS)


            Try
                Using ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                                "BookingSMS_Select_ByBookingID", arParams)

                    ' Returning from inside the Using block still disposes ds.
                    If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing

                    For Each dr As DataRow In ds.Tables(0).Rows
                        lstBooingSMS.Add(New BookingSMS(dr))
                    Next

                End Using

                Return lstBooingSMS

            Catch ex As Exception

                Try
                    ' Uses the same logging pattern as CheckSMSSentByBookingID; every failure path
                    ' ends at the final Return Nothing.
                    If Not TypeOf ex Is System.Threading.ThreadAbortException Then
                        Errors.LogError.Write(ex.Message & Constants.vbNewLine & ex.StackTrace, ex)
                    End If
                Catch sEx As Exception
                    Errors.LogError.Write(ex.Message & Constants.vbNewLine & ex.StackTrace, sEx)
                End Try
            End Try

            Return Nothing

        End Function

        Public Shared Sub confirmedByBookingID(BookingID As Long)
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "ConfirmedByID"

            arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = BookingID

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "BookingSMS_SMSLog", arParams)

        End Sub

        Public Shared Function GetBookingsDumpsiteForEmail(BookingIDS As String) As DataTable
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDS

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "QUALIDIED_DUMPSITE_EMAIL"

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        Public Shared Function getTipIDS(BookingIDS As String) As DataTable
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDS

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "IDS"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
        End Function

        ''' <summary>
        ''' Uses "TIP_EMAILS" mode and, unlike the neighbouring wrappers, returns the whole DataSet
        ''' rather than its first table.
        ''' </summary>
        Public Shared Function getTipEmails(BookingIDS As String) As DataSet
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDS

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "TIP_EMAILS"


            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams)

        End Function

        Public Shared Function GetBookingsDumpsiteForSMS(BookingIDs As String) As DataTable
            Dim arParams(1) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "QUALIDIED_DUMPSITE_SMS"

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Uses "TRANSLATE" mode with the id list and user id; dumpsiteID is optional and is only
        ''' sent when positive.
        ''' </summary>
        Public Shared Function translateManyBookings(BookingIDs As String, userID As Integer, Optional ByVal dumpsiteID As Integer = 0) As DataTable
            Dim arParams(3) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            arParams(1) = New SqlParameter("@userID", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = userID

            arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = "TRANSLATE"

            ' When dumpsiteID is 0 or less, the fourth slot stays Nothing; SqlHelper skips null
            ' entries when attaching parameters, so @DumpSiteID is not sent.
            If dumpsiteID > 0 Then
                arParams(3) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
                arParams(3).Direction = ParameterDirection.Input
                arParams(3).Value = dumpsiteID
            End If

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
        End Function


        ''' <summary>
        ''' Uses "GET_INTERNAL_JOB" mode filtered by dumpsite; DumpsiteID is sent as given, even
        ''' when it is 0.
        ''' </summary>
        Public Shared Function getInternalJobNumbersByDumpSiteAndBookingIDs(BookingIDs As String, DumpsiteID As Integer) As DataTable
            Dim arParams(2) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            arParams(1) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = DumpsiteID

            arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = "GET_INTERNAL_JOB"

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Shared Function getInternalJobNumbersByCustomerIDAndBookingIDs(BookingIDs As String, CustomerID As Integer) As DataTable
            Dim arParams(2) As SqlParameter

            arParams(0) = New SqlParameter("@BookingIDs", SqlDbType.VarChar, 4000)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingIDs

            arParams(1) = New SqlParameter("@CustomerID", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = CustomerID

            arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = "GET_INTERNAL_JOB_BY_CUSTOMER"

            Try
                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TipSMSAndMessageFunctions", arParams).Tables(0)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Builds a one-line summary of a booking's attachments, with entries joined by ", ". Each
        ''' entry is the abbreviation, or with isFull the name and price, followed by its sizes in
        ''' brackets joined by ",". For example, attachment A with sizes 6 and 8 and attachment B
        ''' with none give "A (6,8), B". Any failure is logged and returns an empty string.
        ''' </summary>
        Public Shared Function GetAttachmentString(BookingID As Integer, Optional isFull As Boolean = False) As String
            Try
                Dim Result As String = String.Empty
                Dim ds As DataSet = BookingExtended.SelectAllBookingAttachmentsByBookingID(BookingID, isFull)
                If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then

                    Dim sizes As String = ""
                    Dim attach As String = ""

                    Dim i As Integer = 0
                    For Each dr As DataRow In ds.Tables(0).Rows
                        Dim objAttachment As Attachment = Attachment.SelectAttachment(CType(dr("AttachmentID"), Integer))

                        attach = ""

                        If objAttachment IsNot Nothing Then
                            If isFull Then
                                ' :c2 formats Price as currency with two decimals in the current
                                ' culture.
                                attach = $"{objAttachment.AttachmentName} - {dr("Price"):c2}"
                            Else
                                attach = objAttachment.Abbreviation
                            End If
                            ' sizes is reset for each attachment so the previous row's sizes are
                            ' not carried over.
                            sizes = ""

                            Using dsSizes As DataSet =
                                BookingExtended.SelectAllBookingAttachmentSizesForBooking(BookingID _
                                                                                     , CType(dr("AttachmentID"), Integer))
                                If dsSizes IsNot Nothing AndAlso dsSizes.Tables(0).Rows.Count > 0 Then

                                    For Each drSizes As DataRow In dsSizes.Tables(0).Rows

                                        ' The comma is added only after the first size, giving
                                        ' "6,8" rather than ",6,8".
                                        sizes += CType(IIf(sizes.Length > 0, ",", ""),
                                                              String) + drSizes("AttachmentSize").ToString

                                    Next

                                End If
                            End Using

                            If sizes.Length > 0 Then
                                attach += $" ({sizes})"
                            End If
                        End If

                        i += 1

                        ' Follows the same separator rule as the sizes: ", " goes only between
                        ' entries.
                        Result += CType(IIf(Result.Length > 0, ", ", ""), String) + attach
                    Next

                End If

                Return Result

            Catch ex As Exception

                Errors.LogError.Write(ex)
                Return ""

            End Try


        End Function

        ''' <summary>
        ''' The message methods below all delegate to BookingTagsTranslation.Translate, converting
        ''' the booking id to Long. Arguments a method does not take are filled with False, 0 or an
        ''' empty string.
        ''' </summary>
        Public Shared Function GetSMSMessage(messageType As SystemSettingsExtended.BookingMessage, bookingID As Integer, ShowSMSOnSend As Boolean, Optional AssignedRegoOnly As Boolean = False,
                                             Optional ByVal sentTo As String = "") As String
            Return BookingTagsTranslation.Translate(CLng(bookingID), messageType, ShowSMSOnSend, 0, sentTo, AssignedRegoOnly, 0)
        End Function

        Public Shared Function getMessage(messageType As SystemSettingsExtended.BookingMessage, BookingId As Integer) As String
            Return BookingTagsTranslation.Translate(CLng(BookingId), messageType, False, 0, String.Empty, False, 0)
        End Function

        ''' <summary>
        ''' Looks up the credit's booking through Credits.getCreditBookingId, then passes CreditId
        ''' as the last argument.
        ''' </summary>
        Public Shared Function getCreditMessage(messageType As SystemSettingsExtended.BookingMessage, CreditId As Integer) As String
            Return BookingTagsTranslation.Translate(CLng(Credits.getCreditBookingId(CreditId)), messageType, False, 0, String.Empty, False, CreditId)
        End Function

        ''' <summary>
        ''' Overload for callers that already hold the booking id, so no lookup is made.
        ''' </summary>
        Public Shared Function getCreditMessage(messageType As SystemSettingsExtended.BookingMessage, CreditId As Integer, bookingId As Integer) As String
            Return BookingTagsTranslation.Translate(CLng(bookingId), messageType, False, 0, String.Empty, False, CreditId)
        End Function

        ''' <summary>
        ''' The only overload that forwards a caller-supplied value, BpudID, in the fourth position.
        ''' </summary>
        Public Shared Function getMessage(messageType As SystemSettingsExtended.BookingMessage, BpudID As Integer, ShowSMSOnSend As Boolean, BookingId As Integer, sentTo As String) As String
            Return BookingTagsTranslation.Translate(CLng(BookingId), messageType, ShowSMSOnSend, BpudID, sentTo, False, 0)
        End Function

        ''' <summary>
        ''' Replaces every occurrence of "[tagName]" in Message with value.ToString, changing the
        ''' caller's string through ByRef. For example, tagName "JOBNAME" and value "Dig" turn "Job
        ''' [JOBNAME]" into "Job Dig". value must not be Nothing, since ToString is called on it.
        ''' </summary>
        Private Shared Sub TranslateByTagName(tagName As String, ByVal value As Object, ByRef Message As String)
            Dim tag As String = "[" & tagName & "]"

            If Message.Contains(tag) Then
                Message = Message.Replace(tag, value.ToString)
            End If
        End Sub

        ''' <summary>
        ''' Fills EmailContent and EmailSubject from the estimation settings' quote templates,
        ''' replacing the quote and user tags in both. Both outputs are cleared first, so they come
        ''' back empty when the quote is not found. Errors are rethrown.
        ''' </summary>
        Public Shared Sub GetEstimationQuoteEmailMessages(QuoteID As Integer, userID As Integer, ByRef EmailContent As String, ByRef EmailSubject As String)
            Try
                EmailContent = ""
                EmailSubject = ""

                Dim objQuote As EstimationQuote = EstimationQuote.SelectEstimationQuote(QuoteID)

                If objQuote IsNot Nothing Then
                    ' The templates come from the settings; the quote and user only supply the tag
                    ' values.
                    Dim objSetting As EstimationSetting = EstimationSetting.SelectEstimationSetting()
                    EmailContent = objSetting.QuoteEmailContent
                    EmailSubject = objSetting.QuoteEmailSubject

                    objSetting = Nothing

                    'Translate Quote  
                    TranslateByTagName(EstimationQuoteTag.JOBNAME.ToString(), objQuote.JobName, EmailContent)
                    ' An enum value's ToString gives its member name, so these tags read
                    ' "[JOBNAME]" and "[QUOTENUMBER]".
                    TranslateByTagName(EstimationQuoteTag.JOBNAME.ToString(), objQuote.JobName, EmailSubject)

                    TranslateByTagName(EstimationQuoteTag.QUOTENUMBER.ToString(), objQuote.QuoteNumber, EmailContent)
                    TranslateByTagName(EstimationQuoteTag.QUOTENUMBER.ToString(), objQuote.QuoteNumber, EmailSubject)

                    'Translate UserInfo
                    Dim objUser As User = User.SelectUser(userID, "")
                    If objUser IsNot Nothing Then
                        TranslateByTagName(EstimationQuoteTag.USEREMAIL.ToString(), objUser.Email, EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USEREMAIL.ToString(), objUser.Email, EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERFULLNAME.ToString(), objUser.FullName, EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERFULLNAME.ToString(), objUser.FullName, EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERPOSITION.ToString(), objUser.Position, EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERPOSITION.ToString(), objUser.Position, EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERMOBILE.ToString(), objUser.Mobile, EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERMOBILE.ToString(), objUser.Mobile, EmailSubject)

                    Else

                        ' Without a user, the user tags are still replaced, with empty text, so no
                        ' raw user tags remain in the email.
                        TranslateByTagName(EstimationQuoteTag.USEREMAIL.ToString(), "", EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USEREMAIL.ToString(), "", EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERFULLNAME.ToString(), "", EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERFULLNAME.ToString(), "", EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERPOSITION.ToString(), "", EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERPOSITION.ToString(), "", EmailSubject)

                        TranslateByTagName(EstimationQuoteTag.USERMOBILE.ToString(), "", EmailContent)
                        TranslateByTagName(EstimationQuoteTag.USERMOBILE.ToString(), "", EmailSubject)

                    End If
                    objUser = Nothing
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Builds the cancellation SMS: a fixed prefix, then the first three letters of the
        ''' DayOfWeek name with day/month unpadded, the short time, the customer abbreviation, and
        ''' the address with its UBD reference. For example, a booking on Monday 5 March starts "JOB
        ''' CANCELLATION: Mon 5/3".
        ''' </summary>
        Public Shared Function GetCancellationSMSText(BookingInfo As Booking, UserID As Integer) As String
            Dim SMS As String = ""

            SMS += "JOB CANCELLATION: "
            SMS += BookingInfo.BookingDate.DayOfWeek.ToString.Substring(0, 3) & " " & BookingInfo.BookingDate.Day.ToString & "/" & BookingInfo.BookingDate.Month.ToString
            SMS += ", " & FormatDateTime(BookingInfo.BookingTime, DateFormat.ShortTime)
            SMS += ", " & BookingInfo.CustomerAbbreviation

            ' A street name containing "&" is treated as a corner: "cnr" takes the place of the
            ' street number, as in "cnr Smith & Jones St Suburb".
            If BookingInfo.StreetName.Contains("&") Then
                SMS += ", cnr " & BookingInfo.StreetName & " " & RTrim(BookingInfo.StreetType) & " " & BookingInfo.Suburb
                SMS += ", " & BookingInfo.UBDRef
            Else
                SMS += ", " & BookingInfo.StreetNum & " " & BookingInfo.StreetName & " " & RTrim(BookingInfo.StreetType) & " " & BookingInfo.Suburb
                SMS += ", " & BookingInfo.UBDRef
            End If


            ' Appended with no separator, so the notice follows the UBD reference directly.
            SMS += "*PLEASE NOTE THIS JOB IS CANCELLED*"

            Return SMS
        End Function

        ''' <summary>
        ''' Builds the standard job SMS. It starts with the same date, time, customer and address as
        ''' the cancellation text. It then adds the contact name and number, the machine
        ''' abbreviation, each attachment abbreviation with its sizes, COD, extra information, a
        ''' reply request and the sending user's name. Each optional part is left out when its
        ''' lookup returns nothing.
        ''' </summary>
        Public Shared Function GetSMSText(BookingInfo As Booking, UserID As Integer) As String
            Dim SMS As String = ""

            SMS += BookingInfo.BookingDate.DayOfWeek.ToString.Substring(0, 3) & " " & BookingInfo.BookingDate.Day.ToString & "/" & BookingInfo.BookingDate.Month.ToString
            SMS += ", " & FormatDateTime(BookingInfo.BookingTime, DateFormat.ShortTime)
            SMS += ", " & BookingInfo.CustomerAbbreviation


            If BookingInfo.StreetName.Contains("&") Then
                SMS += ", cnr " & BookingInfo.StreetName & " " & RTrim(BookingInfo.StreetType) & " " & BookingInfo.Suburb
                SMS += ", " & BookingInfo.UBDRef
            Else

                ' IsLot puts "Lot " before the street number; corner addresses never get the lot
                ' prefix.
                If BookingInfo.IsLot Then
                    SMS += ", Lot "
                Else
                    SMS += ", "
                End If

                SMS += BookingInfo.StreetNum & " " & BookingInfo.StreetName & " " & RTrim(BookingInfo.StreetType) & " " & BookingInfo.Suburb
                SMS += ", " & BookingInfo.UBDRef
            End If

            Dim objCC As CustomerContact = CustomerContact.SelectCustomerContact(BookingInfo.CustomerContactID)
            If objCC IsNot Nothing Then
                SMS += ", " & objCC.ContactName & "-" & objCC.ContactNumber
            End If

            ' A machine id of zero or less means no machine part is added.
            Dim iMachID As Integer = BookingExtended.SelectBookingMachine(BookingInfo.BookingID)
            If iMachID > 0 Then
                Dim mach As Machine = Machine.SelectMachine(iMachID)
                If mach IsNot Nothing Then
                    SMS += ", " & mach.Abbreviation
                End If
            End If

            Dim attachs As DataSet = BookingExtended.SelectAllBookingAttachmentsByBookingID(BookingInfo.BookingID, False)

            If attachs IsNot Nothing AndAlso attachs.Tables(0).Rows.Count > 0 Then
                For Each dr As DataRow In attachs.Tables(0).Rows
                    Dim attach As Attachment = Attachment.SelectAttachment(CType(dr("AttachmentID"), Integer))
                    If attach IsNot Nothing Then
                        SMS += ", " & attach.Abbreviation

                        Dim sizes As DataSet =
                            BookingExtended.SelectAllBookingAttachmentSizesForBooking(BookingInfo.BookingID,
                                                                                      CType(dr("AttachmentID"),
                                                                                            Integer))
                        If sizes IsNot Nothing AndAlso sizes.Tables(0).Rows.Count > 0 Then
                            For Each Sz As DataRow In sizes.Tables(0).Rows
                                ' Sizes follow the abbreviation separated by spaces, as in ", A 6
                                ' 8", unlike the bracketed list in GetAttachmentString.
                                SMS += " " & Sz("AttachmentSize").ToString
                            Next
                        End If
                    End If
                Next

            End If


            If BookingInfo.PaymentTypeID = 2 Then
                SMS += ", COD"
            End If

            If BookingInfo.SMSExtraInformation <> "" Then
                SMS += ", " & BookingInfo.SMSExtraInformation
            End If

            ' The period is added with no leading space, so the text reads "..., COD.Pls Reply To
            ' Confirm".
            SMS += ".Pls Reply To Confirm"

            Dim objUser As User = User.SelectUser(UserID, "")

            If objUser IsNot Nothing Then
                SMS += ", Thanks " & objUser.FullName
            End If

            Dim strMsg As String = SMS

            ' With ShowSMSOnSend set, the text is shown in a modal edit dialog that blocks until
            ' it closes. OK returns the first message's edited content; any other result returns
            ' an empty string, so callers get "" when the user cancels.
            If GlobalApp.Settings.ShowSMSOnSend Then
                Dim frmSMS As New frmChangeSMSMessage("SMS", strMsg, MessageTypeExt.NA, "")
                If frmSMS.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strMsg = frmSMS.Messages(0).Content
                Else
                    strMsg = ""
                End If
                frmSMS = Nothing
            End If

            Return strMsg

        End Function

    End Class

End Namespace
