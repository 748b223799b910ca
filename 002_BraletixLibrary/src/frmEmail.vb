' Shows a dialog that turns a list of prepared messages into one editable email tab per booking
' and sends them through EmailUtils. The constructor stores its options and calls showData, which
' groups messages by BookingID, creates a ctrEmail tab for each booking and fills it from that
' booking's messages. OnShown checks the SMTP setup for the current user and may disable Send. On
' Send, each editor is validated, its attachments are split into size-limited chunks, and each
' chunk goes out as its own email. The dialog then closes with OK, or with Abort when a failure
' follows earlier sends, raising EmailSent whenever at least one mail went out.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Imports MimeKit
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Public Class frmEmail
    ''' <summary>
    ''' Decides whether HTMLContent or Content is used, both when a tab is filled and when the body
    ''' is built on send.
    ''' </summary>
    Private m_UsingHTML As Boolean = False
    ''' <summary>
    ''' Source messages as passed in, also exposed through Messages and read again on send for
    ''' SupplierContactID and the message type.
    ''' </summary>
    Private m_objMsgs As List(Of MyMessage)
    ''' <summary>
    ''' Raised when at least one email was sent, either after the full send loop or from
    ''' closeIfAnySent after a partial failure.
    ''' </summary>
    Public Event EmailSent()

    ''' <summary>
    ''' Passed unchanged to each ctrEmail.InitMe together with mattachmentSource.
    ''' </summary>
    Private mAttachmentLocation As String
    Private mattachmentSource As SMSUtils.EmailAttachmentSources
    Public Sub New(ByVal Msgs As List(Of MyMessage), attachmentSource As SMSUtils.EmailAttachmentSources, AttachmentLocation As String, Optional PreferedWidth As Integer = 900, Optional ByVal UsingHTML As Boolean = False, Optional ByVal AutoloadAttachment As Boolean = True)
        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_UsingHTML = UsingHTML
        Me.mAttachmentLocation = AttachmentLocation
        Me.mattachmentSource = attachmentSource
        Me.m_objMsgs = Msgs
        Me.Width = PreferedWidth
        Me._AutoloadAttachment = AutoloadAttachment
        ' Every field must be assigned before showData, because createNewTab and
        ' loadMessageByBookingId read m_UsingHTML, the attachment settings and
        ' _AutoloadAttachment.
        showData()

        AddHandler XtraTabControl1.CloseButtonClick, AddressOf XtraTabControl1_CloseButtonClick
    End Sub

    Public ReadOnly Property Messages() As List(Of MyMessage)
        Get
            Return m_objMsgs
        End Get
    End Property

    ''' <summary>
    ''' Distinct booking IDs in first-seen order, e.g. messages for bookings 5, 7, 5 give [5, 7],
    ''' which becomes the tab order.
    ''' </summary>
    Private Function BookingIds() As List(Of Long)

        Dim lBookings As New List(Of Long)
        For Each m As MyMessage In m_objMsgs
            If Not lBookings.Contains(m.BookingID) Then lBookings.Add(m.BookingID)
        Next

        Return lBookings
    End Function

    Private Sub showData()

        'this code assumes that all messages are for the same customer.. 
        'if a mixture of customers, then run this by customer
        If m_objMsgs Is Nothing Then Return
        ' With no messages the tab control is left as designed and no tabs are built.
        If m_objMsgs.Count = 0 Then Return


        Try
            XtraTabControl1.BeginUpdate()

            ' Existing pages are emptied and removed before the tabs are rebuilt.
            For Each tb As XtraTabPage In XtraTabControl1.TabPages
                DirectCast(tb.Controls(0), XtraScrollableControl).Controls.Clear()
                tb.Controls.Clear()
            Next

            XtraTabControl1.TabPages.Clear()
            XtraTabControl1.ClosePageButtonShowMode = ClosePageButtonShowMode.InActiveTabPageHeaderAndOnMouseHover
            Dim BookingIds As List(Of Long) = Me.BookingIds

            For Each bk As Long In BookingIds
                Dim tabPage As XtraTabPage = createNewTab(bk)
                Me.loadMessageByBookingId(bk, CType(tabPage.Controls(0), ctrEmail))
            Next

            ' A single booking needs no tab headers, so they are hidden and its only page is
            ' selected.
            If BookingIds.Count = 1 Then
                XtraTabControl1.SelectedTabPage = XtraTabControl1.TabPages(0)
                XtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False
            End If


        Catch ex As Exception
            ' Errors are logged, not shown; EndUpdate in Finally keeps the BeginUpdate call paired
            ' even when building fails.
            LogError.Write(ex)
        Finally
            XtraTabControl1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Each page holds exactly one ctrEmail at Controls(0); OnShown, isOK and the send loop all
    ''' find the editor through that index.
    ''' </summary>
    Private Function createNewTab(ByVal BookingID As Long) As XtraTabPage
        Dim myPage As New XtraTabPage()
        myPage.Text = String.Format("Booking ID# {0}", BookingID)

        ' The editor starts with empty fields, which loadMessageByBookingId then fills.
        Dim ctr As New ctrEmail()
        ctr.AllowHTML = Me.m_UsingHTML
        ctr.CCs = ""
        ctr.BCCs = ""
        ctr.Content = ""
        ctr.HTMLContent = String.Empty
        ctr.Emails = ""

        myPage.Controls.Add(ctr)
        ctr.Dock = DockStyle.Fill

        XtraTabControl1.TabPages.Add(myPage)

        Return myPage
    End Function

    Private _AutoloadAttachment As Boolean = True
    Private Sub loadMessageByBookingId(ByVal BookingID As Long, ByVal ctr As ctrEmail)
        Dim msg As IEnumerable(Of MyMessage) = m_objMsgs.Where(Function(m) m.BookingID = BookingID)

        If msg.Count = 0 Then Return
        Dim tos As List(Of String) = New List(Of String)

        ' Recipients of all of the booking's messages are merged without duplicates, e.g.
        ' recipient lists [A, B] and [A] give "A;B".
        For Each m As MyMessage In msg
            If m.SentTo IsNot Nothing AndAlso m.SentTo.Count > 0 Then
                Dim toAddress = m.SentToAsList

                If toAddress IsNot Nothing Then
                    For Each t As String In toAddress
                        If Not tos.Contains(t) Then tos.Add(t)
                    Next
                End If
            End If

        Next
        If tos.Count > 0 Then ctr.Emails = String.Join(";", tos.ToArray)
        ' Tag carries the booking ID that the send loop reads back with CInt.
        ctr.Tag = BookingID

        ' Attachments, IDs, message type, CC, BCC, subject and body come from the first matching
        ' message only; the other messages contribute just recipients.
        ctr.InitMe(BookingID, mattachmentSource, mAttachmentLocation, msg(0).Attachments, msg(0).CustomerId, msg(0).SupplierID, msg(0).SiteAddressID, msg(0).MsgTypeExt, _AutoloadAttachment)
        ctr.CCs = msg(0).CC
        ctr.BCCs = msg(0).BCCs
        ctr.Subject = msg(0).EmailSubject
        If Me.m_UsingHTML Then
            ctr.HTMLContent = msg(0).Content
        Else
            ctr.Content = msg(0).Content
        End If
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)

        Me.checkEmailSetting()

        For Each ctr As XtraTabPage In XtraTabControl1.TabPages
            Dim emailCtr As Control = ctr.Controls(0)
            If TypeOf emailCtr Is ctrEmail Then
                ' Adjust runs on each editor once the form is visible.
                DirectCast(emailCtr, ctrEmail).Adjust()
            End If
        Next
    End Sub

    Private Sub checkEmailSetting()
        ' SMTP readiness is checked each time the form is shown; any non-empty text from
        ' testSTMPReady is shown and disables Send.
        Dim errMessaage As String = EmailUtils.testSTMPReady(GlobalApp.UsUserID)
        If errMessaage.Length > 0 Then
            XtraMessageBox.Show(errMessaage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cmdSend.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the text from EmailUtils.SendEmail, which the send loop treats as an error when
    ''' non-empty; an empty recipient string or an exception also comes back as text instead of
    ''' being thrown.
    ''' </summary>
    Private Function SendEmail(ByVal sendTo As String, ByVal cc As String, ByVal subject As String, ByVal content As String, ByVal Attachments() As String, ByVal bookingid As Long, SupplierContactId As Integer, ByVal bcc As String) As String
        Dim msg As String

        Try

            If String.IsNullOrEmpty(sendTo) Then Return "Sent to email is empty"

            Dim u As User = User.SelectUser(GlobalApp.UsUserID, "")
            Dim fromEmail As String = u.Email
            Dim name As String = u.FullName

            ' The dialog title selects the sender: for "Email Invoice" the invoicing user from the
            ' SMTP settings replaces the current user when one is set and can be loaded.
            If Me.Text = "Email Invoice" Then
                Dim stmp As SMTPSetting = DAL.SMTPSetting.getSMTPSetting
                If stmp IsNot Nothing AndAlso stmp.InvoicingUserId > 0 Then
                    u = User.SelectUser(stmp.InvoicingUserId, "")
                    If u IsNot Nothing Then
                        fromEmail = u.Email
                        name = u.FullName
                    End If
                End If
            End If

            ' The message type of the first source message is used for every tab.
            Dim msgType = SMSUtils.MessageTypeExt.NA
            If Me.m_objMsgs IsNot Nothing AndAlso m_objMsgs.Count > 0 Then
                msgType = m_objMsgs(0).MsgTypeExt
            End If

            msg = EmailUtils.SendEmail(content, sendTo, subject, cc, fromEmail, name, Attachments, GlobalApp.UsUserID, bookingid, SupplierContactId, msgType, Nothing, bcc)

        Catch ex As Exception
            LogError.Write(ex)
            msg = ex.Message
        End Try

        Return msg
    End Function
    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Stops at the first invalid editor, selects its tab and shows its message, so nothing is sent
    ''' unless every editor passes isValid.
    ''' </summary>
    Private Function isOK() As Boolean
        For Each tabpage As XtraTabPage In XtraTabControl1.TabPages

            Dim ctr As Control = tabpage.Controls(0)

            If TypeOf ctr Is ctrEmail Then

                Dim errMessage As String = DirectCast(ctr, ctrEmail).isValid
                If errMessage.Length > 0 Then
                    XtraTabControl1.SelectedTabPage = tabpage
                    XtraMessageBox.Show(errMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
        Next

        Return True
    End Function
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles cmdSend.Click
        If Me.isOK Then
            Try
                ' Send is disabled while mails go out; the Finally block turns it back on.
                Me.cmdSend.Enabled = False

                Dim Sent As Integer = 0
                Dim MaxAttachmentSizeMB As Integer = DAL.SMTPSetting.getSMTPSetting.MaxAttachmentSizeMB
                ' A stored limit of 0 falls back to 25 MB; the limit decides how AttachmentChunks
                ' groups the attachments.
                If MaxAttachmentSizeMB = 0 Then MaxAttachmentSizeMB = 25

                'loop thru the ctremail 
                For Each tabpage As XtraTabPage In XtraTabControl1.TabPages
                    Dim ctremailcontrol As Control = tabpage.Controls(0)
                    If TypeOf ctremailcontrol Is ctrEmail Then

                        Dim ctr As ctrEmail = DirectCast(ctremailcontrol, ctrEmail)
                        Dim TakeAttachment As List(Of List(Of String)) = ctr.AttachmentChunks(MaxAttachmentSizeMB)

                        Dim BookingID As Integer = CInt(ctr.Tag)
                        Dim SupplierContactId As Integer = 0

                        Dim sendAttachment As Boolean = True

                        Dim CCs As String = ctr.CCs.Trim
                        Dim BCCs As String = ctr.BCCs.Trim

                        'the suppliercontactId is needed so we can mark the service disputes if the reply back
                        SupplierContactId = 0
                        ' Each typed recipient is looked up among the booking's original SentTo
                        ' addresses; on a match SupplierContactId takes that message's
                        ' SupplierContactID, and since Exit For leaves only the innermost loop, a
                        ' later match overwrites an earlier one. With no match it stays 0.
                        For Each cc As String In ctr.Emails.Split(";"c)
                            For Each msg As MyMessage In m_objMsgs
                                If msg.BookingID = BookingID AndAlso msg.SentTo IsNot Nothing AndAlso msg.SentTo.Count > 0 Then
                                    For Each ma As MimeKit.MailboxAddress In msg.SentTo
                                        If ma.Address IsNot Nothing AndAlso ma.Address.Trim = cc.Trim Then
                                            SupplierContactId = CInt(msg.SupplierContactID)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next

                        Next

                        If sendAttachment = False Then CCs = String.Empty
                        If sendAttachment = False Then BCCs = String.Empty

                        Dim Body As String = ""
                        If Me.m_UsingHTML Then
                            Body = ctr.HTMLContent
                        Else
                            Body = ctr.Content
                        End If

                        ' More than one chunk sends one email per chunk with the same recipients
                        ' and body, e.g. three chunks give subjects "Subject - Part 1 of 3"
                        ' through "Part 3 of 3"; Sent counts every mail, so a failure on part 2
                        ' still closes the dialog through closeIfAnySent.
                        If TakeAttachment.Count > 1 Then
                            Dim i As Integer = 1
                            For Each attchList As List(Of String) In TakeAttachment
                                Dim msgSent As String = Me.SendEmail(ctr.Emails, CCs, String.Format("{0} - Part {1} of {2}", ctr.Subject, i, TakeAttachment.Count), Body, attchList.ToArray, BookingID, SupplierContactId, BCCs)
                                If msgSent.Length > 0 Then
                                    XtraMessageBox.Show(msgSent, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    ' When the dialog stays open, the Finally re-enables Send.
                                    closeIfAnySent(Sent)
                                    Return
                                End If
                                i = i + 1
                                Sent = Sent + 1
                            Next

                        Else

                            ' With at most one chunk, all of the editor's attachments go in a
                            ' single mail with the unchanged subject.
                            Dim msgSent As String = Me.SendEmail(ctr.Emails, CCs, ctr.Subject, Body, ctr.Attachments, BookingID, SupplierContactId, BCCs)
                            If msgSent.Length > 0 Then
                                XtraMessageBox.Show(msgSent, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                closeIfAnySent(Sent)
                                Return
                            Else
                                Sent = Sent + 1
                            End If

                        End If

                        sendAttachment = False

                    End If
                Next


                ' Reaching this point means every tab was sent without error; the dialog closes
                ' with OK even when all tabs had been closed and nothing was sent.
                If Sent > 0 Then RaiseEvent EmailSent()

                Me.DialogResult = DialogResult.OK
                Me.Close()

            Catch ex As Exception
                ' Unexpected exceptions are logged and shown, and the dialog stays open.
                LogError.Write(ex)
                XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Me.cmdSend.Enabled = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After a failed mail: when earlier parts or tabs already went out, EmailSent is raised and the
    ''' dialog closes with Abort; otherwise it stays open.
    ''' </summary>
    Private Sub closeIfAnySent(ByVal sent As Integer)
        If sent > 0 Then
            RaiseEvent EmailSent()
            Me.DialogResult = DialogResult.Abort
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closing a booking's tab leaves that booking's email out of the send.
    ''' </summary>
    Private Sub XtraTabControl1_CloseButtonClick(sender As Object, e As EventArgs)
        ' The arguments are cast to ClosePageButtonEventArgs to reach the page whose close button
        ' was pressed.
        Dim page As XtraTabPage = TryCast(DirectCast(e, DevExpress.XtraTab.ViewInfo.ClosePageButtonEventArgs).Page, XtraTabPage)
        If page IsNot Nothing Then XtraTabControl1.TabPages.Remove(page)
    End Sub

End Class
