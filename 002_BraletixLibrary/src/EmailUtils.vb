' Builds and sends email through whichever client the stored SMTP setting selects, reporting
' problems as returned text instead of thrown exceptions. The parameter-based SendEmail packs its
' arguments into a MyMessage and hands it to the MyMessage overload. That overload reads the
' setting, checks the chosen client is ready, then runs its asynchronous send synchronously.
' testSTMPReady repeats the same branching and readiness check without sending, returning an empty
' string when ready.
Imports System.Threading
Imports System.Threading.Tasks
Imports Braletix.Library.DAL.EmailClients
Imports Braletix.Library.DAL
Public Class EmailUtils

    ''' <summary>
    ''' Send an email
    ''' </summary>
    ''' <param name="SendFromEmail">Email to use when sending the mail message; if omitted it will be from info@mailer.example</param>
    ''' <param name="SendFromName">Name to use when sending the mail message; if omitted it will be from 'Allocate'</param>
    ''' <remarks>Returns a blank string if success; otherwise returns the error message</remarks>
    Public Shared Function SendEmail(Content As String, sendTo As String, Subject As String, Optional cc As String = "", Optional SendFromEmail As String = "info@mailer.example", Optional SendFromName As String = "Allocate", Optional Files() As String = Nothing, Optional useEmailFromThisUser As Integer = 0, Optional BookingId As Long = 0, Optional SupplierContactID As Long = 0, Optional typeEx As SMSUtils.MessageTypeExt = SMSUtils.MessageTypeExt.NA, Optional token As CancellationToken = Nothing, Optional BCC As String = "") As String
        ' Any exception in building the message ends up as the returned text. A Nothing sendTo,
        ' for example, throws when Contains is called and is caught below.
        Try
            Dim m As New MyMessage
            m.BookingID = BookingId
            m.SupplierContactID = SupplierContactID
            m.MsgType = SMSUtils.MessageType.Email
            m.MsgTypeExt = typeEx
            m.EmailSubject = Subject
            m.SentTo = New List(Of MimeKit.MailboxAddress)
            If sendTo.Contains(";") Then
                Dim ary() As String = sendTo.Split(";"c)
                For Each email In ary
                    email = email.Replace(" ", "").Trim
                    m.SentTo.Add(New MimeKit.MailboxAddress(email, email))
                Next
            Else
                sendTo = sendTo.Replace(" ", "").Trim
                m.SentTo.Add(New MimeKit.MailboxAddress(sendTo, sendTo))
            End If

            ' BCC and CC are stored as raw strings, not parsed into addresses like sendTo.
            m.BCCs = BCC

            m.CC = cc
            m.SentFrom = New MimeKit.MailboxAddress(SendFromName, SendFromEmail)

            ' The attachment list is only created when at least one path is given.
            If Files IsNot Nothing AndAlso Files.Length > 0 Then
                m.Attachments = New List(Of String)
                m.Attachments.AddRange(Files)

            End If

            m.Content = Content
            ' The choice of client and all sending happen in the MyMessage overload.
            Return SendEmail(m, useEmailFromThisUser, token)


        Catch ex As Exception
            Return ex.Message
        End Try


    End Function

    Public Shared Function testSTMPReady(Optional useEmailFromThisUser As Integer = 0) As String
        Try

            ' The setting is read on every call, and only DeliveryMethod decides which client is
            ' used.
            Dim smtp = DAL.SMTPSetting.getSMTPSetting()

            If smtp.DeliveryMethod = DAL.SMTPSetting.SMTPMethods.SMTPServer Then

                ' The SMTP client takes the user number in its constructor, while Office365 takes
                ' it as a property.
                Dim ss As New DAL.EmailClients.EmailNormal(smtp, useEmailFromThisUser)
                If ss.isSTMPReady() = False Then
                    ' The client's own LastError is preferred, with generic text used only when it
                    ' is Nothing or empty.
                    If ss.LastError IsNot Nothing AndAlso ss.LastError.Length > 0 Then
                        Return ss.LastError
                    Else
                        Return "SMTP is not ready to send email"
                    End If

                End If
                Return String.Empty
            ElseIf smtp.DeliveryMethod = DAL.SMTPSetting.SMTPMethods.Microsoft365 Then

                Dim ss As New DAL.EmailClients.Office365
                ss.useEmailFromThisUser = useEmailFromThisUser
                If ss.isready = False Then
                    If ss.LastError IsNot Nothing AndAlso ss.LastError.Length > 0 Then
                        Return ss.LastError
                    Else
                        Return "SMTP is not ready to send email"
                    End If

                End If
                Return String.Empty
            Else
                ' Any DeliveryMethod other than the two handled values gives this text.
                Return "Not support SMTP"
            End If


        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Shared Function SendEmail(Msg As MyMessage, Optional useEmailFromThisUser As Integer = 0, Optional token As CancellationToken = Nothing) As String


        Try

            Dim smtp = DAL.SMTPSetting.getSMTPSetting()

            If smtp.DeliveryMethod = DAL.SMTPSetting.SMTPMethods.SMTPServer Then

                Dim ss As New DAL.EmailClients.EmailNormal(smtp, useEmailFromThisUser)
                ' The token and message are attached before the readiness check so the client is
                ' fully set up for sending.
                ss.cancelToken = token
                ss.Message = Msg

                If ss.isSTMPReady() = False Then
                    If ss.LastError IsNot Nothing AndAlso ss.LastError.Length > 0 Then
                        Return ss.LastError
                    Else
                        Return "SMTP is not ready to send email"
                    End If

                End If
                ' Task.Run runs the async send on the thread pool and blocks until it finishes.
                ' GetResult rethrows any failure unwrapped, so the Catch below returns its
                ' message.
                Return Task.Run(Async Function() Await ss.sendEmail()).GetAwaiter().GetResult()
            ElseIf smtp.DeliveryMethod = DAL.SMTPSetting.SMTPMethods.Microsoft365 Then

                Dim ss As New DAL.EmailClients.Office365
                ss.useEmailFromThisUser = useEmailFromThisUser
                ss.cancelToken = token
                ss.Message = Msg
                If ss.isready = False Then
                    If ss.LastError IsNot Nothing AndAlso ss.LastError.Length > 0 Then
                        Return ss.LastError
                    Else
                        Return "SMTP is not ready to send email"
                    End If

                End If
                ' This uses the same blocking pattern as the SMTP branch.
                Return Task.Run(Async Function() Await ss.sendEmail()).GetAwaiter().GetResult()
            Else
                Return "Not support SMTP"
            End If


        Catch ex As Exception
            Return ex.Message
        End Try


    End Function
End Class
