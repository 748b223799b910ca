Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Threading
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Namespace GoogleAPI
Public Class GEOUtils
    Const GOOGLE_API_KEY = "YOUR_GOOGLE_API_KEY"
    ''' <summary>
    ''' The GoogleMapsURL app setting overrides the public endpoint; being Shared ReadOnly, it is
    ''' read once for the class.
    ''' </summary>
    Shared ReadOnly GOOGLE_API As String = If(System.Configuration.ConfigurationManager.AppSettings("GoogleMapsURL"), "https://maps.googleapis.com")
    ''' <summary>
    ''' Geocodes an address via the XML geocoder, using the first result only; up to five attempts
    ''' (retryCount 0 to 4) with a 5-second pause after each failure but the last, then Nothing.
    ''' </summary>
    Shared Function geoDecode(address As String) As GEOLocation
        Dim retryCount = 0
        Dim ret As GEOLocation = Nothing
        While True
            ret = Nothing
            Try
                Dim xml As XDocument
                Using response = WebRequest.Create($"{GOOGLE_API}/maps/api/geocode/xml?address={Uri.EscapeDataString(address)}&key={GOOGLE_API_KEY}").GetResponse()
                    xml = XDocument.Load(response.GetResponseStream())
                End Using
                Dim resultElement = xml.Element("GeocodeResponse").Element("result")
                Dim location = resultElement.Element("geometry").Element("location")
                Dim lat As XElement = location.Element("lat")
                Dim lng As XElement = location.Element("lng")
                ret = New GEOLocation()
                Dim x As Double = 0
                ' Invariant culture keeps '.' as the decimal separator whatever the machine
                ' locale; a value that fails to parse leaves 0.
                Double.TryParse(lat.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x)
                ret.Lat = x
                x = 0
                Double.TryParse(lng.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x)
                ret.Lng = x
            Catch ex As Exception

            End Try

            ' Exceptions above are swallowed, so a failed request or an absent result element just
            ' leads to another attempt.
            If ret IsNot Nothing OrElse retryCount > 3 Then
                Exit While
            End If
            retryCount += 1
            Thread.Sleep(5000)

        End While

        Return ret
    End Function
    ''' <summary>
    ''' Returns the first formatted_address for a coordinate pair, retrying like geoDecode; all
    ''' attempts failing gives "" rather than Nothing.
    ''' </summary>
    Shared Function ReverseGeocoding(lat As Double, lng As Double) As String
        Dim retryCount = 0
        Dim ret As String = ""
        While True
            Try
                ' Invariant formatting writes 48.5 as 48.5, not 48,5, which would split the latlng
                ' pair.
                Dim request = WebRequest.Create(FormattableString.Invariant($"{GOOGLE_API}/maps/api/geocode/json?latlng={lat},{lng}&key={GOOGLE_API_KEY}"))
                Dim response = request.GetResponse()
                Dim res As String = ""
                Using dataStream As Stream = response.GetResponseStream()
                    res = New StreamReader(dataStream, Encoding.UTF8).ReadToEnd()
                End Using
                If res.Length > 0 Then
                    Dim obj = JObject.Parse(res)
                    If obj IsNot Nothing Then
                        If obj.Item("results") IsNot Nothing Then
                            ' An empty results array makes Item(0) throw; the exception is caught
                            ' and the call retried.
                            ret = CStr(obj.Item("results").Item(0).Item("formatted_address"))

                        End If
                    End If

                End If
            Catch ex As Exception

            End Try

            If (ret IsNot Nothing AndAlso ret.Length > 0) OrElse retryCount > 3 Then
                Exit While
            End If
            retryCount += 1
            Thread.Sleep(5000)

        End While

        Return ret
    End Function
    ''' <summary>
    ''' Requests a route between two points and deserializes the whole JSON reply into GEODirection;
    ''' any non-null result ends the retries, otherwise Nothing after five attempts.
    ''' </summary>
    Shared Function getDirection(fromAdddress As GEOLocation, toAddress As GEOLocation) As GEODirection
        Dim retryCount = 0
        Dim ret As GEODirection = Nothing
        While True
            ret = Nothing
            Try
                Using response = WebRequest.Create(FormattableString.Invariant($"{GOOGLE_API}/maps/api/directions/json?origin={fromAdddress.Lat},{fromAdddress.Lng}&destination={toAddress.Lat},{toAddress.Lng}&key={GOOGLE_API_KEY}")).GetResponse()
                    ret = JsonConvert.DeserializeObject(Of GEODirection)(New StreamReader(response.GetResponseStream()).ReadToEnd())
                End Using
            Catch ex As Exception

            End Try

            If ret IsNot Nothing OrElse retryCount > 3 Then
                Exit While
            End If
            retryCount += 1
            Thread.Sleep(5000)

        End While

        Return ret

    End Function
    ''' <summary>
    ''' Decodes an encoded polyline into points; null or empty input returns Nothing rather than an
    ''' empty list.
    ''' </summary>
    Shared Function decodePolyline(polyline As String) As List(Of GEOLocation)
        If polyline Is Nothing OrElse polyline = "" Then
            Return Nothing
        End If
        Dim polylineChars As Char() = polyline.ToCharArray()

        Dim points As New List(Of GEOLocation)()
        Dim Lat = 0
        Dim Lng = 0
        Dim shift As Integer
        Dim [next] As Integer
        Dim b As Integer
        Dim index As Integer = 0
        While index < polylineChars.Length
            [next] = 0
            shift = 0

            Do
                index += 1
                ' Each character minus 63 is a 6-bit chunk: the low 5 bits are data, least
                ' significant first, and bit 32 means more chunks follow.
                b = AscW(polylineChars(index - 1)) - 63
                [next] = [next] Or ((b And &H1F) << shift)
                shift += 5
            Loop While b >= 32 AndAlso index < polylineChars.Length

            ' Input that ends right after a latitude has no longitude to pair with, so decoding
            ' stops without adding that point.
            If index >= polylineChars.Length Then
                Exit While
            End If
            ' Odd values are negative via Not(next >> 1): 'A' (65-63=2) decodes to +1 and '@' (1)
            ' to -1; each is a delta on the running total.
            Lat = Lat + (If(([next] And 1) = 1, Not ([next] >> 1), [next] >> 1))
            [next] = 0
            shift = 0

            Do
                index += 1
                b = AscW(polylineChars(index - 1)) - 63
                [next] = [next] Or ((b And &H1F) << shift)
                shift += 5
            Loop While b >= 32 AndAlso index < polylineChars.Length

            ' Only a longitude cut off mid-chunk stops decoding; a longitude ending on the last
            ' character still yields a final point.
            If index >= polylineChars.Length AndAlso b >= 32 Then
                Exit While
            End If
            Lng = Lng + (If(([next] And 1) = 1, Not ([next] >> 1), [next] >> 1))

            ' Totals are in 1e-5 degrees, so an accumulated 3850000 becomes 38.5.
            Dim latitude As Double = Convert.ToDouble(Lat) / 100000R
            Dim longitude As Double = Convert.ToDouble(Lng) / 100000R
            Dim point = New GEOLocation()
            point.Lat = latitude
            point.Lng = longitude
            points.Add(point)
        End While

        Return points
    End Function

End Class
End Namespace
