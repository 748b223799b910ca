Imports System.Drawing
Imports Braletix.Library
Imports Braletix.Library.GoogleAPI

''' <summary>
''' Covers start-up pieces: system settings and supplier colours, the XML connection file, crash
''' logging, and Google geocoding and directions through LocalWeb. RowFor and SettingsRow build
''' one-row tables that a DAL row constructor accepts; other test classes use SettingsRow to answer
''' settings queries. The config-file tests write or delete the real connection file under
''' GlobalApp.XmlConnectionFilePath and delete it again in Finally. After calling LoadSettings they
''' read Utils.ConnectionString and GlobalApp fields.
''' </summary>
<Collection("SQL stand-in")>
Public Class StartTests
    ''' <summary>
    ''' A one-row table that the DataRow constructor make accepts: the given columns, every other
    ''' column it reads left NULL.
    ''' </summary>
    Friend Shared Function RowFor(ByVal make As Action(Of DataRow), ByVal columns As String, ParamArray values As Object()) As DataTable
        ' Starts with only the given columns; the loop adds whatever other columns the constructor
        ' turns out to read.
        Dim table = StandInDatabase.Table(columns, values)
        Do
            Try
                ' Runs the constructor on the row; reading a column the table lacks raises an
                ' ArgumentException whose message names the column between single quotes.
                make(table.Rows(0))
                Return table
            Catch ex As ArgumentException When ex.Message.StartsWith("Column '")
                ' Adds the named column, NULL in the row, and tries again, so a constructor
                ' reading two missing columns succeeds on the third try; any other exception
                ' leaves the loop and reaches the caller.
                table.Columns.Add(ex.Message.Split("'"c)(1))
            End Try
        Loop
    End Function

    ''' <summary>
    ''' The system settings row with the given columns (see RowFor).
    ''' </summary>
    Friend Shared Function SettingsRow(ByVal columns As String, ParamArray values As Object()) As DataTable
        ' The lambda only constructs a SystemSetting so RowFor learns which columns it reads; ID
        ' 1, UpdatedBy 1, the current time and a one-byte UpdateVer come before the caller's
        ' columns and values.
        Return RowFor(Sub(r)
                          Dim settings As New DAL.SystemSetting(r)
                      End Sub, "SystemSettingID,UpdatedBy,DateUpdated,UpdateVer," & columns, {1, 1, Date.Now, New Byte() {1}}.Concat(values).ToArray())
    End Function

    <Fact>
    Public Sub SupplierTypeColoursComeFromTheSystemSettings()
        Dim db As New StandInDatabase()
        Assert.Equal("Data Source=stand-in;Initial Catalog=" & db.Folder, Utils.ConnectionString)
        GlobalApp.Settings = New DAL.SystemSetting(SettingsRow("Phone", "03 9000 0000").Rows(0))
        ' Clears the shared colours so they are read from the SystemColors XML answered below.
        GlobalApp.SupplierTypeColours = Nothing
        db.Answer("SystemSetting", "SystemColors", {"<SystemColors><SupplierType ID=""7""><Color>-65536</Color></SupplierType></SystemColors>"})

        ' The stored colour -65536 is the ARGB value of red, and supplier type "7" is expected to
        ' map to it.
        Assert.Equal(Color.Red.ToArgb(), GlobalApp.SupplierTypeColours("7").ToArgb())
    End Sub

    <Fact>
    Public Sub TheConfigFileGivesTheSelectedConnectionAndKeepsItEncrypted()
        Dim file = Path.Combine(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Directory.CreateDirectory(GlobalApp.XmlConnectionFilePath)
        ' Two connections with B selected, plus a licensee; the connection strings start out as
        ' plain text.
        IO.File.WriteAllText(file, "<Settings><Connection ClientId=""A"" isSelected=""false""><connectionString>Data Source=stand-in;Initial Catalog=a</connectionString></Connection>" &
                             "<Connection ClientId=""B"" isSelected=""true""><connectionString>Data Source=stand-in;Initial Catalog=b</connectionString></Connection>" &
                             "<ApplicationSettings><Licensee>Acme Plant</Licensee></ApplicationSettings></Settings>")
        Try
            GlobalApp.ActiveConnection = Nothing
            Call New ConfigFileMethods().LoadSettings()

            Assert.Equal("B", GlobalApp.ActiveConnection.ClientID)
            ' The selected connection is expected to come back with a 120-second Connection
            ' Timeout added.
            Assert.Equal("Data Source=stand-in;Initial Catalog=b;Connection Timeout=120", Utils.ConnectionString)
            Assert.Equal("Acme Plant", GlobalApp.ConnLicensee)
            ' Loading rewrites the file so the plain connection strings no longer appear in it.
            Assert.DoesNotContain("Data Source", IO.File.ReadAllText(file))

            GlobalApp.ActiveConnection = Nothing
            ' A second load reads the now-encrypted file and must give the same connection string.
            Call New ConfigFileMethods().LoadSettings()
            Assert.Equal("Data Source=stand-in;Initial Catalog=b;Connection Timeout=120", Utils.ConnectionString)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AnAddedConnectionIsStoredEncryptedAndReadBackOnceSelected()
        Dim file = Path.Combine(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        IO.File.Delete(file)
        Try
            Dim config As New ConfigFileMethods()
            ' A is added as selected, then B is added and saved as the active connection, which
            ' must move the selection to B.
            config.addConnection(New BraletixConnection With {.ClientID = "A", .ConnectionString = "Data Source=stand-in;Initial Catalog=a;Connection Timeout=30", .isSelected = True})
            Dim added As New BraletixConnection With {.ClientID = "B", .ConnectionString = "Data Source=stand-in;Initial Catalog=b;Connection Timeout=30"}
            config.addConnection(added)
            config.saveActiveConnection(added)
            Assert.DoesNotContain("stand-in", IO.File.ReadAllText(file))

            GlobalApp.ActiveConnection = Nothing
            ' Reading back must give B with its own timeout of 30 kept, not replaced.
            config.LoadSettings()
            Assert.Equal("Data Source=stand-in;Initial Catalog=b;Connection Timeout=30", Utils.ConnectionString)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ANewConfigFileGetsDefaultsThatAreReadBack()
        Dim file = Path.Combine(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        IO.File.Delete(file)
        Try
            GlobalApp.LogDirectory = ""
            ' With no file, the first load is expected to write defaults and the second to read
            ' them back, including the log directory.
            Call New ConfigFileMethods().LoadSettings()
            Call New ConfigFileMethods().LoadSettings()

            Assert.Equal("C:\EMS\Logs", GlobalApp.LogDirectory)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AnErrorIsWrittenToTheCrashLog()
        Dim text = "crash " & Guid.NewGuid().ToString()

        Errors.LogError.Write(text, New InvalidOperationException(text))

        ' The log file is named by the UTC date, so the path is built the same way here.
        Dim log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "CrashLogs", String.Format("crash_{0:yyyyMMdd}.log", DateTime.UtcNow))
        Assert.Contains("System.InvalidOperationException: " & text, IO.File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub AddressesAreGeocodedInTurnWithTheRoutesBetweenAndARouteDecoded()
        ' Directions get "{}"; a geocode request gets latitude -37.8 followed by the first
        ' character after the first "=" in its URL, the street number, so "1 Main St" gets -37.81.
        LocalWeb.Route(Function(r) If(r.Url.Contains("/directions/"), "{}", "<GeocodeResponse><result><geometry><location><lat>-37.8" & r.Url.Split("="c)(1)(0) &
                                      "</lat><lng>144.96</lng></location></geometry></result></GeocodeResponse>"), "https://maps.googleapis.com/")

        Dim last As GEOLocation = Nothing
        For n = 1 To 4
            Dim place = GEOUtils.geoDecode(n & " Main St, Kew")
            ' For n = 3 the reply latitude -37.83 equals -37.8 - 3/100, compared to 6 decimal
            ' places.
            Assert.Equal(-37.8 - n / 100, place.Lat, 6)
            Assert.Equal(144.96, place.Lng)
            ' From the second address on, the route between consecutive places must come back
            ' non-null even from the "{}" reply.
            If last IsNot Nothing Then Assert.NotNull(GEOUtils.getDirection(last, place))
            last = place
        Next
        ' The address is URL-encoded with %20 for spaces and %2C for the comma, and a key
        ' parameter follows.
        Assert.StartsWith("/maps.googleapis.com/maps/api/geocode/xml?address=1%20Main%20St%2C%20Kew&key=", LocalWeb.Requests.First().Url)
        Dim route = GEOUtils.decodePolyline("_p~iF~ps|U_ulLnnqC_mqNvxq`@")
        Assert.Equal({38.5, 40.7, 43.252}, route.Select(Function(p) p.Lat))
        Assert.Equal({-120.2, -120.95, -126.453}, route.Select(Function(p) p.Lng))
    End Sub
End Class
