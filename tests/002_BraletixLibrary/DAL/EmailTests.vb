Imports System.Net
Imports System.Text
Imports System.Threading.Tasks
Imports Braletix.Library
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data

<Collection("SQL stand-in")>
Public Class EmailTests
    Private Shared Function NewMessage() As MyMessage
        Return New MyMessage With {.SentFrom = New MimeKit.MailboxAddress("Depot", "depot@mail.test"),
            .SentTo = New List(Of MimeKit.MailboxAddress) From {New MimeKit.MailboxAddress("Site", "site@mail.test"), New MimeKit.MailboxAddress("no address", "0400")},
            .EmailSubject = "Docket 12", .Content = "Line 1" & vbCrLf & "Line 2", .CC = "cc@mail.test;", .BookingID = 12}
    End Function

    <Fact>
    Public Async Function SmtpSendsWithTheSenderUsersLogin() As Task
        Dim smtp = MessagingTests.StoredSmtpServer(New StandInDatabase(), 5)

        Dim client As New EmailClients.EmailNormal(SMTPSetting.getSMTPSetting(), 5) With {.Message = NewMessage()}
        Assert.Equal("", Await client.sendEmail())
        Await smtp.Session
        Dim text = smtp.Transcript.ToString()
        Assert.Contains("AUTH PLAIN " & Convert.ToBase64String(Encoding.ASCII.GetBytes(vbNullChar & "depot" & vbNullChar & "secret")), text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
        Assert.Contains("RCPT TO:<cc@mail.test>", text)
        Assert.DoesNotContain("0400", text)
        Assert.Contains("Line 1<br>Line 2", text)
    End Function

    <Fact>
    Public Async Function Microsoft365RefreshesTheTokenAndPostsToGraph() As Task
        Dim db As New StandInDatabase()
        ' The test project's App.config points both hosts at this listener's address.
        Dim address = System.Configuration.ConfigurationManager.AppSettings("MicrosoftGraphURL")
        db.Answer("MicrosoftEmailConfig", "ClientId,refreshtoken,RedirectUrl,scopes,TenantId",
                  {EncryptUtils.EncryptString128Bit("client-1"), EncryptUtils.EncryptString128Bit("refresh-1"), "http://localhost/back", "Mail.Send", EncryptUtils.EncryptString128Bit("tenant-1")})

        Dim requests As New List(Of String)
        Using server As New HttpListener()
            server.Prefixes.Add(address & "/")
            server.Start()
            Dim serving = Task.Run(Sub()
                                       For i As Integer = 1 To 2
                                           Dim context = server.GetContext()
                                           Using reader As New StreamReader(context.Request.InputStream)
                                               requests.Add(context.Request.Url.AbsolutePath & " " & context.Request.Headers("Authorization") & " " & reader.ReadToEnd())
                                           End Using
                                           Dim answer = Encoding.UTF8.GetBytes(If(i = 1, "{""access_token"":""access-1"",""expires_in"":3600}", ""))
                                           context.Response.StatusCode = If(i = 1, 200, 202)
                                           context.Response.OutputStream.Write(answer, 0, answer.Length)
                                           context.Response.Close()
                                       Next
                                   End Sub)
            Dim client As New EmailClients.Office365() With {.Message = NewMessage()}
            Assert.Equal("", Await client.sendEmail())
            Await serving
        End Using

        Assert.StartsWith("/tenant-1/oauth2/v2.0/token ", requests(0))
        Assert.Contains("refresh_token=refresh-1", requests(0))
        Assert.Contains("client_id=client-1", requests(0))
        Assert.StartsWith("/v1.0/me/sendMail Bearer access-1 ", requests(1))
        Assert.Contains("""toRecipients"":[{""emailAddress"":{""address"":""site@mail.test""}}]", requests(1))
        Assert.Contains("""subject"":""Docket 12""", requests(1))
        Assert.Contains("Line 1<br>Line 2", requests(1))
    End Function
End Class
