' Sends mail through Microsoft Graph for a signed-in Microsoft account, and keeps the OAuth
' settings and the refresh token in the MicrosoftEmailConfig table. The constructor loads that
' row, or seeds defaults when there is none, then trades any stored refresh token for an access
' token and saves a rotated refresh token back. When no refresh token exists, Connect shows an
' interactive sign-in form, exchanges the returned authorization code for tokens and saves them.
' Callers set Message, and optionally useEmailFromThisUser, check isready, then call the public
' sendEmail. That method flattens the recipients and hands them to the private overload, which
' builds the Graph JSON and posts it with retries.
Imports System.Threading
Imports MimeKit
Imports Newtonsoft.Json
Imports Braletix.Library.SMSUtils
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Braletix.Library.Errors
Imports RestSharp
Imports System.Net
Imports System.Web
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL.BookingSMSExtended

Namespace DAL.EmailClients
    Public Class Office365
        Implements IEmailClient
        ''' <summary>
        ''' Each loop runs For attempt = 1 To MAX_RETRY, so this is the total number of tries,
        ''' three, not the number of retries after the first.
        ''' </summary>
        Const MAX_RETRY = 3
        ''' <summary>
        ''' Milliseconds passed to Thread.Sleep between failed attempts. It blocks the calling
        ''' thread, even inside the async send.
        ''' </summary>
        Const SLEEP = 1000
        ''' <summary>
        ''' The sign-in and Graph addresses: appSettings MicrosoftLoginURL and MicrosoftGraphURL, else Microsoft's hosts.
        ''' </summary>
        Private Shared ReadOnly LoginURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftLoginURL"), "https://login.microsoftonline.com")
        Private Shared ReadOnly GraphURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftGraphURL"), "https://graph.microsoft.com")
        ''' <summary>
        ''' Filled by load failures, isready checks, Connect and the send path, and never cleared on
        ''' success, so it can hold an older error.
        ''' </summary>
        Public Property LastError As String = ""
#Region "implementation"
        ''' <summary>
        ''' A user id. isready reads it only when Message.SentFrom is Nothing and the value is above
        ''' 0.
        ''' </summary>
        Public Property useEmailFromThisUser As Integer
        Public Property Message As MyMessage
        Public Property cancelToken As CancellationToken

#End Region
        Public Property ClientId As String
        Public Property RedirectUrl As String
        Public Property TenantId As String
        Public Property scopes As String
        Public Property refreshtoken As String
        ''' <summary>
        ''' Kept only in memory and never passed to save; it is rebuilt from the refresh token each
        ''' time an instance is created.
        ''' </summary>
        Public Property access_token As String
        ''' <summary>
        ''' Construction hits the database and may call the token endpoint; a failure there is
        ''' rethrown, so New itself throws.
        ''' </summary>
        Sub New()
            loadExistingConfig()
        End Sub
        ''' <summary>
        ''' Writes the five values through the stored procedure. ClientId, TenantId and a non-empty
        ''' refresh token are encrypted, while RedirectUrl and scopes go in plain, matching what
        ''' loadExistingConfig decrypts. An empty refresh token is stored as an empty string, which
        ''' the loader's length check then skips.
        ''' </summary>
        Public Sub save()
            Dim parms(4) As SqlClient.SqlParameter

            parms(0) = New SqlClient.SqlParameter("@refreshtoken", SqlDbType.NVarChar)
            parms(0).Direction = ParameterDirection.Input
            If refreshtoken.Length > 0 Then
                parms(0).Value = Microsoft.ApplicationBlocks.Data.EncryptUtils.EncryptString128Bit(refreshtoken)
            Else
                parms(0).Value = String.Empty
            End If

            parms(1) = New SqlClient.SqlParameter("@clientId", SqlDbType.VarChar)
            parms(1).Direction = ParameterDirection.Input
            parms(1).Value = Microsoft.ApplicationBlocks.Data.EncryptUtils.EncryptString128Bit(ClientId)

            parms(2) = New SqlClient.SqlParameter("@RedirectUrl", SqlDbType.VarChar)
            parms(2).Direction = ParameterDirection.Input
            parms(2).Value = RedirectUrl

            parms(3) = New SqlClient.SqlParameter("@scopes", SqlDbType.VarChar)
            parms(3).Direction = ParameterDirection.Input
            parms(3).Value = scopes

            parms(4) = New SqlClient.SqlParameter("@TenantId", SqlDbType.VarChar)
            parms(4).Direction = ParameterDirection.Input
            parms(4).Value = EncryptUtils.EncryptString128Bit(TenantId)

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_MicrosoftEmailConfig", parms)
        End Sub
        ''' <summary>
        ''' Only the first row of the table is read. A column that is null or empty leaves its
        ''' property as it was, which is Nothing on a new instance, while both tokens start as empty
        ''' strings.
        ''' </summary>
        Private Sub loadExistingConfig()
            Try
                refreshtoken = String.Empty
                access_token = String.Empty
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from MicrosoftEmailConfig", Nothing)

                If ds.Tables(0).Rows.Count > 0 Then
                    Dim rw As DataRow = ds.Tables(0).Rows(0)
                    If Not DBNull.Value.Equals(rw("ClientId")) AndAlso rw("ClientId").ToString.Length > 0 Then
                        ClientId = EncryptUtils.DecryptString128Bit(rw("ClientId").ToString)
                    End If
                    If Not DBNull.Value.Equals(rw("refreshtoken")) AndAlso rw("refreshtoken").ToString.Length > 0 Then
                        refreshtoken = EncryptUtils.DecryptString128Bit(rw("refreshtoken").ToString)
                    End If

                    If Not DBNull.Value.Equals(rw("RedirectUrl")) AndAlso rw("RedirectUrl").ToString.Length > 0 Then
                        RedirectUrl = rw("RedirectUrl").ToString
                    End If
                    If Not DBNull.Value.Equals(rw("scopes")) AndAlso rw("scopes").ToString.Length > 0 Then
                        scopes = rw("scopes").ToString
                    End If
                    If Not DBNull.Value.Equals(rw("TenantId")) AndAlso rw("TenantId").ToString.Length > 0 Then
                        TenantId = EncryptUtils.DecryptString128Bit(rw("TenantId").ToString)
                    End If
                    access_token = ""

                    ' A stored refresh token is redeemed at once. If the response carries a
                    ' different refresh token, it replaces the old one and is saved, so the next
                    ' load uses the rotated value. If the call still fails after its retries, the
                    ' catch below records LastError and rethrows.
                    If refreshtoken.Length > 0 Then
                        Dim tk As EmailToken = getTokenFromRefreshToken(refreshtoken)
                        If tk IsNot Nothing AndAlso tk.access_token IsNot Nothing AndAlso tk.access_token.Length > 0 Then
                            access_token = tk.access_token
                            If tk.refresh_token IsNot Nothing AndAlso tk.refresh_token.Length > 0 AndAlso tk.refresh_token <> refreshtoken Then
                                refreshtoken = tk.refresh_token
                                save()
                            End If
                        End If
                    End If
                Else
                    ' With no row, defaults are saved so that the next load finds one. The refresh
                    ' token stays empty, so isready will start Connect.
                    ClientId = "YOUR_CLIENT_ID"
                    RedirectUrl = "https://login.microsoftonline.com/common/oauth2/nativeclient"
                    scopes = "openid offline_access email profile Mail.Send User.Read"
                    TenantId = "common"
                    access_token = ""
                    save()
                End If

            Catch ex As Exception
                LastError = ex.Message
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Only checks that the values are non-empty. A property left Nothing by loadExistingConfig
        ''' counts as missing.
        ''' </summary>
        Public ReadOnly Property isAppValid As Boolean
            Get
                Return Not String.IsNullOrEmpty(ClientId) AndAlso Not String.IsNullOrEmpty(scopes) AndAlso Not String.IsNullOrEmpty(RedirectUrl)
            End Get
        End Property

        ''' <summary>
        ''' Reading this property has side effects. It can open the interactive sign-in through
        ''' Connect and can fill Message.SentFrom. A stored refresh token counts as ready without
        ''' checking that access_token was obtained.
        ''' </summary>
        Public ReadOnly Property isready As Boolean
            Get
                If Not isAppValid() Then
                    Return False
                End If
                Dim bok = False
                If refreshtoken Is Nothing OrElse refreshtoken.Length = 0 Then
                    ' Connect throws instead of returning False when sign-in is cancelled or
                    ' fails, so that exception leaves this property.
                    bok = Connect()
                Else
                    bok = True
                End If

                If Message Is Nothing Then
                    Return bok
                End If

                If Message.SentFrom Is Nothing Then
                    If useEmailFromThisUser > 0 Then
                        ' A sender is built only when the user exists with a non-empty Email and
                        ' has an SMTP setting row with a non-null SmtpUsername. The user's name
                        ' becomes the display name and SmtpUsername becomes the address; Email
                        ' itself is only checked.
                        Dim u As User = User.SelectUser(useEmailFromThisUser, "")
                        If u IsNot Nothing AndAlso u.Email.Length > 0 Then
                            Dim r = UserSettingExtended.getSMTPSetting(useEmailFromThisUser)
                            If r IsNot Nothing AndAlso Not DBNull.Value.Equals(r("SmtpUsername")) Then
                                Message.SentFrom = New MailboxAddress(u.UserName, r("SmtpUsername"))

                            End If
                        End If
                    End If

                    If Message.SentFrom Is Nothing Then
                        LastError = "Sender email is missing"
                        Return False
                    End If
                End If

                ' At least one To recipient is required; CC and BCC are optional.
                If Message.SentTo Is Nothing OrElse Message.SentTo.Count = 0 Then
                    LastError = "Sent To email is missing"
                    Return False
                End If

                Return True
            End Get
        End Property

        ''' <summary>
        ''' Builds the authorization-code request with response_mode=query, so the code comes back
        ''' on the redirect URL's query string for the form to pick up. UrlPathEncode turns spaces
        ''' into %20, so "openid offline_access" becomes "openid%20offline_access". TenantId and
        ''' ClientId are inserted unencoded.
        ''' </summary>
        Public Function Connect() As Boolean
            Dim url As String = String.Format("{0}/{1}/oauth2/v2.0/authorize?client_id={2}&scope={3}&response_type=code&redirect_uri={4}&response_mode=query&state=12345",
                                            LoginURL,
                                            TenantId,
                                            ClientId,
                                            HttpUtility.UrlPathEncode(scopes),
                                            HttpUtility.UrlPathEncode(RedirectUrl))

            Using frm As New OAuth.frmAuthenticate(url, "Connect SOLMETIA to your email")
                frm.Size = New Drawing.Size(530, 650)
                ' Only DialogResult.OK continues; any other result sets LastError and throws.
                If frm.ShowDialog() = DialogResult.OK Then
                    Dim authCode = frm.AuthenticationCode
                    frm.Dispose()
                    If authCode.Length = 0 Then
                        Throw New Exception("Connect failed")
                    End If
                    ' getAccessTokenFromAuthCode throws when the access token is missing or empty.
                    ' Once it returns, the new tokens replace the old ones and are saved, and
                    ' Connect returns True.
                    Dim tk As EmailToken = getAccessTokenFromAuthCode(authCode)
                    If tk.access_token.Length > 0 Then
                        refreshtoken = tk.refresh_token
                        access_token = tk.access_token
                        save()
                    End If
                    Return True
                Else
                    LastError = "Connect failed"
                    Throw New Exception("Connect failed")

                End If
            End Using
        End Function
        ''' <summary>
        ''' Setting ServicePointManager.SecurityProtocol to TLS 1.2 affects the whole process, not
        ''' only this request. Any exception triggers a retry, including an error reply such as a
        ''' rejected refresh token, so a lasting failure costs three logged attempts and two
        ''' one-second sleeps before the rethrow.
        ''' </summary>
        Private Function getTokenFromRefreshToken(refreshtoken As String) As EmailToken
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim url As String = $"{LoginURL}/{TenantId}/oauth2/v2.0/token"
            Dim maxRetries As Integer = MAX_RETRY

            For attempt As Integer = 1 To maxRetries
                Try
                    Dim ws As RestClient = createClient(url)

                    Dim rest_request As IRestRequest = New RestRequest(Method.POST)
                    rest_request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
                    rest_request.AddParameter("client_id", ClientId)
                    rest_request.AddParameter("scope", scopes)
                    rest_request.AddParameter("refresh_token", refreshtoken)
                    rest_request.AddParameter("redirect_uri", RedirectUrl)
                    rest_request.AddParameter("grant_type", "refresh_token")

                    Dim response = ws.Execute(rest_request)
                    If response.ErrorException IsNot Nothing Then Throw response.ErrorException
                    Dim tokenData = JsonConvert.DeserializeObject(Of EmailToken)(response.Content)
                    ' A success body fills access_token, while an error body leaves it Nothing. In
                    ' that case error_description from the JSON becomes the message. A body that
                    ' is not JSON makes JObject.Parse throw, which also goes down the retry path.
                    If tokenData Is Nothing OrElse tokenData.access_token Is Nothing Then
                        ' Parse the error response if it’s a 400 or other HTTP error
                        Dim errorResponse = JObject.Parse(response.Content)
                        If errorResponse.ContainsKey("error_description") Then
                            Throw New Exception(errorResponse("error_description").ToString)
                        Else
                            Throw New Exception(response.Content)
                        End If
                    End If
                    Return tokenData
                Catch ex As Exception
                    LogError.Write(ex)
                    If attempt = maxRetries Then
                        Throw ' Throw the error after max retries
                    Else
                        Thread.Sleep(SLEEP) ' Wait for 1 second before retrying
                    End If

                End Try
            Next

            ' This line will not be reached if MAX_RETRY >= 1
            Throw New Exception("Token refresh failed.")
        End Function
        ' Function to exchange the OAuth token with access and refresh token
        Private Function getAccessTokenFromAuthCode(authcode As String) As EmailToken
            ' Define the endpoint for token exchange
            Dim tokenEndpoint As String = $"{LoginURL}/{TenantId}/oauth2/v2.0/token"
            ' Set up the RestClient
            Dim client As RestClient = createClient(tokenEndpoint)
            Dim maxRetries As Integer = MAX_RETRY
            ' Unlike the refresh path, this loop reuses one RestClient for every attempt and
            ' rejects any status other than 200 before it deserializes anything.
            For attempt As Integer = 1 To maxRetries

                Try
                    ' Prepare the request for token exchange
                    Dim request As RestRequest = New RestRequest(Method.POST)
                    request.AddHeader("Content-Type", "application/x-www-form-urlencoded")

                    request.AddParameter("client_id", ClientId)
                    request.AddParameter("scope", scopes)
                    request.AddParameter("code", authcode)
                    request.AddParameter("redirect_uri", RedirectUrl)
                    request.AddParameter("grant_type", "authorization_code")

                    ' Make the API call
                    Dim response = client.Execute(request)

                    ' Check for errors
                    If response.ErrorException IsNot Nothing Then
                        Throw New Exception("Network error: " & response.ErrorException.Message)
                    End If
                    If response.StatusCode <> HttpStatusCode.OK Then
                        Throw New Exception("HTTP Error: " & response.StatusCode.ToString() & " - " & response.Content)
                    End If

                    ' Deserialize the response to get the tokens
                    Dim tokenData = JsonConvert.DeserializeObject(Of EmailToken)(response.Content)

                    ' Validate token data
                    If tokenData?.access_token Is Nothing OrElse tokenData.access_token.Length = 0 Then
                        Throw New Exception("Invalid token response: " & response.Content)
                    End If

                    ' Return the EmailToken object containing the tokens
                    Return tokenData
                Catch ex As Exception
                    LogError.Write(ex)
                    If attempt = maxRetries Then
                        Throw ' Throw the error after max retries
                    Else
                        Thread.Sleep(SLEEP) ' Wait for 1 second before retrying
                    End If
                End Try
            Next
            ' Reached only if MAX_RETRY is below 1, because the last attempt either returns or
            ' rethrows.
            Throw New Exception("There is an error when exchange the token")
        End Function
        ''' <summary>
        ''' RestSharp's Timeout is in milliseconds, so each request may take up to 10 seconds.
        ''' </summary>
        Private Function createClient(url As String) As RestClient
            Dim client = New RestClient(url)
            client.Timeout = 10000
            Return client
        End Function
        ''' <summary>
        ''' Failures are caught here, so the method returns "" on success or error text, and
        ''' saveSentResult always records the outcome. A body that does not begin with "&lt;!DOCTYPE
        ''' html" (case-sensitive) is treated as plain text: "Hi" &amp; vbCrLf &amp; "Bye" becomes
        ''' "Hi&lt;br&gt;Bye", and a lone LF is left as it is.
        ''' </summary>
        Public Async Function sendEmail() As Task(Of String) Implements IEmailClient.sendEmail
            Dim result As String = ""

            Try
                Dim body = Me.Message.Content
                If Not body.StartsWith("<!DOCTYPE html") Then
                    body = body.Replace(vbCrLf, "<br>")
                End If

                Dim sendTos As New List(Of String)
                Dim ccs As New List(Of String)
                Dim bccs As New List(Of String)

                ' An entry is kept when either its name or its address contains "@", but its
                ' Address is what gets added in both cases.
                For Each t As MailboxAddress In Me.Message.SentTo
                    If (t.Name.ToString.Contains("@") Or t.Address.ToString.Contains("@")) Then
                        sendTos.Add(t.Address)
                    End If
                Next

                If Me.Message.CC IsNot Nothing AndAlso Me.Message.CC.Length > 0 Then
                    Dim addresses = Me.Message.CC.Split(";")

                    For Each i As String In addresses
                        If i.Trim <> "" Then
                            ccs.Add(i)
                        End If
                    Next
                End If

                If Me.Message.BCCs IsNot Nothing AndAlso Me.Message.BCCs.Length > 0 Then
                    Dim addresses = Me.Message.BCCs.Split(";")

                    For Each i As String In addresses
                        If i.Trim <> "" Then
                            bccs.Add(i)
                        End If
                    Next
                End If

                result = Await sendEmail(Me.Message.EmailSubject, body, sendTos, ccs, bccs, Me.Message.Attachments)

            Catch ex As Exception
                LogError.Write(ex)
                ' Errors caught here start with "ERROR:", while errors returned by the private
                ' overload start with "Error:". Either way the text is written to the log.
                result = "ERROR:" & ex.Message
                Errors.LogError.Write("Email: " & ex.ToString, ex)
            Finally
                ' Runs even after an exception. It logs "OK" for an empty result, otherwise the
                ' error text.
                saveSentResult(Me.Message, IIf(result.Length = 0, "OK", result), SMSLogMsgType.Email, Nothing)
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Json.NET serializes the anonymous objects into Graph's sendMail shape. The message is
        ''' posted to /me/sendMail with the current access token, so it goes out from the signed-in
        ''' account's mailbox, and saveToSentItems keeps a copy there. Message.SentFrom is not part
        ''' of the payload.
        ''' </summary>
        Private Async Function sendEmail(subject As String, htmlBody As String, sendTos As List(Of String), ccs As List(Of String), bccs As List(Of String), Attachments As List(Of String)) As Task(Of String)
            ' Prepare the message

            Dim maxRetries As Integer = MAX_RETRY

            Try
                Dim toRecipients As New List(Of Object)
                Dim ccRecipients As New List(Of Object)
                Dim bccRecipients As New List(Of Object)

                For Each s As String In sendTos
                    If s.Trim.Length > 0 Then
                        toRecipients.Add(New With {.emailAddress = New With {.address = s.Trim}})
                    End If
                Next
                If ccs IsNot Nothing Then
                    For Each i As String In ccs
                        If i.Trim.Length > 0 Then
                            ccRecipients.Add(New With {.emailAddress = New With {.address = i.Trim}})
                        End If
                    Next
                End If

                If bccs IsNot Nothing Then
                    For Each i As String In bccs
                        If i.Trim.Length > 0 Then
                            bccRecipients.Add(New With {.emailAddress = New With {.address = i.Trim}})
                        End If
                    Next
                End If

                Dim attachmentList As New List(Of Object)

                ' Add files as attachments
                If Attachments IsNot Nothing Then
                    ' Paths that do not exist are skipped without any error. Each file is read
                    ' whole and base64-encoded inline in the JSON body as a Graph fileAttachment.
                    For Each filePath As String In Attachments
                        If System.IO.File.Exists(filePath) Then
                            Dim base64Content = Convert.ToBase64String(System.IO.File.ReadAllBytes(filePath))
                            Dim fileName = System.IO.Path.GetFileName(filePath)

                            Dim fileAttachment = New JObject(
                                New JProperty("@odata.type", "#microsoft.graph.fileAttachment"),
                                New JProperty("name", fileName),
                                New JProperty("contentBytes", base64Content))
                            attachmentList.Add(fileAttachment)
                        End If
                    Next
                End If

                Dim mailRequest = New With {
                    .message = New With {
                        .subject = subject,
                            .body = New With {
                                .contentType = "HTML",
                                .content = htmlBody
                            },
                            .toRecipients = toRecipients,
                            .ccRecipients = ccRecipients,
                            .bccRecipients = bccRecipients,
                            .attachments = attachmentList
                    },
                    .saveToSentItems = True
                }

                Dim serializedMessage = JsonConvert.SerializeObject(mailRequest)
                Dim url As String = $"{GraphURL}/v1.0/me/sendMail"
                Dim ws As RestClient = createClient(url)

                ' A non-success reply is retried, and after the last attempt its status and
                ' content are returned as text. An exception on the last attempt is rethrown to
                ' the outer catch, which also returns text. The access token is not refreshed
                ' between attempts, so an expired token fails each time.
                For attempt As Integer = 1 To maxRetries
                    Try
                        Dim rest_request As IRestRequest
                        Dim response As Object

                        rest_request = New RestRequest(Method.POST)
                        rest_request.AddHeader("Authorization", String.Format("Bearer {0}", access_token))
                        rest_request.AddHeader("Content-Type", "application/json")
                        rest_request.AddParameter("application/json", serializedMessage, ParameterType.RequestBody)

                        ' Execute runs on the thread pool through Task.Run, but the Thread.Sleep
                        ' calls in this loop still block whatever thread is running the method.
                        response = Await Task.Run(Function() ws.Execute(rest_request))
                        If response.IsSuccessful Then
                            Return String.Empty
                        Else
                            ' This will catche SPF does not pass error, DKIM error, or error at google server
                            If attempt = maxRetries Then
                                LogError.Write(response.Content)
                                Return $"Error: Send email error ({response.StatusCode}): {response.Content}"
                            Else
                                Thread.Sleep(SLEEP)
                                Continue For
                            End If
                        End If

                    Catch ex As Exception
                        LogError.Write(ex)
                        If attempt = maxRetries Then
                            Throw
                        Else
                            Thread.Sleep(SLEEP)
                        End If
                    End Try

                Next

            Catch ex As Exception
                LogError.Write(ex)
                Return "Error: " & ex.Message
            End Try

            ' Reached only if the loop finishes without returning, which cannot happen when
            ' MAX_RETRY is 1 or more.
            Return "Error: Filed to send email after retries."
        End Function

    End Class
End Namespace
