' Creates, stores and emails estimation quotes, and wraps the booking, docket and
' operator-assignment data calls of the shared webExtended class. A quote number is the next
' internal job number with the user's prefix in front. getQuoteSavePath turns that number into a
' per-quote folder under the configured quote location. CreateEstimationQuotePDF renders the quote
' report into that folder, and CreateQuotePDF and EmailEstimationQuote both build on it. The AH_
' send methods build one MyMessage per booking and try SMS and then push, depending on the
' operator's preference. The remaining methods run a single SQL statement or stored procedure
' through SqlHelper, and several of them turn an empty result into Nothing.
Imports Braletix.Library.DAL.Utils
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Imports System.IO
Imports System.Text.RegularExpressions
Imports DevExpress.XtraReports.UI
Imports Braletix.Library.SMSUtils
Imports MailKit.Net.Imap
Imports MimeKit

Namespace DAL
Partial Public Class webExtended

    ''' <summary>
    ''' Returns the new quote number and also makes sure its folder exists. On any exception the
    ''' error is logged and the number is returned as it stood at that point: "" if numbering
    ''' failed, or the full number if only the folder step failed.
    ''' </summary>
    Public Shared Function getEstimationQuoteNumber(UserID As Integer) As String
        Dim quoteNumber As String = ""
        Try

            ' Takes the next internal job number first, so each call consumes a number even if a
            ' later step throws.
            quoteNumber = SystemGeneratedNo.GetNextInternalJobNumber.ToString()

            Dim usr As User = User.SelectUser(UserID, "")
            Dim prefix As String = ""
            If Not usr Is Nothing Then
                If Not usr.Prefix Is Nothing Then
                    ' The prefix is trimmed before use, so a stored " AB " with job number 1234
                    ' gives "AB1234"; a missing user or a Nothing prefix leaves the bare number.
                    prefix = usr.Prefix.Trim
                End If
            End If
            usr = Nothing

            If prefix.Length > 0 Then
                quoteNumber = String.Format("{0}{1}", prefix, quoteNumber)
            End If

            ' Called only for its side effect of creating the folder; the returned path is
            ' discarded. The folder is resolved for GlobalApp.UsUserID, not for the UserID passed
            ' in, so the prefix subfolder follows the current app user.
            getQuoteSavePath(quoteNumber, GlobalApp.UsUserID)
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return quoteNumber
    End Function

    ''' <summary>
    ''' Reports success as a Boolean. CreateEstimationQuotePDF returns Nothing when there is no
    ''' print data, and VB compares Nothing equal to "", so that case yields False rather than an
    ''' error.
    ''' </summary>
    Public Shared Function CreateQuotePDF(QuoteID As Long) As Boolean
        Try
            Return CreateEstimationQuotePDF(QuoteID) <> ""
        Catch ex As Exception
            Errors.LogError.Write(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns True only when SMTP is ready, the PDF was produced, an address was given and
    ''' SendEmail returned an empty error string. Every other outcome, including exceptions, yields
    ''' False, and exceptions are logged.
    ''' </summary>
    Public Shared Function EmailEstimationQuote(QuoteID As Long, Email As String, Subject As String, Content As String) As Boolean

        Try

            ' Loads system settings lazily into the shared GlobalApp.Settings, so later callers in
            ' the same process reuse them.
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If

            ' A non-empty message from the SMTP check is thrown so that it reaches the log through
            ' the Catch below, and the method then returns False.
            Dim errorMsg As String = EmailUtils.testSTMPReady(GlobalApp.UsUserID)
            If errorMsg.Length > 0 Then
                Throw New Exception(errorMsg)
            End If

            ' The PDF is written to disk before the address is checked, so an empty Email still
            ' leaves a freshly exported file in the quote folder.
            Dim pdfFileLocation As String = CreateEstimationQuotePDF(QuoteID)
            If pdfFileLocation = "" Then
                Return False
            End If
            If Email = "" Then
                Return False
            End If

            Dim attachments As New List(Of String)
            attachments.Add(pdfFileLocation)

            ' CreateEmailMessages returns a collection, and only its first message is sent.
            ' SendEmail signals failure by a non-empty string, not by an exception.
            errorMsg = EmailUtils.SendEmail(MyMessage.CreateEmailMessages(QuoteID, 0, Email, Content, Subject, attachments, MessageTypeExt.NA)(0), 0, Nothing)

            If errorMsg.Length > 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Errors.LogError.Write(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes every character that is invalid in either a file name or a path, unless a
    ''' replacement is given. For example, "AB/12" becomes "AB12".
    ''' </summary>
    Private Shared Function RemoveIllegalFileNameChars(input As String, Optional replacement As String = "") As String
        Dim regexSearch = New String(Path.GetInvalidFileNameChars()) + New String(Path.GetInvalidPathChars())
        ' Regex.Escape keeps characters such as '\' literal inside the [ ] character class built
        ' from both sets.
        Dim r = New Regex(String.Format("[{0}]", Regex.Escape(regexSearch)))
        Return r.Replace(input, replacement)
    End Function

    ''' <summary>
    ''' Builds root\[prefix\]quoteNumber and creates each missing level. With root "Q:\Quotes",
    ''' prefix "AB" and number "AB1234", the result is "Q:\Quotes\AB\AB1234". Throws when no
    ''' location is configured or when the final folder still does not exist.
    ''' </summary>
    Public Shared Function getQuoteSavePath(QuoteNumber As String, UserID As Integer) As String

        Dim QuoteSavePath As String = ""

        ' Reads the estimation settings on every call, so a changed location takes effect without
        ' a restart.
        QuoteSavePath = EstimationSetting.SelectEstimationSetting.QuoteFileLocation.Trim
        If QuoteSavePath = "" Then
            Throw New Exception("Please enter the Quote File Location in the setting.")
        End If

        'validate QuoteSavePath
        If Not Directory.Exists(QuoteSavePath) Then
            ' The root is created before any subfolder is added. CreateDirectory also builds any
            ' missing parent folders.
            Directory.CreateDirectory(QuoteSavePath)
        End If

        Dim usr As User = User.SelectUser(UserID, "")
        If Not usr Is Nothing Then
            If Not usr.Prefix Is Nothing Then
                If usr.Prefix.Length > 0 Then
                    ' Only a non-empty prefix adds a level. The prefix is appended exactly as
                    ' stored on the user.
                    QuoteSavePath = String.Format("{0}\{1}", QuoteSavePath, usr.Prefix)
                End If
            End If
        End If
        usr = Nothing

        ' Cleaning the number here keeps characters such as '/' from splitting the quote into
        ' extra folders or making an invalid path.
        QuoteNumber = RemoveIllegalFileNameChars(QuoteNumber)
        QuoteSavePath = String.Format("{0}\{1}", QuoteSavePath, QuoteNumber)
        If Not Directory.Exists(QuoteSavePath) Then
            Directory.CreateDirectory(QuoteSavePath)
        End If

        ' A last check after creation, so a folder that could not be reached surfaces as a clear
        ' message instead of a later failure while exporting.
        If Not Directory.Exists(QuoteSavePath) Then
            Throw New Exception("Cannot access the folder: " + QuoteSavePath)
        End If

        Return QuoteSavePath

    End Function


    ''' <summary>
    ''' Returns the full path of the exported PDF, or Nothing when the print procedure gives no
    ''' table or no rows. Exceptions are not caught here, so callers such as CreateQuotePDF and
    ''' EmailEstimationQuote handle them.
    ''' </summary>
    Public Shared Function CreateEstimationQuotePDF(QuoteID As Integer) As String
        Dim quote As EstimationQuote = EstimationQuote.SelectEstimationQuote(QuoteID)
        ' The folder and file name come from the quote's own number and creator (AddedBy). The
        ' folder is therefore created even when no data turns up below.
        Dim pdfFileLocation As String = System.IO.Path.Combine(getQuoteSavePath(quote.QuoteNumber, quote.AddedBy), String.Format("{0}.pdf", quote.QuoteNumber))
        Dim dt As DataTable = EstimationRelatedProcs.getPrintQuoteMobileData(QuoteID)

        If dt Is Nothing Then
            Return Nothing
        End If
        If dt.Rows.Count = 0 Then
            Return Nothing
        End If

        Using xtraReport As New rptQuoteMobile(quote.AddedBy)
            ' TableName and DataMember must both be "QuoteMobile" for the report to bind its bands
            ' to this table.
            dt.TableName = "QuoteMobile"
            xtraReport.DataSource = dt
            xtraReport.DataMember = "QuoteMobile"
            ' CreateDocument builds the pages before export. The Using block disposes the report
            ' once the file has been written.
            xtraReport.CreateDocument()


            xtraReport.ExportToPdf(pdfFileLocation)
        End Using

        Return pdfFileLocation
    End Function


    ''' <summary>
    ''' Deletes one attachment row with a parameterised text command. It returns True whenever no
    ''' exception is raised, whether or not a row matched, and any SQL error propagates to the
    ''' caller.
    ''' </summary>
    Public Shared Function DeleteWebDocketAttachment(DocketAttachmentID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketAttachmentID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketAttachmentID
        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketAttachment where DocketAttachmentID=@DocketAttachmentID", params)
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as DeleteWebDocketAttachment: True unless the delete throws, even when the ID
    ''' is not found.
    ''' </summary>
    Public Shared Function DeleteWebDocketDumpSite(DocketDumpSiteID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketDumpSiteID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketDumpSiteID
        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketDumpSite where DocketDumpSiteID=@DocketDumpSiteID", params)
        Return True
    End Function

    ''' <summary>
    ''' Same pattern: True unless the delete throws, and a missing ID still returns True.
    ''' </summary>
    Public Shared Function DeleteWebDocketToll(DocketTollID As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@DocketTollID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketTollID
        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "delete from webDocketToll where DocketTollID=@DocketTollID", params)
        Return True
    End Function

    ''' <summary>
    ''' Returns the stored procedure's DataSet unchanged. Unlike the transport readers below, an
    ''' empty result is not turned into Nothing and errors are not caught.
    ''' </summary>
    Public Shared Function GetJobMaterialList(BookingID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetJobMaterialList_By_BookingID", params)
    End Function

    ''' <summary>
    ''' The Double is sent as a Decimal parameter, so ADO.NET converts it. True is returned whenever
    ''' the statement runs, even if no row matched.
    ''' </summary>
    Public Shared Function UpdateWebDocketAttachment(DocketAttachmentID As Integer, Units As Double) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@DocketAttachmentID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketAttachmentID
        params(1) = New SqlParameter("@Units", SqlDbType.Decimal)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Units
        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "update webDocketAttachment set Units=@Units where DocketAttachmentID=@DocketAttachmentID", params)
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as UpdateWebDocketAttachment, for the toll's Unit column.
    ''' </summary>
    Public Shared Function UpdateWebDocketToll(DocketTollID As Integer, Unit As Double) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@DocketTollID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DocketTollID
        params(1) = New SqlParameter("@Unit", SqlDbType.Decimal)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Unit
        SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "update webDocketToll set Unit=@Unit where DocketTollID=@DocketTollID", params)
        Return True
    End Function

    ''' <summary>
    ''' Takes a JSON object and reads only its FileAttachmentID, for example {"FileAttachmentID":42}
    ''' looks up attachment 42. A JSON parse error propagates to the caller.
    ''' </summary>
    Public Shared Function GetFileAttachment(FileAttachmentJSON As String) As DataSet
        Dim hold As FileAttachmentJSONData = Newtonsoft.Json.JsonConvert.DeserializeObject(Of FileAttachmentJSONData)(FileAttachmentJSON)

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@FileAttachmentID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = hold.FileAttachmentID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetFileAttachment", params)

    End Function

    Public Shared Function GetTransportByContactIDAndDate(ContactID As Integer, DateFrom As Date, DateTo As Date) As DataSet
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ContactID
        params(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DateFrom
        params(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DateTo
        Try
            ' Both dates go in as DateTime values with their time part intact. How the range
            ' bounds are applied is decided inside the procedure.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetTransportByContactIDAndDateRange", params)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same Nothing-on-empty and Nothing-on-error contract as GetTransportByContactIDAndDate, for a
    ''' single ID.
    ''' </summary>
    Public Shared Function GetTransportInfoByID(ID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetTransportInfoByID", params)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same Nothing-on-empty and Nothing-on-error contract, keyed only on the date range.
    ''' </summary>
    Public Shared Function GetJobsByDate(DateFrom As Date, DateTo As Date) As DataSet
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = DateFrom
        params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DateTo
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetJobsByDate", params)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If
            Return ds
        Catch ex As Exception
            Errors.LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a status string, not a Boolean: "OK" once a send succeeds, "False" when every
    ''' selected channel fails, "USER NOT FOUND", "NO SMS PROVIDER", or the exception text. Callers
    ''' must compare against these exact strings.
    ''' </summary>
    Public Shared Function AH_SendCancellationMessage(ByVal BookingID As Long) As String

        Try

            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If
            Dim userMobile As String = "0400000000"
            Dim operatorMobile As String = ""
            Dim smsProvider As New SMS
            ' Without an SMS provider configured, nothing is looked up or sent, even for an
            ' operator whose preference is push only.
            If Not String.IsNullOrEmpty(smsProvider.ProviderId) Then

                Dim sendViaSMS As Boolean = True
                Dim sendViaPush As Boolean = False
                Dim sendNCN As Boolean = False

                Dim b As Booking = DAL.Booking.SelectBooking(BookingID)
                ' The sender is the user who added the booking. Their mobile number becomes the
                ' SentFrom address.
                Dim usr As User = User.SelectUser(b.AddedBy, "")

                If (usr Is Nothing) Then
                    Return "USER NOT FOUND"
                End If

                userMobile = usr.Mobile

                ' A missing supplier contact is allowed. The recipient then stays "" and the
                ' default of SMS only applies.
                Dim spc As SupplierContact = DAL.SupplierContact.SelectSupplierContact(b.SupplierContactID)

                ' Builds the text from the CancelledSMS template for this booking.
                Dim message As String = BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.CancelledSMS, BookingID, False, False, "")

                If Not message Is Nothing Then
                    If message.Length > Integer.MaxValue Then
                        message = message.Substring(0, Integer.MaxValue)
                    End If
                End If

                Dim NZTime As Date = Utils.getServerDate()

                If Not spc Is Nothing Then
                    operatorMobile = spc.ContactNumber
                    ' Preference 0 = SMS only, 1 = push only, 2 = SMS with push as fallback, 3 =
                    ' neither, 4 = push. Any other value keeps the default of SMS only. sendNCN is
                    ' set but not read here.
                    If spc.Preference = OperatorComunicationPreference.SMSOnly Then
                        sendViaSMS = True
                        sendViaPush = False
                    ElseIf spc.Preference = OperatorComunicationPreference.PUSHNotificationOnly Then
                        sendViaSMS = False
                        sendViaPush = True
                    ElseIf spc.Preference = OperatorComunicationPreference.SMSAndPush Then
                        sendViaSMS = True
                        sendViaPush = True
                    ElseIf spc.Preference = OperatorComunicationPreference.EmailOnly Then
                        sendViaSMS = False
                        sendViaPush = False
                        sendNCN = True
                    ElseIf spc.Preference = OperatorComunicationPreference.PUSHAndEmail Then
                        sendViaSMS = False
                        sendViaPush = True
                        sendNCN = True
                    End If
                End If

                Dim MSG As New MyMessage
                MSG.BookingIDs = BookingID.ToString
                MSG.SupplierContactID = b.SupplierContactID
                MSG.SentTo = New List(Of MailboxAddress)
                ' MailboxAddress carries a phone number as both its display name and its address,
                ' so one message object can serve either channel.
                MSG.SentTo.Add(New MailboxAddress(operatorMobile, operatorMobile))
                MSG.Content = message
                MSG.isSent = False
                MSG.EmailSubject = "Braletix - Job Cancellation"
                MSG.SentFrom = New MailboxAddress(userMobile, userMobile)

                If sendViaSMS Then
                    MSG.MsgType = MessageType.SMS
                    MSG.MsgTypeExt = MessageTypeExt.OperatorSMS
                    ' Push is tried only when SMS is not selected or doSendSMS returns False. A
                    ' successful SMS returns "OK" at once. SMS and push both pass the server date.
                    If SendSMS.doSendSMS(MSG, NZTime) Then
                        Return "OK"
                    End If
                End If

                If sendViaPush Then
                    ' Resets isSent to False so that the push attempt starts from the unsent
                    ' state, whatever the SMS attempt did.
                    MSG.isSent = False
                    MSG.MsgType = MessageType.Push
                    MSG.MsgTypeExt = MessageTypeExt.OperatorSMS
                    ' "Job Alert" is the push title here. AH_SendJobDetails uses the same title.
                    If Push.doSendPUSH(MSG, NZTime, "Job Alert") Then
                        Return "OK"
                    End If
                End If

                ' Reached when no channel was selected, for example the EmailOnly preference, or
                ' when every selected send returned False.
                Return "False"

            Else
                Return "NO SMS PROVIDER"
            End If

        Catch ex As Exception
            ' The log entry is prefixed with the method name. The full exception text is also
            ' returned to the caller as the status string.
            Errors.LogError.Write("AH_SendCancellationMessage :: " + ex.Message + vbCrLf + ex.StackTrace, ex)
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Works like AH_SendCancellationMessage, but uses the JobSMS template and the subject "Job
    ''' Notification". It returns the same set of status strings.
    ''' </summary>
    Public Shared Function AH_SendJobDetails(ByVal BookingID As Long) As String

        Try

            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If
            Dim userMobile As String = "0400000000"
            Dim operatorMobile As String = ""
            Dim smsProvider As New SMS
            If Not String.IsNullOrEmpty(smsProvider.ProviderId) Then

                Dim sendViaSMS As Boolean = True
                Dim sendViaPush As Boolean = False
                Dim sendNCN As Boolean = False

                Dim b As Booking = DAL.Booking.SelectBooking(BookingID)
                Dim usr As User = User.SelectUser(b.AddedBy, "")

                If (usr Is Nothing) Then
                    Return "USER NOT FOUND"
                End If

                ' Spaces are removed from the sender's number, so "04 1234 5678" becomes
                ' "0412345678". If Mobile is Nothing, this throws and the exception text is
                ' returned.
                userMobile = usr.Mobile.Replace(" ", "").Trim()

                Dim spc As SupplierContact = DAL.SupplierContact.SelectSupplierContact(b.SupplierContactID)

                Dim message As String = BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.JobSMS, BookingID, False, False, "")

                If Not message Is Nothing Then
                    If message.Length > Integer.MaxValue Then
                        message = message.Substring(0, Integer.MaxValue)
                    End If
                End If

                Dim NZTime As Date = Utils.getServerDate()

                If Not spc Is Nothing Then
                    ' The operator number is cleaned the same way. The preference mapping matches
                    ' AH_SendCancellationMessage: SMS only, push only, both, or neither.
                    operatorMobile = spc.ContactNumber.Replace(" ", "").Trim()
                    If spc.Preference = OperatorComunicationPreference.SMSOnly Then
                        sendViaSMS = True
                        sendViaPush = False
                    ElseIf spc.Preference = OperatorComunicationPreference.PUSHNotificationOnly Then
                        sendViaSMS = False
                        sendViaPush = True
                    ElseIf spc.Preference = OperatorComunicationPreference.SMSAndPush Then
                        sendViaSMS = True
                        sendViaPush = True
                    ElseIf spc.Preference = OperatorComunicationPreference.EmailOnly Then
                        sendViaSMS = False
                        sendViaPush = False
                        sendNCN = True
                    ElseIf spc.Preference = OperatorComunicationPreference.PUSHAndEmail Then
                        sendViaSMS = False
                        sendViaPush = True
                        sendNCN = True
                    End If
                End If

                Dim MSG As New MyMessage
                MSG.BookingIDs = BookingID.ToString
                MSG.SupplierContactID = b.SupplierContactID
                MSG.SentTo = New List(Of MailboxAddress)
                MSG.SentTo.Add(New MailboxAddress(operatorMobile, operatorMobile))
                MSG.Content = message
                MSG.isSent = False
                MSG.EmailSubject = "Braletix - Job Notification"
                MSG.SentFrom = New MailboxAddress(userMobile, userMobile)

                If sendViaSMS Then
                    MSG.MsgType = MessageType.SMS
                    MSG.MsgTypeExt = MessageTypeExt.OperatorSMS
                    ' A successful SMS returns "OK" at once. Push runs only when SMS is not
                    ' selected or doSendSMS returns False.
                    If SendSMS.doSendSMS(MSG, NZTime) Then
                        Return "OK"
                    End If
                End If

                If sendViaPush Then
                    MSG.isSent = False
                    MSG.MsgType = MessageType.Push
                    MSG.MsgTypeExt = MessageTypeExt.OperatorSMS
                    If Push.doSendPUSH(MSG, NZTime, "Job Alert") Then
                        Return "OK"
                    End If
                End If

                Return "False"

            Else
                Return "NO SMS PROVIDER"
            End If

        Catch ex As Exception
            Errors.LogError.Write("AH_SendJobDetails :: " + ex.Message + vbCrLf + ex.StackTrace, ex)
            Return ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Runs AH_UpdateJobMode1 for the booking and supplier contact. It returns True when the
    ''' procedure completes, and False after logging any error.
    ''' </summary>
    Public Shared Function AH_UpdateJobMode1(JobID As Integer, SupplierContactID As Integer) As Boolean
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = JobID
        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "AH_UpdateJobMode1", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as AH_UpdateJobMode1, but also passes the chosen supplier machine.
    ''' </summary>
    Public Shared Function AH_UpdateJobMode2(JobID As Integer, SupplierContactID As Integer, SupplierMachineID As Integer) As Boolean
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = JobID
        params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierContactID
        params(2) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SupplierMachineID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "AH_UpdateJobMode2", params)
            Return True
        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Integer IDs are sent as BigInt parameters. Nothing is returned for a null result, no
    ''' tables, an empty first table, or an error, which is logged.
    ''' </summary>
    Public Shared Function AH_GetAvailableSupplierOperatorsMode2(ByVal bookingID As Integer, ByVal SupplierID As Integer) As DataSet

        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        params(1) = New SqlParameter("@SupplierID", SqlDbType.BigInt, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID
        Dim ds As DataSet
        Try

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSupplierOperatorsMode2", params)

            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If

            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            ' Clearing ds here makes the Return below yield Nothing after an exception.
            ds = Nothing
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Same Nothing-on-empty and Nothing-on-error contract, keyed on the booking alone.
    ''' </summary>
    Public Shared Function AH_GetAvailableSuppliersAssetsMode2(ByVal bookingID As Integer) As DataSet

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        Dim ds As DataSet
        Try

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSuppliersAssetsMode2", params)

            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If

            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            ds = Nothing
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Same contract as the Mode2 readers, calling the Mode1 supplier procedure with the booking ID
    ''' as a BigInt.
    ''' </summary>
    Public Shared Function AH_GetAvailableSuppliersMode1(ByVal bookingID As Integer) As DataSet

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        Dim ds As DataSet
        Try

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetAvailableSuppliersMode1", params)

            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If

            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            ds = Nothing
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Reads job details through AH_JobInfo_SelectByBookingID with an Int parameter. Like the other
    ''' AH_ readers, it returns Nothing when empty or on error.
    ''' </summary>
    Public Shared Function AH_GetJobDetailsByBookingID(ByVal bookingID As Integer) As DataSet

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = bookingID

        Dim ds As DataSet
        Try

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_JobInfo_SelectByBookingID", params)

            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
            End If

            Return ds

        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
            ds = Nothing
        End Try

        Return ds

    End Function

End Class
End Namespace
