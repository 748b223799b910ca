' Sends one email over SMTP with MailKit, using the server, port, security mode and login from an
' SMTPSetting, optionally replaced by a per-user login. The constructor fixes the connection
' settings, and a caller then sets Message (and optionally cancelToken) before awaiting sendEmail.
' sendEmail fills a missing sender from the user's stored SMTP login and builds a MimeMessage with
' recipients, CC, BCC, existing attachment files and an HTML body. It then connects, authenticates
' when a password is present, sends and disconnects. Each attempt is recorded through
' BookingSMSExtended.saveSentResult, and the returned string is empty on success or starts with
' "ERROR:".
Imports System.Net
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MailKit
Imports MimeKit

Namespace DAL.EmailClients
    Public Class EmailNormal
        Implements IEmailClient

        ''' <summary>
        ''' Only isSTMPReady writes this. sendEmail reports failures through its return value
        ''' instead.
        ''' </summary>
        Private _LastError As String = ""
        Private _cancelToken As Threading.CancellationToken
        Private _Message As MyMessage
        ''' <summary>
        ''' Holds a MailKit SecureSocketOptions value as an integer. sendEmail casts it directly, so
        ''' the number must match a member of that enum.
        ''' </summary>
        Private _ssl As Integer
        Private _Server As String
        Private _port As Integer
        Private _UserName As String
        Private _Password As String
        ''' <summary>
        ''' A value above zero names the user whose stored SMTP login supplies the credentials and
        ''' the fallback sender. Zero or less keeps the SMTPSetting login, and the message must then
        ''' carry its own sender.
        ''' </summary>
        Private _useEmailFromThisUser As Integer

        ''' <summary>
        ''' The per-user SMTP login replaces the default (the stored sender's login in setting) only
        ''' when useEmailFromThisUser &gt; 0 and a settings row exists; DBNull columns keep the default.
        ''' </summary>
        Public Sub New(setting As SMTPSetting, ByVal useEmailFromThisUser As Integer)
            Server = setting.ServerName
            Port = setting.Port
            Me.useEmailFromThisUser = useEmailFromThisUser
            ssl = setting.SSL
            userName = setting.UserName
            Password = setting.Password
            If useEmailFromThisUser > 0 Then
                Dim rw As DataRow = UserSettingExtended.getSMTPSetting(useEmailFromThisUser)
                If rw IsNot Nothing Then
                    ' Each column replaces its default independently, so a row with only a
                    ' username keeps the setting's password.
                    If Not IsDBNull(rw("SmtpUsername")) Then Me.userName = rw("SmtpUsername").ToString.Trim
                    If Not IsDBNull(rw("SmtpPassword")) Then Me.Password = rw("SmtpPassword").ToString.Trim

                End If
            End If
        End Sub

        Public Property LastError As String
            Get
                Return _LastError
            End Get
            Set(value As String)
                _LastError = value
            End Set
        End Property

        Public Property cancelToken As Threading.CancellationToken
            Get
                Return _cancelToken
            End Get
            Set(value As Threading.CancellationToken)
                _cancelToken = value
            End Set
        End Property

        Public Property Message As MyMessage
            Get
                Return _Message
            End Get
            Set(value As MyMessage)
                _Message = value
            End Set
        End Property

        Public Property ssl As Integer
            Get
                Return _ssl
            End Get
            Set(value As Integer)
                _ssl = value
            End Set
        End Property

        Public Property Server As String
            Get
                Return _Server
            End Get
            Set(value As String)
                _Server = value
            End Set
        End Property

        Public Property Port As Integer
            Get
                Return _port
            End Get
            Set(value As Integer)
                _port = value
            End Set
        End Property

        Public Property userName As String
            Get
                Return _UserName
            End Get
            Set(value As String)
                _UserName = value
            End Set
        End Property

        Public Property Password As String
            Get
                Return _Password
            End Get
            Set(value As String)
                _Password = value
            End Set
        End Property

        Public Property useEmailFromThisUser As Integer
            Get
                Return _useEmailFromThisUser
            End Get
            Set(value As Integer)
                _useEmailFromThisUser = value
            End Set
        End Property

        ''' <summary>
        ''' Checks only that a server name and a positive port are present and does not contact the
        ''' server. sendEmail never calls it, so callers must invoke it themselves to get LastError.
        ''' </summary>
        Public Function isSTMPReady() As Boolean
            If String.IsNullOrEmpty(Server) Then
                LastError = "SMTP Sever is not set"
                Return False
            ElseIf Port <= 0 Then
                LastError = "SMTP Port is not set"
                Return False
            Else
                Return True
            End If
        End Function

        Public Async Function sendEmail() As Task(Of String) Implements IEmailClient.sendEmail
            Dim errStr As String = ""
            Try

                ' A missing sender becomes the user's SMTP username as the address, with the
                ' user's UserName as the display name. This happens only if the user exists with a
                ' non-empty Email, although Email itself is not placed in From.
                If Message.SentFrom Is Nothing Then
                    If Me.useEmailFromThisUser > 0 Then
                        Dim ur As User = DAL.User.SelectUser(Me.useEmailFromThisUser, "")
                        If ur IsNot Nothing AndAlso ur.Email.Length > 0 Then
                            Dim rw As DataRow = UserSettingExtended.getSMTPSetting(Me.useEmailFromThisUser)
                            If rw IsNot Nothing AndAlso Not IsDBNull(rw("SmtpUsername")) Then

                                Message.SentFrom = New MailboxAddress(ur.UserName, CStr(rw("SmtpUsername")))
                            End If
                        End If
                    End If
                    If Message.SentFrom Is Nothing Then
                        Throw New Exception("Sender email is missing")
                    End If
                End If
                ' These validation throws land in the Catch below, so the caller gets "ERROR:To is
                ' missing" rather than an exception.
                If Message.SentTo Is Nothing OrElse Message.SentTo.Count = 0 Then
                    Throw New Exception("To is missing")
                End If

                Dim mimMessage = New MimeKit.MimeMessage()
                If Message.SentFrom.Name.IndexOf("@") > 0 Then Message.SentFrom.Name = Message.SentFrom.Name.Substring(0, Message.SentFrom.Name.IndexOf("@"))
                mimMessage.From.Add(Message.SentFrom)
                For Each address As MailboxAddress In Message.SentTo
                    ' Recipients whose name or address lacks "@" are dropped without error, so an
                    ' all-invalid list still proceeds with an empty To.
                    If address.Name.ToString.Contains("@") Or address.Address.ToString.Contains("@") Then
                        mimMessage.[To].Add(address)
                    End If
                Next

                If Message.CC IsNot Nothing AndAlso Message.CC.Length > 0 Then
                    Dim ccs = Message.CC.Split(";"c)
                    For Each one In ccs
                        If Not one.Trim = "" Then
                            mimMessage.Cc.Add(New MailboxAddress(one, one))
                        End If
                    Next
                End If

                ' BCC follows the same split-on-semicolon rule as CC.
                If Message.BCCs IsNot Nothing AndAlso Message.BCCs.Length > 0 Then
                    Dim bccs = Message.BCCs.Split(";"c)
                    For Each one In bccs
                        If Not one.Trim = "" Then
                            mimMessage.Bcc.Add(New MailboxAddress(one, one))
                        End If
                    Next
                End If
                Dim emailBuilder = New BodyBuilder()

                If Message.Attachments IsNot Nothing AndAlso Message.Attachments.Count > 0 Then
                    For Each att In Message.Attachments
                        ' Paths that do not exist on disk are skipped without any error.
                        If System.IO.File.Exists(att) Then
                            emailBuilder.Attachments.Add(att)
                        End If
                    Next
                End If
                Dim content As String = Message.Content
                ' Content not starting with "<!DOCTYPE html" is treated as plain text, so "Hi" CR
                ' LF "Bye" is sent as "Hi<br>Bye". The body is sent as HTML either way.
                If Not content.StartsWith("<!DOCTYPE html") Then content = content.Replace(ChrW(13) + ChrW(10), "<br>")
                emailBuilder.HtmlBody = content
                mimMessage.Body = emailBuilder.ToMessageBody()
                mimMessage.Subject = Message.EmailSubject
                ' Replaces the process-wide ServicePointManager callback, which affects other
                ' connections in the process. It accepts a certificate only when there are no SSL
                ' policy errors.
                ServicePointManager.ServerCertificateValidationCallback = Function(se As Object, cert As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslerror As System.Net.Security.SslPolicyErrors) sslerror = System.Net.Security.SslPolicyErrors.None
                Dim ssl As SecureSocketOptions = CType(Me.ssl, SecureSocketOptions)
                Dim creds As ICredentials = Nothing
                ' Credentials are built only when the password is non-blank; without them the
                ' server is used without a login.
                If Password IsNot Nothing AndAlso Password.Trim.Length > 0 Then
                    creds = New System.Net.NetworkCredential(userName, Password)
                End If
                ' Using disposes the client even when a step throws. ConnectAsync gets no token,
                ' so cancelToken applies only from authentication onward.
                Using smtp As SmtpClient = New SmtpClient()
                    Await smtp.ConnectAsync(Server.Trim, Port, ssl)
                    If creds IsNot Nothing Then Await smtp.AuthenticateAsync(creds, cancelToken)
                    Await smtp.SendAsync(mimMessage, cancelToken)
                    Await smtp.DisconnectAsync(True, cancelToken)
                End Using
            Catch ex As Exception
                ' Logs twice: first the exception, then its full text prefixed with "Email: ".
                Library.Errors.LogError.Write(ex)
                errStr = "ERROR:" & ex.Message
                Library.Errors.LogError.Write("Email: " & ex.ToString(), ex)
            Finally
                ' Runs after success and failure alike, storing "OK" or the error text as an
                ' Email-type entry. An exception thrown here escapes sendEmail.
                BookingSMSExtended.saveSentResult(Message, CStr(IIf(errStr.Length = 0, "OK", errStr)), SMSUtils.SMSLogMsgType.Email, Nothing)
            End Try
            ' Empty means sent; otherwise the text is "ERROR:" plus the exception message.
            Return errStr
        End Function

    End Class
End Namespace
