' Runs manual calls against a WCF service and a few local string, time and crypto helpers from one
' form, with one button per check. Each service button builds a fresh Service1Client and points it
' at the "ServiceAddress" app setting before calling, so the endpoint in the client config is
' overridden on every click. Methods that return compressed bytes pass them to
' DecompressQueryData, which turns them into a DataSet. No state is shared between clicks.
Imports System.ServiceModel
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.IO.Compression
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The customer code and job number are both run through EncrpyString1, and the expiry
            ' 48 hours from now goes into the URL path as milliseconds from TimeToUnix.
            Dim customerCode As String = EncrpyString1("BIZ000")
            Dim jobNo As String = EncrpyString1("4085")
            Dim unixTimeToExpire As String = TimeToUnix(Now.AddHours(48))
            Dim strURL As String = "http://portaltest.example/shared/websignature/" & customerCode & "/" & jobNo & "/" & unixTimeToExpire
            MsgBox("DONE")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts milliseconds from 1970-01-01 to the given local date. For example, 1970-01-01
    ''' 00:00:10 with no daylight saving gives 10 seconds times 1000, which is 10000.
    ''' </summary>
    Public Function TimeToUnix(ByVal dteDate As Date) As String
        ' During daylight saving the date is moved back one hour before counting, so summer and
        ' winter times are measured against the same offset.
        If dteDate.IsDaylightSavingTime = True Then
            dteDate = DateAdd(DateInterval.Hour, -1, dteDate)
        End If

        ' DateDiff returns a Long, and the product is turned into the String result when it is
        ' assigned to the function name.
        TimeToUnix = DateDiff(DateInterval.Second, #1/1/1970#, dteDate) * 1000
    End Function
    ''' <summary>
    ''' Reverses the characters and appends a fixed suffix, so "4085" becomes "5804" followed by
    ''' that suffix. The input must not be Nothing, or ToCharArray throws.
    ''' </summary>
    Public Function EncrpyString1(plainText As String) As String

        Dim charArray As Char()
        charArray = plainText.ToCharArray()
        Array.Reverse(charArray)
        Dim reversedString As String = New String(charArray)
        Dim TEMP As String = reversedString + "B98ZASSFDF"
        Dim encryptedString As String = TEMP
        Return encryptedString
    End Function
    ''' <summary>
    ''' Encrypts the UTF-8 text with AES and returns it as Base64. The key string must encode to 16,
    ''' 24 or 32 bytes, or setting aes.Key throws.
    ''' </summary>
    Public Function EncryptString(ByVal plainText As String) As String
        Dim key As String = "REPLACE_WITH_32_CHARACTER_KEY___"
        ' Sixteen bytes matches the AES block size that the IV must have.
        Dim iv As Byte() = New Byte(15) {}
        Dim array As Byte()

        Using aes As Aes = aes.Create()
            aes.Key = Encoding.UTF8.GetBytes(key)
            aes.IV = iv

            Dim encryptor As ICryptoTransform = aes.CreateEncryptor(aes.Key, aes.IV)

            Using memoryStream As MemoryStream = New MemoryStream()

                Using cryptoStream As CryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)

                    ' Disposing the writer flushes its buffer and closes the CryptoStream, which
                    ' writes the final padded block. That is why the array is read only after this
                    ' Using ends.
                    Using streamWriter As StreamWriter = New StreamWriter(cryptoStream)

                        streamWriter.Write(plainText)
                    End Using

                    ' MemoryStream.ToArray still works after the stream has been closed by the
                    ' CryptoStream.
                    array = memoryStream.ToArray()
                End Using
            End Using
        End Using

        Return Convert.ToBase64String(array)
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            ' If the setting is missing or the call fails, the empty Catch swallows the error and
            ' the click shows nothing.
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            Dim str As String = remoteServiceClient.AH_SendJobDetails(1001377)

            MessageBox.Show(str)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            Dim data As Byte() = remoteServiceClient.QR_GetAssetInformation(37)

            If data IsNot Nothing Then
                Dim resultsDS As DataSet = DecompressQueryData(data)
                If Not resultsDS Is Nothing Then

                End If

            End If

            ' Calling ToString on a Byte array shows its type name, not its contents.
            MessageBox.Show(data.ToString)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Expects gzip-compressed XML that carries its own schema. ReadSchema loads the table layout
    ''' first and then the rows. A Nothing input returns an empty DataSet, so this never returns
    ''' Nothing; it either returns a DataSet or throws.
    ''' </summary>
    Private Function DecompressQueryData(ByVal data As Byte()) As DataSet

        Dim ds As New DataSet
        If data Is Nothing Then Return ds

        Dim ms As New MemoryStream(data)
        Dim gz As New GZipStream(ms, CompressionMode.Decompress)
        Dim settings As New XmlReaderSettings()
        ' Prohibiting DTDs and clearing the resolver keeps the reader from processing DTDs or
        ' fetching external resources named in the XML.
        settings.DtdProcessing = DtdProcessing.Prohibit
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(gz, settings)
            ds.ReadXml(reader, XmlReadMode.ReadSchema)
        End Using
        ' The XmlReader leaves its input stream open by default, so the gzip and memory streams
        ' are closed here.
        ms.Close()
        gz.Close()
        Return ds

    End Function

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            Dim data As Byte() = remoteServiceClient.GetServiceSchedule(1234)

            If data IsNot Nothing Then
                Dim resultsDS As DataSet = DecompressQueryData(data)
                If Not resultsDS Is Nothing Then


                End If

            End If

            ' If the service returned Nothing, this line throws, and the empty Catch hides the
            ' exception.
            MessageBox.Show(data.ToString)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            Dim password = "CHANGE_ME"
            Dim salt As String = SecurityHelper.GenerateSalt(32)
            ' The password, salt and the numbers 1000 and 32 are passed straight to
            ' SecurityHelper, and both the results go only to the console.
            Dim hashedPassword As String = SecurityHelper.HashPassword(password, salt, 1000, 32)
            'The result of this program is in the console output.
            Console.WriteLine(hashedPassword)
            Console.WriteLine(salt)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The returned value is not kept, so this button shows only whether the call
            ' completes.
            remoteServiceClient.GetDocketPDF(1038)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The textbox text is sent as it is. Button11 makes the same call but shows any
            ' exception instead of swallowing it.
            Dim str As String = remoteServiceClient.APP_CreateDocketFromFormData(txtJSON.Text)
            MessageBox.Show(str)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' Both bounds are included, so this makes 191 calls one after another. A call that
            ' fails does not stop the rest; the ids that failed are shown at the end.
            Dim failed As New List(Of String)
            For I As Integer = 121656 To 121846
                Try
                    ' Only exceptions are recorded, and the returned string is thrown away. The
                    ' outer Try catches only failures in building the client.
                    Dim str As String = remoteServiceClient.EmergencyResend(I)
                Catch ex As Exception
                    failed.Add(I & ": " & ex.Message)
                End Try
            Next
            If failed.Count > 0 Then MessageBox.Show(String.Join(vbCrLf, failed))

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The JSON in txtJSON goes unchanged to the service, and the full exception text,
            ' including any service fault, is shown on failure.
            Dim str As String = remoteServiceClient.CompleteService(txtJSON.Text)
            MessageBox.Show(str)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The call follows the same pattern as Button9, with the same textbox input, and only
            ' the service method differs.
            Dim str As String = remoteServiceClient.SubmitPreStart(txtJSON.Text)
            MessageBox.Show(str)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            Dim str As String = remoteServiceClient.APP_CreateDocketFromFormData(txtJSON.Text)
            MessageBox.Show(str)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The job id is a fixed value in the code, so testing another job means editing it
            ' here.
            Dim str As String = remoteServiceClient.AH_SendJobDetails(1012643)
            MessageBox.Show(str)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            Dim data As Byte() = remoteServiceClient.GetEquipmentByEquipmentTypeAndSupplierId(1, 3236)

            If data IsNot Nothing Then
                Dim resultsDS As DataSet = DecompressQueryData(data)
                If Not resultsDS Is Nothing Then
                    ' This reads the first cell of the first table. An empty result has no table
                    ' or no row, so this throws, the Catch shows the exception, and the
                    ' data.ToString line is skipped.
                    MessageBox.Show(resultsDS.Tables(0).Rows(0).Item(0).ToString)
                End If

            End If

            MessageBox.Show(data.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Try
            Dim remoteServiceClient As New WCF.Service1Client
            Dim url As String = System.Configuration.ConfigurationManager.AppSettings("ServiceAddress")
            remoteServiceClient.Endpoint.Address = New System.ServiceModel.EndpointAddress(url)

            ' The customer id is fixed in the code, and the result is read the same way as in
            ' Button13, so the same empty-result case applies.
            Dim data As Byte() = remoteServiceClient.GetCustomerContacts(35255)

            If data IsNot Nothing Then
                Dim resultsDS As DataSet = DecompressQueryData(data)
                If Not resultsDS Is Nothing Then
                    MessageBox.Show(resultsDS.Tables(0).Rows(0).Item(0).ToString)
                End If

            End If

            MessageBox.Show(data.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
End Class
