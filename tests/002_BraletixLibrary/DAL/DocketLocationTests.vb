Imports System.Globalization
Imports System.Threading
Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class DocketLocationTests
    <Fact>
    Public Sub DeviceCoordinatesAreStoredAsSentWhateverTheServersCulture()
        Dim db As New StandInDatabase()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            webExtended.UpdateDocketGeoLocation(1038, "-33.86", "151.21")
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Contains("web_Docket_UpdateGeoLocation @DocketID=1038 @GPSLat=-33.86 @GPSLong=151.21", db.Executed)
    End Sub
End Class
