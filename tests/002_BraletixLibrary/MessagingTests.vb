Imports Braletix.Library
Imports MimeKit

<Collection("SQL stand-in")>
Public Class MessagingTests
    ''' <summary>
    ''' Builds a message for booking 12 to one mobile number, which serves as both the recipient's
    ''' name and address; "Depot" as sender name is what the broadcast test expects in the from=
    ''' field.
    ''' </summary>
    Private Shared Function SmsTo(ByVal mobile As String) As MyMessage
        Return New MyMessage With {.BookingID = 12, .Content = "Job 12 at 7am", .SentFrom = New MailboxAddress("Depot", "Depot"),
            .SentTo = New List(Of MailboxAddress) From {New MailboxAddress(mobile, mobile)}}
    End Function

    ''' <summary>
    ''' A local SMTP server, stored as the SMTP setting with the given sender user, whose SMTP login
    ''' is depot/secret.
    ''' </summary>
    Friend Shared Function StoredSmtpServer(ByVal db As StandInDatabase, ByVal sentFromUserId As Object) As LocalSmtp
        ' The LocalSmtp constructor already listens on a free loopback port and waits for one
        ' session, so its Port can be stored in the setting row below before anything connects.
        Dim smtp As New LocalSmtp()
        db.Answer("SMTPSetting", "ServerName,Port,isAuthenticated,BCCCustomer,BCCCustomerContact,SentFromUserId,SentFromDocketUserId,SentFromWHSUserId,InvoicingUserId,ssl,DeliveryMethod",
                  {"127.0.0.1", smtp.Port, True, False, False, sentFromUserId, DBNull.Value, DBNull.Value, DBNull.Value, 0, 0})
        ' The login that the AUTH PLAIN check in the first test expects to find encoded in the
        ' transcript.
        db.Answer("spUserSetting.smtp_setting", "SmtpUsername,SmtpPassword", {"depot", "secret"})
        Return smtp
    End Function

    ''' <summary>
    ''' Sends through EmailUtils.SendEmail, without a user, to a local SMTP server stored with the given
    ''' sender user, and gives what the server was told.
    ''' </summary>
    Private Shared Function SendWithoutUser(ByVal sentFromUserId As Object) As String
        Dim smtp = StoredSmtpServer(New StandInDatabase(), sentFromUserId)

        ' SendEmail is expected to return an empty string on success, and the two
        ' semicolon-separated addresses become two RCPT TO lines in the transcript.
        Assert.Equal("", EmailUtils.SendEmail("Your docket", "site@mail.test; office@mail.test", "Docket 12", SendFromEmail:="depot@mail.test", BookingId:=12))
        ' Waits at most 10 seconds for the session to end on QUIT or a closed connection, so the
        ' transcript is whole before it is read; a timeout does not throw here.
        smtp.Session.Wait(10000)
        Return smtp.Transcript.ToString()
    End Function

    <Fact>
    Public Sub SendEmailGoesOutThroughTheStoredSmtpServerWithItsSendersLogin()
        Dim text = SendWithoutUser(5)

        ' AUTH PLAIN carries base64 of NUL, user, NUL, password, so the expected line is built the
        ' same way from depot and secret.
        Assert.Contains("AUTH PLAIN " & Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(vbNullChar & "depot" & vbNullChar & "secret")), text)
        Assert.Contains("MAIL FROM:<depot@mail.test>", text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
        Assert.Contains("RCPT TO:<office@mail.test>", text)
        Assert.Contains("Subject: Docket 12", text)
    End Sub

    <Fact>
    Public Sub AServerStoredWithoutASenderIsUsedWithoutALogin()
        Dim text = SendWithoutUser(DBNull.Value)

        Assert.DoesNotContain("AUTH", text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
    End Sub

    <Fact>
    Public Sub SmsGoesToTheConfiguredProviderAndIsLogged()
        Dim db As New StandInDatabase()
        ' SMSAccountID selects the provider, here SMSBROADCAST, with username acct and password pw
        ' going into the query string.
        db.Answer("SystemSetting", "SMSAppID,SMSAccountID,SMSUsername,SMSPassword", {"", "SMSBROADCAST", "acct", "pw"})
        ' The provider's success form "OK: number: id" is the reply the test expects doSendSMS to
        ' treat as sent.
        LocalWeb.Route(Function(r) "OK: 0400111222: 99", "https://api.smsbroadcast.com.au/")

        Assert.True(SendSMS.doSendSMS(SmsTo("0400111222"), New Date(2025, 6, 1)))

        Dim sent = LocalWeb.Requests.Single()
        ' The routed URL keeps the original host as its first path segment, and the message text
        ' is form-encoded with spaces as +.
        Assert.StartsWith("/api.smsbroadcast.com.au/api-adv.php?username=acct&password=pw&to=0400111222&from=Depot&message=Job+12+at+7am", sent.Url)
    End Sub

    <Theory>
    <InlineData("TEXTMAGIC", "{""id"":77,""href"":""/api/v2/messages/77"",""type"":""message""}")>
    <InlineData("MESSAGEMEDIA", "{""messages"":[{""message_id"":""m-77"",""status"":""queued""}]}")>
    Public Sub ARestProvidersJsonReplyIsLoggedAsSent(ByVal provider As String, ByVal reply As String)
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting", "SMSAppID,SMSAccountID,SMSUsername,SMSPassword", {"", provider, "acct", "key"})
        ' Both REST hosts are routed so that whichever one the provider setting picks gets the
        ' same JSON reply.
        LocalWeb.Route(Function(r) reply, "https://rest.textmagic.com/", "https://api.messagemedia.com/")

        Assert.True(SendSMS.doSendSMS(SmsTo("0400111222"), New Date(2025, 6, 1)))

        Assert.Contains("@SMSSentStatus=true @", db.Executed)
        Assert.Contains("@isSent=True", db.Executed)
    End Sub

    <Theory>
    <InlineData("SMSBROADCAST", "BAD:0400111222:Invalid Number")>
    <InlineData("CLICKATEL", "ERR: 105, Invalid Destination Address")>
    Public Sub AProviderRefusalIsNotSent(ByVal provider As String, ByVal reply As String)
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting", "SMSAppID,SMSAccountID,SMSUsername,SMSPassword", {"", provider, "acct", "pw"})
        ' Both hosts are routed and the reply is a refusal in the picked provider's own form;
        ' doSendSMS must report false and log isSent=False.
        LocalWeb.Route(Function(r) reply, "https://api.smsbroadcast.com.au/", "https://api.clickatell.com/")

        Assert.False(SendSMS.doSendSMS(SmsTo("0400111222"), New Date(2025, 6, 1)))
        Assert.Contains("@isSent=False", db.Executed)
    End Sub

    <Fact>
    Public Sub ARefusalForAnEarlierRecipientIsNotHiddenByALaterSend()
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting", "SMSAppID,SMSAccountID,SMSUsername,SMSPassword", {"", "SMSBROADCAST", "acct", "pw"})
        ' The reply depends on the number in the URL: 0400111222 is refused and 0400333444 is
        ' accepted.
        LocalWeb.Route(Function(r) If(r.Url.Contains("to=0400111222"), "BAD:0400111222:Invalid Number", "OK: 0400333444: 99"), "https://api.smsbroadcast.com.au/")
        Dim msg = SmsTo("0400111222")
        msg.SentTo.Add(New MailboxAddress("0400333444", "0400333444"))

        ' Both recipients are still sent (two requests), yet the accepted second send must not
        ' overwrite the first refusal, so the result and the logged isSent stay false.
        Assert.False(SendSMS.doSendSMS(msg, New Date(2025, 6, 1)))
        Assert.Equal(2, LocalWeb.Requests.Count)
        Assert.Contains("@isSent=False", db.Executed)
    End Sub

    <Fact>
    Public Sub PushGoesToOneSignalWithThePushAccount()
        Dim db As New StandInDatabase()
        Dim app = Guid.NewGuid()
        ' A fresh app id and the REST key; the test expects the key in a Basic Authorization
        ' header and the app id inside the JSON body.
        db.Answer("SystemSetting", "PushBox_APPID,PushBox_Secret", {app.ToString(), "rest-key"})
        LocalWeb.Route(Function(r) "{""id"":""n-1"",""recipients"":1}", "https://onesignal.com/")
        Dim msg = SmsTo("0400111222")
        msg.MsgType = SMSUtils.MessageType.Push

        Assert.True(Push.doSendPUSH(msg, New Date(2025, 6, 1), "Allocation"))

        Dim sent = LocalWeb.Requests.Single()
        Assert.Equal("/onesignal.com/api/v1/notifications", sent.Url)
        Assert.Equal("Basic rest-key", sent.Headers("Authorization"))
        Assert.Contains(app.ToString(), sent.Body)
        ' The recipient mobile is expected as a JSON "value" entry in the body, next to the
        ' message text.
        Assert.Contains("""value"":""0400111222""", sent.Body)
        Assert.Contains("Job 12 at 7am", sent.Body)
    End Sub
End Class
