Imports System.Text
Imports System.Threading.Tasks
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data

<Collection("SQL stand-in")>
Public Class EmailTests
    Private Shared Function NewMessage() As MyMessage
        ' The second recipient has no mail address, only a number, which the SMTP test expects to
        ' be left out. The CC list ends with a semicolon.
        Return New MyMessage With {.SentFrom = New MimeKit.MailboxAddress("Depot", "depot@mail.test"),
            .SentTo = New List(Of MimeKit.MailboxAddress) From {New MimeKit.MailboxAddress("Site", "site@mail.test"), New MimeKit.MailboxAddress("no address", "0400")},
            .EmailSubject = "Docket 12", .Content = "Line 1" & vbCrLf & "Line 2", .CC = "cc@mail.test;", .BookingID = 12}
    End Function

    <Fact>
    Public Async Function SmtpSendsWithTheSenderUsersLogin() As Task
        Dim smtp = MessagingTests.StoredSmtpServer(New StandInDatabase(), 5)

        Dim client As New EmailClients.EmailNormal(SMTPSetting.getSMTPSetting(), 5) With {.Message = NewMessage()}
        ' An empty string is the expected result of a send without an error.
        Assert.Equal("", Await client.sendEmail())
        Await smtp.Session
        Dim text = smtp.Transcript.ToString()
        ' The AUTH PLAIN payload is base64 of a NUL, the user name, another NUL and the password.
        Assert.Contains("AUTH PLAIN " & Convert.ToBase64String(Encoding.ASCII.GetBytes(vbNullChar & "depot" & vbNullChar & "secret")), text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
        Assert.Contains("RCPT TO:<cc@mail.test>", text)
        Assert.DoesNotContain("0400", text)
        ' Line breaks in the content are sent as <br>.
        Assert.Contains("Line 1<br>Line 2", text)
    End Function

    <Fact>
    Public Async Function Microsoft365RefreshesTheTokenAndPostsToGraph() As Task
        Dim db As New StandInDatabase()
        ' The client id, refresh token and tenant id are stored encrypted with
        ' EncryptString128Bit, and they appear in clear in the token request below.
        db.Answer("MicrosoftEmailConfig", "ClientId,refreshtoken,RedirectUrl,scopes,TenantId",
                  {EncryptUtils.EncryptString128Bit("client-1"), EncryptUtils.EncryptString128Bit("refresh-1"), "http://localhost/back", "Mail.Send", EncryptUtils.EncryptString128Bit("tenant-1")})
        ' Token requests get an access token valid for 86400 seconds, and the Graph call gets an
        ' empty body.
        LocalWeb.Route(Function(r) If(r.Url.Contains("/token"), "{""access_token"":""access-1"",""expires_in"":86400}", ""),
                       "https://login.microsoftonline.com/", "https://graph.microsoft.com/")

        Dim client As New EmailClients.Office365() With {.Message = NewMessage()}
        Assert.Equal("", Await client.sendEmail())

        Dim token = LocalWeb.Requests(0)
        ' Each recorded URL is the host and path, and the tenant appears in the path of the token
        ' request.
        Assert.Equal("/login.microsoftonline.com/tenant-1/oauth2/v2.0/token", token.Url)
        Assert.Contains("refresh_token=refresh-1", token.Body)
        Assert.Contains("client_id=client-1", token.Body)
        Dim mail = LocalWeb.Requests(1)
        Assert.Equal("/graph.microsoft.com/v1.0/me/sendMail", mail.Url)
        Assert.Equal("Bearer access-1", mail.Headers("Authorization"))
        ' toRecipients must hold exactly one entry, the mail address; the recipient without one is
        ' dropped.
        Assert.Contains("""toRecipients"":[{""emailAddress"":{""address"":""site@mail.test""}}]", mail.Body)
        Assert.Contains("""subject"":""Docket 12""", mail.Body)
        Assert.Contains("Line 1<br>Line 2", mail.Body)
    End Function
End Class
