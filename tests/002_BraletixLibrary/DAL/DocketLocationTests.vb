Imports System.Globalization
Imports System.Threading
Imports Braletix.Library.DAL
Imports Braletix.Library.GoogleAPI

<Collection("SQL stand-in")>
Public Class DocketLocationTests
    <Fact>
    Public Sub DeviceCoordinatesAreStoredAsSentWhateverTheServersCulture()
        Dim db As New StandInDatabase()
        Dim culture = Thread.CurrentThread.CurrentCulture
        ' The de-DE culture writes decimals with a comma, so this checks that the coordinates keep
        ' their dot in the logged call.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            webExtended.UpdateDocketGeoLocation(1038, "-33.86", "151.21")
        Finally
            ' The culture is restored in Finally so that a failed call does not leave de-DE in
            ' place for later tests.
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Contains("web_Docket_UpdateGeoLocation @DocketID=1038 @GPSLat=-33.86 @GPSLong=151.21", db.Executed)
    End Sub

    <Fact>
    Public Sub ServiceCoordinatesAreReadAndSentWithADotWhateverTheCulture()
        ' Requests whose URL has "/json?" get a JSON reverse-geocoding answer with one formatted
        ' address. All other requests get an XML geocode answer with the coordinates.
        LocalWeb.Route(Function(r) If(r.Url.Contains("/json?"), "{""results"":[{""formatted_address"":""1 Main St, Kew""}]}",
                                      "<GeocodeResponse><result><geometry><location><lat>-37.81</lat><lng>144.96</lng></location></geometry></result></GeocodeResponse>"), "https://maps.googleapis.com/")
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim place = GEOUtils.geoDecode("1 Main St, Kew")
            Assert.Equal(-37.81, place.Lat)
            Assert.Equal(144.96, place.Lng)
            ' ReverseGeocoding must return the formatted_address of the first result.
            Assert.Equal("1 Main St, Kew", GEOUtils.ReverseGeocoding(place.Lat, place.Lng))
            Assert.NotNull(GEOUtils.getDirection(place, place))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Request 0 is the geocode lookup. Requests 1 and 2 must carry the parsed coordinates
        ' written with dots, not commas.
        Assert.Contains("latlng=-37.81,144.96&", LocalWeb.Requests(1).Url)
        Assert.Contains("origin=-37.81,144.96&destination=-37.81,144.96&", LocalWeb.Requests(2).Url)
    End Sub
End Class
