' Holds one outgoing notification (SMS, push or email) for a booking and supplier contact, and
' builds lists of them through shared factory methods. CreateMessage and
' CreateMessages_ManyBookings parse a raw recipient string into MimeKit mailbox addresses via
' createMailAddress. They then pick channels from the call flags and, for a supplier contact, from
' the stored communication preference, and stamp each message with the same content and type data.
' SMS messages get their sender from createSMSAddress, falling back to the application's default
' sender, and the recipient helpers flatten addresses back to strings for sending.
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports System.Net.Mime
Imports MimeKit
Imports Braletix.Library.SMSUtils

Public Class MyMessage
    ''' <summary>
    ''' Default subject for emails built by CreateMessage and CreateMessages_ManyBookings when the
    ''' caller gives none; CreateEmailMessages has no default.
    ''' </summary>
    Const DEFAULT_MAIL_SUBJECT As String = "Braletix - Job Notification"
    Private m_MessageID As String
    Public ReadOnly Property MessageID As String
        Get
            Return m_MessageID
        End Get
    End Property

    Private m_BookingID As Long = 0
    Private m_SupplierContactID As Long = 0
    ''' <summary>
    ''' Stays Nothing until assigned; SentToAsList and SentToAsString treat that case differently
    ''' from an empty list.
    ''' </summary>
    Private m_SentTo As List(Of MailboxAddress)
    Private m_SentFrom As MailboxAddress
    Private m_Content As String = ""
    Private m_isSent As Boolean = False
    Private m_EmailSubject As String = ""
    ''' <summary>
    ''' Stays Nothing unless set; only CreateEmailMessages fills it, storing the caller's list by
    ''' reference.
    ''' </summary>
    Private m_Attachments As List(Of String) = Nothing
    ''' <summary>
    ''' Filled by CreateMessages_ManyBookings instead of BookingID, which then stays 0 on those
    ''' messages.
    ''' </summary>
    Private m_BookingIDs As String = ""
    Private m_Bccs As String = ""
    Public Property BCCs As String
        Get
            Return m_Bccs
        End Get
        Set(value As String)
            m_Bccs = value
        End Set
    End Property

    Private _CC As String
    Public Property CC As String
        Get
            Return _CC
        End Get
        Set(value As String)
            _CC = value
        End Set
    End Property

    Public Function ccAsList() As List(Of String)
        Dim lret As New List(Of String)
        If (Not _CC Is Nothing AndAlso _CC.Trim.Length > 0) Then
            If _CC.Contains(";") Then
                Dim s As String() = _CC.Split(";"c)
                For Each item As String In s
                    item = item.Replace(" ", "").Trim()
                    lret.Add(item)
                Next
            Else
                Dim item As String = _CC.Replace(" ", "").Trim()
                lret.Add(item)
            End If
        End If
        Return lret
    End Function

    Public Property SentFrom As MailboxAddress
        Get
            Return m_SentFrom
        End Get
        Set(value As MailboxAddress)
            m_SentFrom = value
        End Set
    End Property

    Public Property Attachments As List(Of String)
        Get
            Return m_Attachments
        End Get
        Set(value As List(Of String))
            m_Attachments = value
        End Set
    End Property

    Public Property BookingIDs As String
        Get
            Return m_BookingIDs
        End Get
        Set(value As String)
            m_BookingIDs = value
        End Set
    End Property

    Public Property BookingID As Long
        Get
            Return m_BookingID
        End Get
        Set(value As Long)
            m_BookingID = value
        End Set
    End Property
    Public Property SupplierContactID As Long
        Get
            Return m_SupplierContactID
        End Get
        Set(value As Long)
            m_SupplierContactID = value
        End Set
    End Property
    Private _DestId As Int32
    Public Property DestId As Int32
        Get
            Return _DestId
        End Get
        Set(value As Int32)
            _DestId = value
        End Set
    End Property
    Private _CustomerId As Long
    Public Property CustomerId As Long
        Get
            Return _CustomerId
        End Get
        Set(value As Long)
            _CustomerId = value
        End Set
    End Property
    Private _SupplierID As Long
    Public Property SupplierID As Long
        Get
            Return _SupplierID
        End Get
        Set(value As Long)
            _SupplierID = value
        End Set
    End Property
    Private _SiteAddressID As Long
    Public Property SiteAddressID As Long
        Get
            Return _SiteAddressID
        End Get
        Set(value As Long)
            _SiteAddressID = value
        End Set
    End Property

    Public Property SentTo As List(Of MailboxAddress)
        Get
            Return m_SentTo
        End Get
        Set(value As List(Of MailboxAddress))
            m_SentTo = value
        End Set
    End Property
    Public Function SentToAsString(ByVal separator As String) As String
        If (m_SentTo Is Nothing) Then Return String.Empty
        Dim lst = SentToAsList()
        If (Not lst Is Nothing AndAlso lst.Count > 0) Then
            Return String.Join(separator, lst.ToArray)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when SentTo was never set. Addresses are trimmed, blank
    ''' ones skipped, and repeats dropped by exact, case-sensitive comparison, keeping first-seen
    ''' order.
    ''' </summary>
    Public Function SentToAsList() As List(Of String)
        If (m_SentTo Is Nothing) Then Return Nothing
        Dim lret As New List(Of String)
        For Each s As MailboxAddress In m_SentTo
            If (s.Address.Trim.Length = 0) Then Continue For
            If (lret.Contains(s.Address.Trim)) Then Continue For
            lret.Add(s.Address.Trim)
        Next
        Return lret
    End Function

    Public Property Content As String
        Get
            Return m_Content
        End Get
        Set(value As String)
            m_Content = value
        End Set
    End Property
    Public Property EmailSubject As String
        Get
            Return m_EmailSubject
        End Get
        Set(value As String)
            m_EmailSubject = value
        End Set
    End Property
    Public Property isSent As Boolean
        Get
            Return m_isSent
        End Get
        Set(value As Boolean)
            m_isSent = value
        End Set
    End Property

    Private m_type As SMSUtils.MessageType
    Public Sub New()
        ' Each instance gets a fresh GUID, so MessageID differs per message even when one call
        ' yields several messages for the same booking.
        m_MessageID = Guid.NewGuid.ToString

    End Sub
    Public Property MsgType As SMSUtils.MessageType
        Get
            Return m_type
        End Get
        Set(value As SMSUtils.MessageType)
            m_type = value
        End Set
    End Property

    Private m_typeExt As SMSUtils.MessageTypeExt
    Public Property MsgTypeExt As SMSUtils.MessageTypeExt
        Get
            Return m_typeExt
        End Get
        Set(value As SMSUtils.MessageTypeExt)
            m_typeExt = value
        End Set
    End Property


    ''' <summary>
    ''' Returns zero to three messages sharing content, booking and type data. With isEmail True
    ''' only one email to SentTo is built and no preference is read. Otherwise the default is SMS
    ''' only, and a supplier contact's preference can switch to push, to both, or add an email to
    ''' the contact's own address. TreatPushAsSMSMessageas forces SMS and drops push, so
    ''' PUSHAndEmail then gives SMS plus email.
    ''' </summary>
    Public Shared Function CreateMessage(ByVal BookingID As Long, ByVal SupplierContactID As Long, ByVal SentTo As String, ByVal Content As String, ByVal MsgTypeExt As SMSUtils.MessageTypeExt, Optional ByVal isEmail As Boolean = False, Optional ByVal EmailSubject As String = DEFAULT_MAIL_SUBJECT, Optional ByVal TreatPushAsSMSMessageas As Boolean = False, Optional ByVal SentFrom As String = "") As List(Of MyMessage)
        Dim lret As New List(Of MyMessage)
        ' Spaces are removed from the whole recipient string before parsing, so "0400 123 456"
        ' becomes one number.
        SentTo = SentTo.Replace(" ", "").Trim()
        Dim myMessaageSentToMailbox As New List(Of MimeKit.MailboxAddress)
        If (Not String.IsNullOrEmpty(SentTo) AndAlso SentTo.Length > 0) Then
            myMessaageSentToMailbox = MyMessage.createMailAddress(SentTo)
        End If
        Dim tmp As MyMessage = Nothing
        If (isEmail) Then
            tmp = New MyMessage

            tmp.BookingID = BookingID
            tmp.SupplierContactID = SupplierContactID
            ' This email path sets no SentFrom, unlike the email path in
            ' CreateMessages_ManyBookings.
            tmp.SentTo = myMessaageSentToMailbox
            tmp.Content = Content
            tmp.isSent = False
            tmp.MsgType = MessageType.Email
            tmp.EmailSubject = EmailSubject
            tmp.MsgTypeExt = MsgTypeExt
            lret.Add(tmp)
        Else
            Dim sendPushAsSMS As Boolean = True, sendPushAsPush As Boolean = False
            Dim supplierEmail As String = ""
            ' CInt throws OverflowException for IDs above Int32.MaxValue. A missing contact or a
            ' preference not matched below keeps the SMS-only default.
            If (SupplierContactID > 0) Then
                'get the contact preference

                Dim supContact As Braletix.Library.DAL.SupplierContact = Braletix.Library.DAL.SupplierContact.SelectSupplierContact(CInt(SupplierContactID))
                If (Not supContact Is Nothing) Then
                    If (supContact.Preference = DAL.OperatorComunicationPreference.SMSOnly) Then

                        sendPushAsSMS = True
                        sendPushAsPush = False

                    ElseIf (supContact.Preference = DAL.OperatorComunicationPreference.PUSHNotificationOnly) Then

                        sendPushAsSMS = False
                        sendPushAsPush = True

                    ElseIf (supContact.Preference = DAL.OperatorComunicationPreference.SMSAndPush) Then

                        sendPushAsSMS = True
                        sendPushAsPush = True

                    ElseIf (supContact.Preference = DAL.OperatorComunicationPreference.EmailOnly) Then
                        ' Preference-driven email goes to the contact's stored address, not to the
                        ' SentTo argument.
                        supplierEmail = supContact.ContactEmail
                        sendPushAsSMS = False
                        sendPushAsPush = False
                        isEmail = True
                    ElseIf (supContact.Preference = DAL.OperatorComunicationPreference.PUSHAndEmail) Then   'push messages and email
                        sendPushAsSMS = False
                        sendPushAsPush = True

                        isEmail = True
                        supplierEmail = supContact.ContactEmail
                    End If
                End If
            End If
            If (TreatPushAsSMSMessageas = True) Then
                sendPushAsSMS = True
            End If
            If (sendPushAsSMS = True) Then
                Dim isDedicatedId As Boolean = False
                ' An explicit sender is always treated as non-dedicated; only the configured
                ' default can carry the dedicated flag. An empty default stops the whole call with
                ' an exception, so no messages are returned.
                If (SentFrom.Trim() = "") Then
                    SentFrom = GlobalApp.DefaultSMSSenderId    'Sender Id from the config file which is set for the client that is running the application .
                    isDedicatedId = GlobalApp.isDedicatedSenderID
                    If (SentFrom.Length = 0) Then
                        Throw New Exception("From Number is required to send SMS")
                    End If
                End If

                tmp = New MyMessage

                tmp.BookingID = BookingID
                tmp.SupplierContactID = SupplierContactID
                ' The SMS and push messages share this same list object as their recipients.
                tmp.SentTo = myMessaageSentToMailbox
                tmp.Content = Content
                tmp.isSent = False
                tmp.MsgType = MessageType.SMS
                ' createSMSAddress always returns a single-item list, so element 0 is the sender
                ' mailbox.
                Dim sentAddress As MailboxAddress = createSMSAddress(SentFrom, isDedicatedId)(0)
                tmp.SentFrom = sentAddress
                tmp.MsgTypeExt = MsgTypeExt

                lret.Add(tmp)
            End If
            If (sendPushAsPush = True) AndAlso (TreatPushAsSMSMessageas = False) Then
                tmp = New MyMessage

                tmp.BookingID = BookingID
                tmp.SupplierContactID = SupplierContactID
                tmp.SentTo = myMessaageSentToMailbox
                tmp.Content = Content
                tmp.isSent = False
                tmp.MsgType = MessageType.Push
                tmp.MsgTypeExt = MsgTypeExt
                lret.Add(tmp)
            End If
            ' Reached with isEmail True only when a preference set it, since a True argument took
            ' the first branch. The contact address may hold several addresses separated by
            ' semicolons; if none is non-blank, no email message is added.
            If (isEmail = True) Then
                If (supplierEmail.Length > 0) Then
                    Dim lst As New List(Of MailboxAddress)
                    For Each email As String In supplierEmail.Split(";"c)
                        If (email.Trim.Length > 0) Then
                            lst.Add(New MailboxAddress(email.Trim, email.Trim))
                        End If
                    Next
                    If (lst.Count > 0) Then
                        tmp = New MyMessage

                        tmp.BookingID = BookingID
                        tmp.SupplierContactID = SupplierContactID
                        tmp.SentTo = lst
                        tmp.Content = Content
                        tmp.isSent = False
                        tmp.MsgType = MessageType.Email
                        tmp.MsgTypeExt = MsgTypeExt
                        tmp.EmailSubject = EmailSubject
                        lret.Add(tmp)
                    End If
                End If
            End If
        End If

        Return lret
    End Function


    ''' <summary>
    ''' Like CreateMessage but for a set of bookings kept as one string in BookingIDs. Preferences
    ''' only choose SMS, push or both: any preference other than SMSOnly or PUSHNotificationOnly,
    ''' email ones included, gives both, and no email is added from the contact. There is no flag to
    ''' turn push into SMS, and the email branch uses SentFrom as both name and address.
    ''' </summary>
    Public Shared Function CreateMessages_ManyBookings(ByVal BookingIDs As String, ByVal SupplierContactID As Long, ByVal SentTo As String, ByVal Content As String, ByVal MsgTypeExt As SMSUtils.MessageTypeExt, ByVal SentFrom As String, Optional ByVal isEmail As Boolean = False, Optional ByVal EmailSubject As String = DEFAULT_MAIL_SUBJECT) As List(Of MyMessage)
        Dim lret As New List(Of MyMessage)
        SentTo = SentTo.Replace(" ", "").Trim()
        Dim myMessaageSentToMailbox As New List(Of MimeKit.MailboxAddress)
        If (Not String.IsNullOrEmpty(SentTo) AndAlso SentTo.Length > 0) Then
            myMessaageSentToMailbox = MyMessage.createMailAddress(SentTo)
        End If
        Dim tmp As MyMessage = Nothing
        If (isEmail) Then
            tmp = New MyMessage

            tmp.BookingIDs = BookingIDs
            tmp.SupplierContactID = SupplierContactID
            tmp.SentTo = myMessaageSentToMailbox
            tmp.Content = Content
            tmp.isSent = False
            tmp.MsgType = MessageType.Email
            tmp.EmailSubject = EmailSubject
            tmp.MsgTypeExt = MsgTypeExt
            tmp.SentFrom = New MailboxAddress(SentFrom, SentFrom)
            lret.Add(tmp)
        Else
            Dim sendPushAsSMS As Boolean = True, sendPushAsPush As Boolean = False
            If (SupplierContactID > 0) Then
                'get the contact preference

                Dim supContact As Braletix.Library.DAL.SupplierContact = Braletix.Library.DAL.SupplierContact.SelectSupplierContact(CInt(SupplierContactID))
                If (Not supContact Is Nothing) Then
                    If (supContact.Preference = DAL.OperatorComunicationPreference.SMSOnly) Then

                        sendPushAsSMS = True
                        sendPushAsPush = False

                    ElseIf (supContact.Preference = DAL.OperatorComunicationPreference.PUSHNotificationOnly) Then

                        sendPushAsSMS = False
                        sendPushAsPush = True

                    Else
                        sendPushAsSMS = True
                        sendPushAsPush = True
                    End If
                End If
            End If
            If (sendPushAsSMS = True) Then
                Dim isDedicatedId As Boolean = False
                ' A blank SentFrom falls back to the configured default exactly as in
                ' CreateMessage, throwing if that is empty too.
                If (SentFrom.Trim() = "") Then
                    SentFrom = GlobalApp.DefaultSMSSenderId    'Sender Id from the config file which is set for the client that is running the application .
                    isDedicatedId = GlobalApp.isDedicatedSenderID
                    If (SentFrom.Length = 0) Then
                        Throw New Exception("From Number is required to send SMS")
                    End If
                End If

                tmp = New MyMessage

                tmp.BookingIDs = BookingIDs
                tmp.SupplierContactID = SupplierContactID
                tmp.SentTo = myMessaageSentToMailbox
                tmp.Content = Content
                tmp.isSent = False
                tmp.MsgType = MessageType.SMS
                tmp.MsgTypeExt = MsgTypeExt
                Dim sentAddress As MailboxAddress = MyMessage.createSMSAddress(SentFrom, isDedicatedId)(0)
                tmp.SentFrom = sentAddress

                lret.Add(tmp)
            End If
            If (sendPushAsPush = True) Then
                tmp = New MyMessage

                tmp.BookingIDs = BookingIDs
                tmp.SupplierContactID = SupplierContactID
                tmp.SentTo = myMessaageSentToMailbox
                tmp.Content = Content
                tmp.isSent = False
                tmp.MsgType = MessageType.Push
                tmp.MsgTypeExt = MsgTypeExt
                lret.Add(tmp)
            End If
        End If

        Return lret
    End Function


    ''' <summary>
    ''' Always returns a single email message. The recipient string is not stripped of spaces here,
    ''' but createMailAddress strips each parsed address. Attachments is stored as the caller's list
    ''' reference.
    ''' </summary>
    Public Shared Function CreateEmailMessages(ByVal BookingID As Long, ByVal SupplierContactID As Long, ByVal SentTo As String, ByVal Content As String, ByVal EmailSubject As String, ByVal Attachments As List(Of String), ByVal MsgTypeExt As SMSUtils.MessageTypeExt) As List(Of MyMessage)
        Dim lret As New List(Of MyMessage)
        Dim myMessaageSentTo As New List(Of MimeKit.MailboxAddress)
        If (Not String.IsNullOrEmpty(SentTo) AndAlso SentTo.Length > 0) Then
            myMessaageSentTo = createMailAddress(SentTo)
        End If
        Dim tmp As New MyMessage

        tmp.BookingID = BookingID
        tmp.SupplierContactID = SupplierContactID
        tmp.SentTo = myMessaageSentTo
        tmp.Content = Content
        tmp.isSent = False
        tmp.MsgTypeExt = MsgTypeExt
        tmp.MsgType = MessageType.Email
        tmp.EmailSubject = EmailSubject
        tmp.Attachments = Attachments
        lret.Add(tmp)

        Return lret
    End Function


    ''' <summary>
    ''' Splits the input with Utils.ParseEmailOrMobile, drops empty parts and removes spaces from
    ''' the rest, using each result as both display name and address. Every caller in this class
    ''' checks for a non-empty string before calling.
    ''' </summary>
    Public Shared Function createMailAddress(ByVal Emails As String) As List(Of MimeKit.MailboxAddress)
        Dim lret As New List(Of MimeKit.MailboxAddress)
        If (Not String.IsNullOrEmpty(Emails) AndAlso Emails.Length > 0) Then
            Dim sAddress As String() = Utils.ParseEmailOrMobile(Emails)
            For Each s As String In sAddress
                If s.Length > 0 Then
                    Dim e As String = s.Replace(" ", "").Trim
                    lret.Add(New MimeKit.MailboxAddress(e, e))
                End If
            Next
        Else
            lret.Add(New MimeKit.MailboxAddress(Emails, Emails))
        End If
        Return lret
    End Function

    ''' <summary>
    ''' Builds the SMS sender mailbox as a one-item list. For a plain number both name and address
    ''' are the space-free form, so " 0400 123 456 " gives "0400123456" twice. For a dedicated
    ''' sender ID the name keeps inner spaces while the address does not, so "My Sender" gives name
    ''' "My Sender" and address "MySender"; the SMS senders pass the name to the provider.
    ''' </summary>
    Public Shared Function createSMSAddress(ByVal mobileOrSenderId As String, ByVal DedicatedSenderID As Boolean) As List(Of MimeKit.MailboxAddress)
        mobileOrSenderId = mobileOrSenderId.Trim
        Dim lret As New List(Of MimeKit.MailboxAddress)
        Dim mobileNumber = mobileOrSenderId.Replace(" ", "").Trim()
        If (DedicatedSenderID = False) Then
            lret.Add(New MimeKit.MailboxAddress(mobileNumber, mobileNumber))
        Else
            lret.Add(New MimeKit.MailboxAddress(mobileOrSenderId, mobileNumber))
        End If
        Return lret
    End Function

End Class
