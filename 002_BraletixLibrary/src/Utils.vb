' Shared helpers used across the library: wrappers over encryption, text and phone cleanup, date
' arithmetic, image, file and base64 conversion, file-size comparison, two outbound HTTP calls,
' file naming and PDF merging. Database work goes through SqlHelper with the ConnectionString
' property, so assigning that property once redirects every query here, and the SystemSetting
' table supplies the feature flags. Apart from that connection string, the helpers hold no shared
' state and can be called in any order. Many of them catch and log exceptions and return Nothing,
' False or Unknown instead, so callers must check results rather than wait for errors.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports Microsoft.ApplicationBlocks.Data
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports DevExpress.Pdf

Public Class Utils

    ''' <summary>
    ''' These wrappers forward to EncryptUtils so that callers need only Utils; their behaviour is
    ''' entirely that class's.
    ''' </summary>
    Public Shared Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String) As String
        Return EncryptUtils.EncryptString128Bit(vstrTextToBeEncrypted)
    End Function

    Public Shared Function IsEncrypted(ByVal text As String) As Boolean
        Return EncryptUtils.IsEncrypted(text)
    End Function

    ''' <summary>
    ''' Returns a fixed marker string; nothing in this class compares it with the output of the
    ''' encryption wrappers.
    ''' </summary>
    Public Shared Function EncryptionPrefix() As String
        Return "!=!enc!=!"
    End Function

    Public Shared Function DecryptString128Bit(ByVal vstrStringToBeDecrypted As String) As String
        Return EncryptUtils.DecryptString128Bit(vstrStringToBeDecrypted)
    End Function


    ''' <summary>
    ''' Round-trips the string through UTF-16 bytes and the ASCII encoding, so any character outside
    ''' ASCII comes back as a question mark and "café" becomes "caf?".
    ''' </summary>
    Public Shared Function UnicodeToAscii(ByVal unicodeString As String) As String
        ' Move unicode string to Byte Array
        Dim asciiEncoding As Encoding = Encoding.ASCII
        Dim unicodeEncoding As Encoding = Encoding.Unicode
        Dim uniBytes As Byte() = unicodeEncoding.GetBytes(unicodeString)
        Dim ansiBytes As Byte() = System.Text.Encoding.Convert(unicodeEncoding, asciiEncoding, uniBytes)
        ' The array is sized from the decoder's own count, so GetChars fills it exactly.
        Dim ansiChars As Char() = New Char(asciiEncoding.GetCharCount(ansiBytes, 0, ansiBytes.Length) - 1) {}
        asciiEncoding.GetChars(ansiBytes, 0, ansiBytes.Length, ansiChars, 0)
        Return New System.String(ansiChars)

    End Function

    ''' <summary>
    ''' Removes only dots, hyphens and spaces; brackets, plus signs and other characters are kept,
    ''' so "(02) 1234-5678" becomes "(02)12345678".
    ''' </summary>
    Public Shared Function CleanUpPhoneNumber(ByVal phone As String) As String


        ' Nothing or input made only of whitespace returns an empty string rather than Nothing.
        If phone Is Nothing OrElse phone.Trim.Length = 0 Then Return String.Empty
        phone = phone.Replace(".", "").Replace("-", "").Replace(" ", "").Trim()
        Return phone

    End Function

    ''' <summary>
    ''' Decodes as UTF-8, so invalid byte sequences become replacement characters instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function ByteArrayToString(ByVal _input As Byte()) As String
        Dim enc As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
        Return enc.GetString(_input)
    End Function

    ''' <summary>
    ''' Stays empty until a caller assigns it, and while it is empty the getter reads the
    ''' configuration on every access.
    ''' </summary>
    Private Shared _connectionString As String = String.Empty
    ''' <summary>
    ''' Every SqlHelper call in this class reads this property, so one assignment redirects them
    ''' all, and assigning an empty string goes back to the SQLConnectionString application setting.
    ''' If that key is absent, ToString on Nothing throws.
    ''' </summary>
    Public Shared Property ConnectionString() As String
        Get
            If Not String.IsNullOrEmpty(_connectionString) Then
                Return _connectionString
            End If
            Return System.Configuration.ConfigurationManager.AppSettings("SQLConnectionString").ToString()
        End Get
        Set(ByVal AValue As String)
            _connectionString = AValue
        End Set
    End Property

    ''' <summary>
    ''' Prefers the ClientID of GlobalApp.ActiveConnection when one is set, and otherwise reads the
    ''' ClientId application setting. Any exception, including a missing key, gives an empty string.
    ''' </summary>
    Public Shared ReadOnly Property ClientId() As String
        Get
            Try
                If GlobalApp.ActiveConnection IsNot Nothing Then
                    Return GlobalApp.ActiveConnection.ClientID
                End If
                Return System.Configuration.ConfigurationManager.AppSettings("ClientId").ToString()
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Uses the assembly's CodeBase URI, so the result is the folder holding the library file
    ''' itself; unescaping turns %20 back into spaces before the directory part is taken.
    ''' </summary>
    Public Shared Function getAppPath() As String
        Dim BaseDirectory As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim builder As New UriBuilder(BaseDirectory)
        Return IO.Path.GetDirectoryName(Uri.UnescapeDataString(builder.Path))
    End Function


    Public Shared Function getTMPFolder() As String
        Return _dorvirio.Attachment.Utils.getTMPFolder()
    End Function


    ''' <summary>
    ''' True when any SystemSetting row has isfleet=1; the query returns rows only for matching
    ''' settings, so an empty result means False. Query failures are not caught and reach the
    ''' caller.
    ''' </summary>
    Public Shared Function isFleet() As Boolean
        Dim ret As Boolean = False
        Dim Query As String = "select  1 from SystemSetting where isfleet=1"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, Query)
        If ds.Tables(0).Rows.Count > 0 Then
            ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Same pattern as isFleet, testing the is24h flag instead.
    ''' </summary>
    Public Shared Function is24h() As Boolean
        Dim ret As Boolean = False
        Dim Query As String = "select  1 from SystemSetting where is24h=1"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, Query)
        If ds.Tables(0).Rows.Count > 0 Then
            ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Posts four form fields and returns the response body as text. Network and HTTP errors are
    ''' not caught here and reach the caller.
    ''' </summary>
    Public Shared Function LogRequest(ByVal DomainUsername As String, ByVal EMSUsername As String, ByVal EMSVersion As String, ByVal Licensee As String) As String
        Dim objRequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(New Uri("http://emsservices.example/LogRequest.aspx?")), System.Net.HttpWebRequest)
        Dim objResponse As System.Net.HttpWebResponse = Nothing
        Dim objStream As System.IO.Stream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        'Send Request
        objRequest.Method = "POST"
        objRequest.ContentType = "application/x-www-form-urlencoded"

        'Request information, or what you want to send.
        Dim strPOSTdata As New Text.StringBuilder
        ' Each value is URL-encoded so that an ampersand or equals sign inside a value cannot
        ' split the form body.
        strPOSTdata.Append("DomainUsername=" & System.Web.HttpUtility.UrlEncode(DomainUsername))
        strPOSTdata.Append("&EMSUsername=" & System.Web.HttpUtility.UrlEncode(EMSUsername))
        strPOSTdata.Append("&EMSVersion=" & System.Web.HttpUtility.UrlEncode(EMSVersion))
        strPOSTdata.Append("&Licensee=" & System.Web.HttpUtility.UrlEncode(Licensee))

        Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strPOSTdata.ToString())
        ' ContentLength must equal the number of bytes written, so it comes from the UTF-8 bytes
        ' and not from the string length, which differs once non-ASCII characters appear.
        objRequest.ContentLength = byteArray.Length
        objRequest.ProtocolVersion = System.Net.HttpVersion.Version10
        Try
            'Write data to server
            objStream = objRequest.GetRequestStream()
            objStream.Write(byteArray, 0, byteArray.Length)
        Finally
            ' The request stream is closed in Finally even when the write fails; the body must be
            ' closed before GetResponse is called.
            If objStream IsNot Nothing Then objStream.Close()
        End Try

        'Receive Response
        Try
            objResponse = CType(objRequest.GetResponse(), System.Net.HttpWebResponse)
            sr = New IO.StreamReader(objResponse.GetResponseStream)
            Dim re As String = sr.ReadToEnd

            Return re
        Finally
            ' Closing the response also releases its stream and the connection, whether reading
            ' succeeded or threw.
            If objResponse IsNot Nothing Then objResponse.Close()
        End Try

    End Function

    ''' <summary>
    ''' Keeps the time of day of the input; for day 17, AddDays(-16) lands on day 1.
    ''' </summary>
    Public Shared Function GetFirstDayOfMonth(ByVal dtDate As Date) As DateTime
        ' set return value to the first day of the month
        ' for any date passed in to the method

        ' create a datetime variable set to the passed in date
        Dim dtFrom As New Date

        dtFrom = dtDate

        ' remove all of the days in the month
        ' except the first day and set the 
        ' variable to hold that date
        dtFrom = dtFrom.AddDays(-(dtFrom.Day - 1))

        ' return the first day of the month
        Return dtFrom
    End Function

    ''' <summary>
    ''' Starts from day 1 so that adding a month can never be clipped at the end of a short month.
    ''' Subtracting the Day (1) of the following month's first day then steps back to the last day
    ''' of the input month, at midnight; any day of a leap-year February gives day 29.
    ''' </summary>
    Public Shared Function GetLastDayOfMonth(ByVal dtDate As Date) As DateTime
        ' set return value to the last day of the month
        ' for any date passed in to the method

        ' create a datetime variable set to the passed in date
        Dim dtTo As New Date(dtDate.Year, dtDate.Month, 1)

        ' overshoot the date by a month
        dtTo = dtTo.AddMonths(1)

        ' remove all of the days in the next month
        ' to get bumped down to the last day of the
        ' previous month
        dtTo = dtTo.AddDays(-(dtTo.Day))

        ' return the last day of the month
        Return dtTo
    End Function

    ''' <summary>
    ''' Always encodes as JPEG, whatever the source format, so transparency is lost. Failures are
    ''' logged and return Nothing.
    ''' </summary>
    Public Shared Function ConvertImage2Bytes(ByVal Image2Convert As System.Drawing.Image) As Byte()
        Try
            Using oMemoryStream As MemoryStream = New MemoryStream
                Image2Convert.Save(oMemoryStream, ImageFormat.Jpeg)
                Return oMemoryStream.ToArray()
            End Using
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write("ConvertImage2Bytes: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Accepts base64 text with or without a JPEG or PNG data-URL prefix. Nothing, empty strings
    ''' and strings under 1000 characters return Nothing, and any decoding error also returns
    ''' Nothing without logging.
    ''' </summary>
    Public Shared Function convertBased642Image(ByVal imgString As String) As System.Drawing.Image
        If imgString Is Nothing OrElse imgString.Length = 0 Then Return Nothing

        If imgString.Length < 1000 Then Return Nothing

        Try
            imgString = imgString.Replace("data:image/jpeg;base64,", "").Replace(" ", "").Trim()
            imgString = imgString.Replace("data:image/png;base64,", "").Replace(" ", "").Trim()

            ' Base64 length must be a multiple of 4, so missing padding is restored: a
            ' 1002-character string gets "==" appended to reach 1004.
            Dim remainder As Integer = imgString.Length Mod 4
            If remainder > 0 Then
                imgString += New String("="c, 4 - remainder)
            End If

            Dim imageBytes() As Byte = Convert.FromBase64String(imgString)
            Using st As New System.IO.MemoryStream(imageBytes)
                st.Seek(0, IO.SeekOrigin.Begin)
                Return System.Drawing.Image.FromStream(st)
            End Using

        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same decoding as above but from raw bytes; failures are logged and return Nothing.
    ''' </summary>
    Public Shared Function ConvertBytes2Image(ByVal data As Byte()) As System.Drawing.Image
        Try
            Using st As New System.IO.MemoryStream(data)
                st.Seek(0, IO.SeekOrigin.Begin)
                Return System.Drawing.Image.FromStream(st)
            End Using
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write("ConvertBytes2Image: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into an array sized to its length. FileMode.Open requires the file to
    ''' exist already, and errors are logged and return Nothing.
    ''' </summary>
    Public Shared Function ConvertFile2Bytes(ByVal FileName As String) As Byte()
        Try
            Dim fs As New System.IO.FileStream(FileName, System.IO.FileMode.Open)
            Dim results(fs.Length - 1) As Byte
            fs.Read(results, 0, fs.Length)
            fs.Close()

            Return results


        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write("ConvertFile2Bytes: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Encodes in the caller's format and returns base64 on one line; errors are not caught here.
    ''' </summary>
    Public Shared Function ImageToBase64(image As System.Drawing.Image, format As System.Drawing.Imaging.ImageFormat) As String
        Using ms As MemoryStream = New MemoryStream()
            ' Convert Image to byte[]
            image.Save(ms, format)
            Dim imageBytes As Byte() = ms.ToArray()

            ' Convert byte[] to Base64 String
            Return Convert.ToBase64String(imageBytes)
        End Using
    End Function

    ''' <summary>
    ''' InsertLineBreaks breaks the output every 76 characters, the line length used in MIME bodies.
    ''' </summary>
    Public Shared Function PDFToBase64(ByVal pdfFile As String) As String
        Return Convert.ToBase64String(System.IO.File.ReadAllBytes(pdfFile),
                                  Base64FormattingOptions.InsertLineBreaks)

    End Function

    ''' <summary>
    ''' Each value equals the number of extra divisions by 1024 past kilobytes, so
    ''' CompareContentSize compares these values directly with its division count.
    ''' </summary>
    Public Enum FileSizeType
        KB = 0
        MB = 1
        GB = 2
        TB = 3
    End Enum
    ''' <summary>
    ''' Unknown is returned for Nothing input and when an exception occurs.
    ''' </summary>
    Public Enum FileSizeCompareResponse
        Unknown = 0
        Smaller = 1
        Equal = 2
        Larger = 3
    End Enum

    ''' <summary>
    ''' Divides the byte count by 1024 until the value is 1024 or less, counting the extra
    ''' divisions. It compares units first and compares numbers only when the units agree. For
    ''' 3,000,000 bytes the loop gives 2929.6875 KB, then 2.861 MB with a count of 1; compared with
    ''' 3 MB, the rounded 2.86 is Smaller.
    ''' </summary>
    Public Shared Function CompareContentSize(ByVal attachmentFileSize() As Byte, ByVal compareSize As Decimal, ByVal sizeType As FileSizeType) As FileSizeCompareResponse
        Try
            If attachmentFileSize Is Nothing Then
                Return FileSizeCompareResponse.Unknown
            End If

            Dim fileByteLength As Decimal = New Decimal(attachmentFileSize.LongLength)
            Dim fileConvertedSize As Decimal = New Decimal(0)
            Dim keepDividing As Boolean = True
            Dim iterator As Integer = 0
            While (keepDividing)
                ' An empty array still passes through once, giving 0 KB with a count of 0.
                fileConvertedSize = (fileByteLength / 1024)
                If fileConvertedSize > 1024 Then
                    keepDividing = True
                    fileByteLength = fileConvertedSize
                    iterator += 1
                Else
                    keepDividing = False
                End If
            End While

            If iterator = sizeType Then
                If Math.Round(fileConvertedSize, 2) = compareSize Then
                    'If equal.
                    Return FileSizeCompareResponse.Equal
                Else
                    ' Equality is tested on the value rounded to two decimals, but the
                    ' larger-or-smaller test uses the unrounded value; IIf returns Object, which
                    ' is converted back to the enum on return.
                    Return IIf(fileConvertedSize > compareSize, FileSizeCompareResponse.Larger, FileSizeCompareResponse.Smaller)
                End If
            Else
                ' When the units differ, no numbers are compared: a 2 MB file ends with a count of
                ' 1, so against 5000 KB it reports Larger, although 2048 KB is less than 5000 KB.
                Return IIf(iterator > sizeType, FileSizeCompareResponse.Larger, FileSizeCompareResponse.Smaller)
            End If
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write("CompareContentSize: " & ex.Message & vbCrLf & ex.StackTrace, ex)
            Return FileSizeCompareResponse.Unknown
        End Try
    End Function

    ''' <summary>
    ''' Lowercases first because ToTitleCase leaves words written all in capitals unchanged, so
    ''' "NORTH DEPOT" becomes "North Depot". The current culture's casing rules apply, and Nothing
    ''' input throws.
    ''' </summary>
    Public Shared Function ToProperCase(ByVal source As String) As String

        source = source.ToLower()
        Return System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(source)

    End Function

    ''' <summary>
    ''' Reads the database server's clock. Any failure falls back silently to the local clock, so
    ''' callers cannot tell which clock they got.
    ''' </summary>
    Public Shared Function getServerDate() As Date
        Dim ret As Date = Now
        Dim query As String

        query = "select getdate() as d"
        Try
            ret = CDate(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, query).Tables(0).Rows(0)("d"))
        Catch ex As Exception
            ret = Now
        End Try

        Return ret
    End Function


    ''' <summary>
    ''' Sends both values as NVarChar(25) input parameters to SystemSetting_InsertKeys. The scalar
    ''' result is discarded, so True only means that the call did not throw.
    ''' </summary>
    Public Shared Function InsertKeys(ByVal IsTrialKey As String, ByVal DateKey As String) As Boolean
        Dim params() As SqlParameter


        ReDim params(1)
        params(0) = New SqlParameter("@IsTrial", SqlDbType.NVarChar, 25)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = IsTrialKey
        params(1) = New SqlParameter("@EndTrialDate", SqlDbType.NVarChar, 25, Nothing)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = DateKey

        Try

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SystemSetting_InsertKeys", params)
            Return True

        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens and closes one connection. Any failure, including a malformed connection string, gives
    ''' False, and the underlying error is not reported.
    ''' </summary>
    Public Shared Function CheckDBConnection(ByVal ConnectionString As String) As Boolean
        Dim sc As SqlConnection
        Try
            sc = New SqlConnection(ConnectionString)
            sc.Open()
            sc.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces spaces with plus signs for the query string and reads a comma-separated reply of
    ''' status, accuracy, latitude and longitude. It returns "latitude,longitude" on status 200 and
    ''' "0" otherwise; network errors reach the caller, and Finally only closes the response.
    ''' </summary>
    Public Shared Function GeoCodeAddress(ByVal Address As String) As String
        Dim myWebRequest As Net.HttpWebRequest
        Dim myWebResponse As Net.HttpWebResponse = Nothing
        Dim responseText As String

        Try
            Address = Address.Replace(" ", "+")

            myWebRequest = DirectCast(Net.HttpWebRequest.Create("http://maps.google.com/maps/geo?q=" & Address & "&output=csv&key=YOUR_GOOGLE_MAPS_API_KEY"), System.Net.HttpWebRequest)
            myWebResponse = DirectCast(myWebRequest.GetResponse(), Net.HttpWebResponse)
            Dim sr As IO.StreamReader = New StreamReader(myWebResponse.GetResponseStream())

            'Reads the response data from the internet
            ' with Google Maps API
            If Not sr Is Nothing Then
                Dim cBuffer() As Char = New Char(256) {}
                Dim iPos As Integer = sr.Read(cBuffer, 0, 256)
                Dim myData() As String = Nothing

                While iPos > 0
                    responseText = New String(cBuffer, 0, iPos)
                    iPos = sr.Read(cBuffer, 0, 256)
                    myData = Split(responseText, ",")
                End While

                'Store reponse in myData() array
                'takes the array values and converts them
                ' ready for output (comma delimited)
                'Status Code, Accuarcy, Latitude, Longitude

                'myData(0) = Status Code
                'myData(1) = Accuracy
                'myData(2) = Latitude
                'myData(3) = Longitude

                If CInt(myData(0)) = 200 Then
                    Return myData(2) & "," & myData(3)
                Else
                    Return "0"
                End If
            Else
                Return "0"
            End If
        Finally
            If Not myWebResponse Is Nothing Then
                myWebResponse.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Maps DBNull to a neutral value chosen by objType: an Integer 0 for every numeric type, False
    ''' for Boolean, the text "1 Jan 2000" (a string, not a Date) for DateTime, and an empty string
    ''' otherwise. Non-null values pass through unchanged, and Nothing is not DBNull, so it also
    ''' passes through.
    ''' </summary>
    Public Shared Function FixNull(ByVal objData As Object, ByVal objType As Type) As Object
        If IsDBNull(objData) Then
            Select Case Type.GetTypeCode(objType)
                Case TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return 0
                Case TypeCode.DateTime
                    Return "1 Jan 2000"
                Case TypeCode.Boolean
                    Return False
                Case Else
                    Return String.Empty
            End Select
        Else
            Return objData
        End If
    End Function

    ''' <summary>
    ''' Walks back from today's midnight to the most recent Monday. On a Monday it returns Now
    ''' itself, with the time of day; on other days the result is at midnight.
    ''' </summary>
    Public Shared ReadOnly Property StartOfWeek() As DateTime
        Get
            Dim dtStart As DateTime

            If Now.DayOfWeek <> DayOfWeek.Monday Then
                dtStart = New DateTime(Now.Year, Now.Month, Now.Day)
                While (dtStart.DayOfWeek <> DayOfWeek.Monday)
                    dtStart = dtStart.AddDays(-1)
                End While
                Return dtStart
            Else
                Return Now
            End If

        End Get
    End Property


    ''' <summary>
    ''' Walks forward to the coming Sunday, the reverse of StartOfWeek. On a Sunday it returns Now
    ''' with its time; otherwise it returns midnight of that Sunday.
    ''' </summary>
    Public Shared ReadOnly Property EndOfWeek() As DateTime
        Get
            Dim dtEnd As DateTime

            If Now.DayOfWeek <> DayOfWeek.Sunday Then
                dtEnd = New DateTime(Now.Year, Now.Month, Now.Day)
                While (dtEnd.DayOfWeek <> DayOfWeek.Sunday)
                    dtEnd = dtEnd.AddDays(1)
                End While
                Return dtEnd
            Else
                Return Now
            End If

        End Get
    End Property

    ''' <summary>
    ''' Logs the exception and maps it to a DataLayerResult. The type test is exact, so only a
    ''' WebException itself, not a subclass, counts as a connection failure.
    ''' </summary>
    Public Shared Function HandleException(ByVal ex As Exception) As DataLayerResult
        Braletix.Library.Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)

        If ex.GetType Is GetType(Net.WebException) Then
            Return DataLayerResult.ConnectionFailure
        Else
            Return DataLayerResult.UnknownFailure
        End If

    End Function


    ''' <summary>
    ''' Stops at the first checked item; a list with no items gives False.
    ''' </summary>
    Public Shared Function CheckedListBoxHasSelectedItem(ByVal cbl As System.Windows.Forms.CheckedListBox) As Boolean

        For Each itm As System.Windows.Forms.ListViewItem In cbl.Items
            If itm.Checked = True Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Callback signatures; each multi-ID variant receives its IDs packed into one string.
    ''' </summary>
    Public Delegate Sub refreshCountersBySupplierMachineIDS(ByVal IDS As String)
    Public Delegate Sub refreshCountersBySupplierContactIDS(ByVal IDS As String)
    Public Delegate Sub RefreshBookingByID(ByVal BookingID As Integer)

    ''' <summary>
    ''' Splits on semicolons, slashes and commas, removes every space and keeps the first occurrence
    ''' of each value in order, so "a; b/a" gives "a" and "b". A Nothing source is caught and yields
    ''' an empty array.
    ''' </summary>
    Public Shared Function ParseEmailOrMobile(ByVal source As String) As String()
        Dim dic As New List(Of String)
        Try
            Dim arr() As String = source.Split(New String() {";", "/", ","}, StringSplitOptions.RemoveEmptyEntries)
            For cnt As Integer = 0 To arr.Length - 1
                Dim val As String = arr(cnt).Replace(" ", "").Trim()
                If val.Length > 0 AndAlso Not dic.Contains(val) Then
                    dic.Add(val)
                End If
            Next
        Catch ex As Exception

        End Try

        Return dic.ToArray()
    End Function

    ''' <summary>
    ''' Each part between semicolons must parse as a MailAddress, so a list ending in a semicolon
    ''' leaves an empty part and gives False. Commas are not split here, unlike in
    ''' ParseEmailOrMobile.
    ''' </summary>
    Public Shared Function isEmailValid(ByVal emails As String) As Boolean
        Try
            For Each emailAddress As String In emails.Split(";"c)
                Dim address As New MailAddress(emailAddress.Trim())
            Next
            Return True
        Catch
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Clears the check on every item and returns the same control instance, not a copy.
    ''' </summary>
    Public Shared Function CheckBoxListEnableAll(ByVal cbl As System.Windows.Forms.CheckedListBox) As System.Windows.Forms.CheckedListBox
        For Each itm As System.Windows.Forms.ListViewItem In cbl.Items
            itm.Checked = False
        Next
        Return cbl
    End Function

    ''' <summary>
    ''' Sets the check on every unchecked item, so afterwards every item is checked; returns the
    ''' same control.
    ''' </summary>
    Public Shared Function CheckBoxListDisableNotSelected(ByVal cbl As System.Windows.Forms.CheckedListBox) As System.Windows.Forms.CheckedListBox
        Dim itm As System.Windows.Forms.ListViewItem
        For Each itm In cbl.Items
            If itm.Checked = False Then
                itm.Checked = True
            End If
        Next
        Return cbl
    End Function


    ''' <summary>
    ''' Builds one regex character class from every invalid file-name and path character, escaped so
    ''' they match literally, and replaces each match with replacement; the default removes them.
    ''' </summary>
    Public Shared Function MakeSureFileNameIsValid(ByVal input As String, Optional ByVal replacement As String = "") As String
        Dim regexSearch As String = New String(System.IO.Path.GetInvalidFileNameChars()) + New String(System.IO.Path.GetInvalidPathChars())
        Dim r As New Regex(String.Format("[{0}]", Regex.Escape(regexSearch)))
        Return r.Replace(input, replacement)
    End Function

    ''' <summary>
    ''' A new GUID with the hyphens removed and upper-cased: 32 hex characters with no extension.
    ''' </summary>
    Public Shared Function generateUniqueFileName() As String
        Dim sGuid As String = System.Guid.NewGuid().ToString()
        sGuid = sGuid.Replace("-", "").ToUpper()

        Return sGuid
    End Function

    ''' <summary>
    ''' Returns True when the file is absent afterwards, whether it never existed or was deleted.
    ''' Delete errors are swallowed and show up only as False.
    ''' </summary>
    Public Shared Function deleteFile(ByVal fileName As String) As Boolean
        If Not IO.File.Exists(fileName) Then
            Return True
        End If
        Try
            IO.File.Delete(fileName)
        Catch ex As Exception

        End Try
        If Not IO.File.Exists(fileName) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns a full path in folder that does not exist yet. By default an existing file with that
    ''' name is deleted first; if the file remains, or deletion is off, a counter goes before the
    ''' extension, so "report.pdf" tries "report-1.pdf", then "report-2.pdf" and so on.
    ''' </summary>
    Public Shared Function EnsureFileNameDoesNotExist(ByVal folder As String, ByVal filenameWithoutPath As String, Optional ByVal deleteExistingFile As Boolean = True) As String
        Dim finalFile = IO.Path.Combine(folder, filenameWithoutPath)
        If deleteExistingFile = True Then
            deleteFile(finalFile)
        End If
        If IO.File.Exists(finalFile) = False Then
            Return finalFile
        End If

        Dim filenamePart = IO.Path.GetFileNameWithoutExtension(filenameWithoutPath)
        Dim extension = IO.Path.GetExtension(filenameWithoutPath)
        Dim iterator As Integer = 0
        While IO.File.Exists(finalFile)
            iterator += 1
            finalFile = IO.Path.Combine(folder, String.Format("{0}-{1}{2}", filenamePart, iterator, extension))
        End While
        Return finalFile
    End Function

    ''' <summary>
    ''' Creates finalFile and appends each source in list order, so the page order follows the list;
    ''' the path passed in is returned unchanged.
    ''' </summary>
    Public Shared Function MergedPDFFiles(ByVal finalFile As String, ByVal sourceFiles As List(Of String)) As String
        Using processor As PdfDocumentProcessor = New PdfDocumentProcessor()
            processor.CreateEmptyDocument(finalFile)
            For Each fileName As String In sourceFiles
                processor.AppendDocument(fileName)
            Next
        End Using
        Return finalFile
    End Function
End Class
