Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class GpsSettingsTests
    <Fact>
    Public Sub SavedLoginReadsBackFromSystemSetting()
        Dim db As New StandInDatabase()
        Dim login As New GPSLoginInfo With {.ProviderID = 2, .UserName = "fleet", .Password = "pw", .AppID = "17", .Token = "tk", .ValidTo = New Date(2030, 1, 2, 3, 4, 5)}
        GPSLoginInfo.Save(login)
        ' Save writes the login as GPSIntegration XML through a text update on SystemSetting, and
        ' the XML opens with the provider id and the user name.
        Assert.Contains("update SystemSetting set GPSIntegration = @GPSIntegration @GPSIntegration=<GPSIntegration><GPSProviderID>2</GPSProviderID><Username>fleet</Username>", db.Executed)

        ' The answer read back is the XML that getGPSXML builds from the same login, so the read
        ' is checked as a round trip.
        db.Answer("SystemSetting", "GPSIntegration", {GPSLoginInfo.getGPSXML(login)})
        db.Answer("GPSProvider", "ProviderName", {"Track365"})
        Dim read = GPSLoginInfo.getInfo()
        Assert.Equal(2, read.ProviderID)
        Assert.Equal("fleet", read.UserName)
        Assert.Equal("pw", read.Password)
        Assert.Equal("17", read.AppID)
        Assert.Equal(New Date(2030, 1, 2, 3, 4, 5), read.ValidTo.Value)
        ' With the provider name answered as shown and the user name, password and app id all set,
        ' isGPSOK is True.
        Assert.True(read.isGPSOK)
    End Sub

    <Fact>
    Public Sub ProviderDecidesWhichCredentialsAreNeeded()
        Dim db As New StandInDatabase()
        db.Answer("GPSProvider", "ProviderName", {"Track365"})
        ' Each provider name asks for different credentials. A user name and password alone fail
        ' for the first, and a password alone passes for the second but fails for the third.
        Assert.False(New GPSLoginInfo With {.UserName = "u", .Password = "p"}.isGPSOK)
        db.Answer("GPSProvider", "ProviderName", {"Teletrac TN360"})
        Assert.True(New GPSLoginInfo With {.Password = "p"}.isGPSOK)
        db.Answer("GPSProvider", "ProviderName", {"Navman"})
        Assert.False(New GPSLoginInfo With {.Password = "p"}.isGPSOK)
    End Sub
End Class
