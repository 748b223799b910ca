Imports Braletix.Library
Imports Braletix.Library.Allocate.SSO
Imports Braletix.Library.NewSecurity
Imports Microsoft.ApplicationBlocks.Data

<Collection("SQL stand-in")>
Public Class SecurityTests
    Private Shared Function SignedIn(ByVal administrator As Boolean) As StandInDatabase
        Dim db As New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 3, .IsAdministrator = administrator}
        ' These shared lists are cleared so permissions are read again from this test's answers
        ' instead of being kept from an earlier test.
        Security._PermissionList = Nothing
        Security._AllUserPermission = Nothing
        ' Each permission code is one bit: View 1, Add 2, Edit 4, Delete 8.
        db.Answer("Sec_Permission", "Code,BitwiseValue", {"View", 1}, {"Add", 2}, {"Edit", 4}, {"Delete", 8})
        Return db
    End Function

    <Fact>
    Public Sub AUserHasTheRightsOfHisGroups()
        Dim db = SignedIn(False)
        ' Mask 5 is 4 + 1, so View and Edit pass and Add (2) fails; a function with no row gets
        ' nothing, and Archive is no listed code.
        db.Answer("NewSecurityProc.all_user_permissions", "FunctionName,PermissionBitWise", {"Portfolio", 5})

        Assert.True(Security.HasViewPermission("Portfolio"))
        Assert.True(Security.HasEditPermission("Portfolio"))
        Assert.False(Security.HasAddPermission("Portfolio"))
        Assert.False(Security.HasViewPermission("portfolio_document"))
        Assert.False(Security.HasPermission("Portfolio", "Archive"))
    End Sub

    <Fact>
    Public Sub AnAdministratorPassesAllButTheDisablingFunctions()
        Dim db = SignedIn(True)
        ' The administrator passes for Portfolio with no row for it, but DisableRates, listed with
        ' mask 0, must still fail for him.
        db.Answer("NewSecurityProc.all_user_permissions", "FunctionName,PermissionBitWise", {"DisableRates", 0})

        Assert.True(Security.HasDeletePermission("Portfolio"))
        Assert.False(Security.HasViewPermission("DisableRates"))
    End Sub

    <Fact>
    Public Sub PasswordSignInAsksTheTokenEndpoint()
        Dim db As New StandInDatabase()
        ' The client id is stored encrypted, and the test expects its plain value client-1 in the
        ' request body.
        db.Answer("sharepointConfig", "ClientId,RedirectUrl", {EncryptUtils.EncryptString128Bit("client-1"), "http://localhost/back"})
        LocalWeb.Route(Function(r) "{""error_description"":""AADSTS50126: Invalid username or password. Trace ID: 1""}", "https://login.microsoftonline.com/")

        ' Connect is expected to return the error description cut just before "Trace ID", trailing
        ' space kept.
        Assert.Equal("AADSTS50126: Invalid username or password. ", New ROPC("ann@mail.test", "pw 1").Connect())

        Dim sent = LocalWeb.Requests.Single()
        Assert.Equal("/login.microsoftonline.com/organizations/oauth2/v2.0/token", sent.Url)
        ' The form body is URL-encoded (the space in "pw 1" as %20, @ as %40) and its fields are
        ' expected in exactly this order.
        Assert.Equal({"client_id=client-1", "scope=User.Read", "password=pw%201", "username=ann%40mail.test", "grant_type=password"}, sent.Body.Split("&"c))
    End Sub

    <Fact>
    Public Sub MicrosoftSignInRenewsTheStoredTokenForTheSameAccount()
        Dim db As New StandInDatabase()
        db.Answer("sharepointConfig", "ClientId,RedirectUrl", {EncryptUtils.EncryptString128Bit("client-1"), "http://localhost/back"})
        db.Answer("user", "refreshtoken", {EncryptUtils.EncryptString128Bit("refresh-1")})
        ' Token requests get an access token; every other request, the profile call, gets a mail
        ' differing only in case from the account, which must still count as the same account.
        LocalWeb.Route(Function(r) If(r.Url.Contains("/token"), "{""access_token"":""access-1"",""expires_in"":3600}", "{""mail"":""Ann@Mail.test""}"),
                       "https://login.microsoftonline.com/", "https://graph.microsoft.com/")

        Dim sso As New MicsoftSSO(3, "Files.ReadWrite.All offline_access", "ann@mail.test")
        Assert.True(sso.Connect())

        Assert.Equal("access-1", sso.access_token)
        ' Requests(0) is the refresh at the common token endpoint; Requests(1) is the profile
        ' call, which must carry the new access token.
        Dim renewal = LocalWeb.Requests(0)
        Assert.Equal("/login.microsoftonline.com/common/oauth2/v2.0/token", renewal.Url)
        Assert.Contains("refresh_token=refresh-1", renewal.Body)
        Assert.Contains("grant_type=refresh_token", renewal.Body)
        Assert.Equal("Bearer access-1", LocalWeb.Requests(1).Headers("Authorization"))
        ' The reply holds no new refresh token, so the same refresh-1 is expected to be written
        ' back, encrypted, for user 3.
        Assert.Contains("Text Update [User] set refreshtoken=@refreshtoken where userId=@userId @refreshtoken=" & EncryptUtils.EncryptString128Bit("refresh-1") & " @userId=3", db.Executed)
    End Sub

    <Fact>
    Public Sub ARejectedRefreshTokenFallsBackToTheSignInWindow()
        Dim db As New StandInDatabase()
        db.Answer("sharepointConfig", "ClientId,RedirectUrl", {EncryptUtils.EncryptString128Bit("client-1"), "http://localhost/back"})
        db.Answer("user", "refreshtoken", {EncryptUtils.EncryptString128Bit("refresh-1")})
        ' Every token request gets invalid_grant, so both the refresh and the later code exchange
        ' are refused.
        LocalWeb.Route(Function(r) "{""error"":""invalid_grant"",""error_description"":""AADSTS70000: The provided value is not valid.""}", "https://login.microsoftonline.com/")

        Dim sso As New MicsoftSSO(3, "Files.ReadWrite.All offline_access", "ann@mail.test")
        Dim shown As String = Nothing
        Dim connected As Boolean = True
        ' FormSteps.Click runs Connect and hands the window it opens to the second action, which
        ' records its caption, enters code-1 and closes it with OK.
        FormSteps.Click(Sub() connected = sso.Connect(),
                        Sub(window)
                            shown = window.Text
                            CType(window, Braletix.OAuth.frmAuthenticate).AuthenticationCode = "code-1"
                            window.DialogResult = System.Windows.Forms.DialogResult.OK
                        End Sub)

        Assert.Equal("Connect SOLMETIA to Microsoft Account", shown)
        ' The code exchange is refused as well, so Connect ends false and no refresh token is
        ' saved.
        Assert.False(connected)
        Assert.Contains("grant_type=refresh_token", LocalWeb.Requests(0).Body)
        Assert.Contains("code=code-1", LocalWeb.Requests(1).Body)
        Assert.DoesNotContain("refreshtoken=@refreshtoken", db.Executed)
    End Sub
End Class
