Imports OneSignal.RestAPIv3.Client
Imports Braletix.Library
Imports OneSignal.RestAPIv3.Client.Resources.Notifications
Imports System.Net
Imports Newtonsoft.Json
Imports MimeKit
Imports System.Security
Imports System.Security.Cryptography
''' <summary>
''' Shared helpers for a WCF service: OneSignal push notifications, Base64 text encryption, file
''' reading, adding attachments to a booking, and packing a DataSet as gzip XML or JSON. The methods
''' are independent and share only the log4net logger. EncryptString128Bit creates a throwaway
''' instance because StripNullCharacters is not Shared. Several methods catch and log exceptions,
''' signalling failure with False or Nothing.
''' </summary>
Public Class Utils

    Public Const EncryptionPrefix = "!=!enc!=!"

    Private Const SOLMETIA_OPERATOR_REST_KEY As String = "YOUR_ONESIGNAL_REST_API_KEY"
    Private Const SOLMETIA_OPERATOR_API_ID As String = "00000000-0000-0000-0000-000000000000"
    Private Const TAG_NAME As String = "contact_number"

    Private Shared ReadOnly m_log As log4net.ILog = log4net.LogManager.GetLogger("WCF")

    Public Shared Function SendOneSignalMessage(ByVal Destination As String, ByVal JobMessage As String) As Boolean

        Try

            Utils.m_log.Info("SEND PUSH MESSAGE :: " & Destination & " | " & JobMessage)
            ' The protocol is assigned, not OR-ed, so TLS 1.2 becomes the only protocol for every
            ' ServicePointManager connection in the process.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' If() falls back to the public endpoint only when the OneSignalURL setting is absent;
            ' an empty setting passes through.
            Dim con As New OneSignal.RestAPIv3.Client.OneSignalClient(SOLMETIA_OPERATOR_REST_KEY, If(System.Configuration.ConfigurationManager.AppSettings("OneSignalURL"), "https://onesignal.com/api/v1"))
            Dim notificationOptions As New OneSignal.RestAPIv3.Client.Resources.Notifications.NotificationCreateOptions()
            notificationOptions.AppId = New Guid(SOLMETIA_OPERATOR_API_ID)
            notificationOptions.Headings.Add("en", "SOLMETIA Operator")
            notificationOptions.Contents.Add("en", JobMessage)

            ' Only devices whose contact_number tag equals Destination receive the message.
            Dim filterField As New NotificationFilterField() With
            {
                .Field = NotificationFilterFieldTypeEnum.Tag,
                .Key = TAG_NAME, .Value = Destination,
                .Relation = "="}

            notificationOptions.Filters = New List(Of INotificationFilter)
            notificationOptions.Filters.Add(filterField)

            Dim result = con.Notifications.Create(notificationOptions)

            Utils.m_log.Info("OneSignal Response: " & Newtonsoft.Json.JsonConvert.SerializeObject(result))

            ' The response is only logged, so True means the request did not throw, not that any
            ' device received it.
            Return True

        Catch ex As Exception

            Utils.m_log.Error("SendOneSignalMessage :: ERROR : " & ex.ToString() & " : ", ex)

            Return False

        End Try

    End Function

    Private Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String

        Dim lngPosition As Integer
        Dim strStringWithOutNulls As String

        lngPosition = 1
        strStringWithOutNulls = vstrStringWithNulls

        ' The search restarts at the same position because the next character slides into it:
        ' "a{null}{null}b" becomes "a{null}b", then "ab", and then InStr returns 0.
        Do While lngPosition > 0

            lngPosition = InStr(lngPosition, strStringWithOutNulls, vbNullChar)

            If lngPosition > 0 Then
                strStringWithOutNulls = Left$(strStringWithOutNulls, lngPosition - 1) & _
                Right$(strStringWithOutNulls, Len(strStringWithOutNulls) - lngPosition)
            End If

            ' Removing a trailing null leaves the position past the text, for example "ab{null}"
            ' becoming "ab" at position 3, so the loop stops.
            If lngPosition > strStringWithOutNulls.Length Then
                Exit Do
            End If
        Loop
        Return strStringWithOutNulls

    End Function

    Public Shared Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String) As String

        Dim bytValue() As Byte
        Dim bytKey() As Byte
        Dim bytEncoded() As Byte = Nothing
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62}
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim objMemStream As New System.IO.MemoryStream
        Dim objCryptStream As CryptoStream

        Dim key As String = "YOUR_ENCRYPTION_KEY"

        Dim theUtils As New Utils()

        ' After this the text is ASCII-encoded, so non-ASCII characters are encrypted as "?" and
        ' cannot be recovered.
        vstrTextToBeEncrypted = theUtils.StripNullCharacters(vstrTextToBeEncrypted)

        ' Convert string into a byte array.
        bytValue = System.Text.Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.ToCharArray())

        ' make sure Key is 32 bytes long, (truncate to 32 chars, pad with X's)
        intLength = Len(key)
        ' A 20-character key gets 12 X's; the 32 bytes make a 256-bit key, while the 16-byte IV
        ' matches the default 128-bit block.
        If intLength >= 32 Then
            key = Left(key, 32)
        Else
            intLength = Len(key)
            intRemaining = 32 - intLength
            key = key & (New String("X"c, intRemaining))
        End If
        bytKey = System.Text.Encoding.ASCII.GetBytes(key.ToCharArray())

        ' Encrypt Data
        Dim m_objRijndael As New System.Security.Cryptography.RijndaelManaged

        Try
            ' RijndaelManaged defaults to CBC with PKCS7 padding, so decryption needs the same
            ' key, IV and settings.
            objCryptStream = New CryptoStream(objMemStream, m_objRijndael.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)

            objCryptStream.Write(bytValue, 0, bytValue.Length)
            ' This emits the padded final block; without it ToArray would lack the last block.
            objCryptStream.FlushFinalBlock()

            bytEncoded = objMemStream.ToArray

            objMemStream.Close()
            objCryptStream.Close()

        Catch
        End Try

        ' Padding rounds up to whole 16-byte blocks, so 5 characters give 16 bytes and 24 Base64
        ' characters.
        Return Convert.ToBase64String(bytEncoded)

    End Function

    ''' <summary>
    ''' Always closes the caller's stream, so it cannot be reused; on error the result is Nothing.
    ''' </summary>
    Public Shared Function StreamFile(ByVal fs As System.IO.FileStream) As Byte()

        Try
            ' An upper bound of Length - 1 holds exactly Length bytes; an empty file gives a
            ' zero-length array.
            Dim FileByteArray(fs.Length() - 1) As Byte
            fs.Read(FileByteArray, 0, fs.Length())
            StreamFile = FileByteArray
        Catch ex As Exception
            ' Error Converting File
            Utils.m_log.Error("StreamFile :: ERROR : " & ex.ToString() & " : ", ex)
        Finally
            'close file reader
            fs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Inserts one booking attachment per comma-separated ID in Attachments against newBookingID,
    ''' stamped with the current time and AddedBy.
    ''' </summary>
    Public Shared Function CreateBooking( _
        ByVal DPICheck As Boolean, _
        ByVal DPICertNumber As String, _
        ByVal CustomerID As Integer, _
        ByVal CustomerAbbreviation As String, _
        ByVal SupplierID As Integer, _
        ByVal SupplierContactID As Integer, _
        ByVal InvNum As String, _
        ByVal CustOrderNum As String, _
        ByVal DocketNum As String, _
        ByVal BookingTime As DateTime, _
        ByVal BookingDate As DateTime, _
        ByVal IsLot As Boolean, _
        ByVal StreetNum As String, _
        ByVal StreetName As String, _
        ByVal StreetType As String, _
        ByVal Suburb As String, _
        ByVal State As Integer, _
        ByVal UBDRef As String, _
        ByVal CustomerContactID As Integer, _
        ByVal EstDuration As Double, _
        ByVal ActualDuration As Double, _
        ByVal PaymentTypeID As Integer, _
        ByVal PaymentNotes As String, _
        ByVal DumpSiteID As Integer, _
        ByVal SMSExtraInformation As String, _
        ByVal Notes As String, _
        ByVal BookingConfirmed As Boolean, _
        ByVal BookingCancelled As Boolean, _
        ByVal WorkCompleted As Boolean, _
        ByVal CODCollected As Boolean, _
        ByVal IsArchived As Boolean, _
        ByVal LastUpdated As DateTime, _
        ByVal UpdatedBy As Integer, _
        ByRef UpdateVer() As Byte, _
        ByVal DateAdded As DateTime, _
        ByVal AddedBy As Integer, _
        ByVal SupplierMachineID As Integer, _
        ByVal RentalType As Integer, _
        ByVal WorkOrderNumber As String, _
        ByVal ToBeConfirmed As Boolean, _
        ByVal RateTypeID As Integer, _
        ByVal Rate As String, _
        ByVal jobMode As Braletix.Library.DAL.BookingExtended.JobMode, _
        ByRef newBookingID As Integer, _
        ByVal MachineID As Integer, _
        ByVal Attachments As String, _
        ByVal SiteAddressID As Integer) As Boolean

        Try


            Dim intResult As Integer = 0

            ' Nothing or an empty string inserts nothing and still returns True.
            If Attachments IsNot Nothing AndAlso Attachments <> "" Then
                ''Add attachments to the job!
                Dim attachmentSplit As String() = Split(Attachments, ",")

                ' "3,5" inserts attachments 3 and 5; a non-numeric entry throws in CType, giving
                ' False while earlier inserts remain.
                For Each attachment As String In attachmentSplit

                    ''Add attachments to JOB!
                    Braletix.Library.DAL.BookingAttachment.InsertBookingAttachment( _
                        newBookingID, CType(attachment, Integer), Now, AddedBy, UpdateVer, _
                        intResult, decimal.Zero, decimal.Zero)

                Next


            End If



            Return True

        Catch ex As Exception

            Utils.m_log.Error("CreateBooking :: ERROR : " & ex.ToString() & " : ", ex)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Disposes the caller's DataSet, so it must not be used afterwards.
    ''' </summary>
    Public Shared Function CompressDataSet(ByVal _ds As DataSet) As Byte()

        Dim outStream As New System.IO.MemoryStream()
        Dim zip As New System.IO.Compression.GZipStream(outStream, System.IO.Compression.CompressionMode.Compress)

        ' Writing the schema lets DataSet.ReadXml rebuild the tables and column types after
        ' decompression.
        _ds.WriteXml(zip, XmlWriteMode.WriteSchema)
        ' Closing flushes the gzip trailer; reading outStream earlier would give an incomplete
        ' archive.
        zip.Close()
        Dim b() As Byte = outStream.ToArray

        outStream.Close()
        _ds.Dispose()
        Return b

    End Function


    ''' <summary>
    ''' Maps each table name to an array of rows, each row holding its column values without column
    ''' names, for example {"Jobs":[[1,"a"],[2,"b"]]}.
    ''' </summary>
    Public Function DataSetToJSON(ByVal ds As DataSet) As String

        Dim dict As New Dictionary(Of String, Object)()

        For Each dt As DataTable In ds.Tables

            ' An empty table gives arr(-1), a zero-length array serialized as [].
            Dim arr(dt.Rows.Count - 1) As Object

            For i As Integer = 0 To dt.Rows.Count - 1
                arr(i) = dt.Rows(i).ItemArray
            Next

            dict.Add(dt.TableName, arr)
        Next

        Dim json As New System.Web.Script.Serialization.JavaScriptSerializer()
        Return json.Serialize(dict)

    End Function

End Class
