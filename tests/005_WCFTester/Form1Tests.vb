Imports System.Configuration
Imports System.Net
Imports System.Windows.Forms

<Collection("SQL stand-in")>
Public Class Form1Tests

    <Fact>
    Public Sub WebSignatureLinkEncodesTheCodeReversedWithItsSuffix()
        Using form As New WCFTester.Form1()
            Assert.Equal("5804B98ZASSFDF", form.EncrpyString1("4085"))
            Assert.Equal("B98ZASSFDF", form.EncrpyString1(""))
        End Using
    End Sub

    ''' <summary>
    ''' The equipment button calls the 004 host (at the ServiceAddress setting) through the tester's
    ''' Service1Client and shows the first cell of the decompressed reply, then the reply itself.
    ''' </summary>
    <Fact>
    Public Sub EquipmentButtonShowsTheFirstCellOfTheServicesDecompressedReply()
        Assert.Equal({"Excavator 20t", "System.Byte[]"}, DataServiceTests.InOwnDomain(AddressOf ClickEquipmentButton))
    End Sub

    ''' <summary>
    ''' Emergency Resend goes on through the whole id range past a resend that fails, and then
    ''' tells which id failed. A listener at the ServiceAddress setting answers each resend, the
    ''' one for 121700 with a fault, each on its own connection.
    ''' </summary>
    <Fact>
    Public Sub EmergencyResendGoesOnPastAFailedIdAndTellsOfIt()
        Dim asked As New List(Of String), shown As New List(Of String)
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 18733)
        listener.Start()
        Threading.Tasks.Task.Run(Sub()
                                     While True
                                         Using client = listener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream)
                                             Dim header = reader.ReadLine(), length = 0
                                             While header <> ""
                                                 If header.StartsWith("Content-Length:") Then length = CInt(header.Substring(15))
                                                 header = reader.ReadLine()
                                             End While
                                             Dim body(length - 1) As Char
                                             reader.ReadBlock(body, 0, length)
                                             Dim id = Text.RegularExpressions.Regex.Match(New String(body), "<DocketID>(\d+)<").Groups(1).Value
                                             asked.Add(id)
                                             Dim reply = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" &
                                                         If(id = "121700", "<s:Fault><faultcode>s:Server</faultcode><faultstring>Resend failed</faultstring></s:Fault>",
                                                            "<EmergencyResendResponse xmlns=""http://tempuri.org/""><EmergencyResendResult>true</EmergencyResendResult></EmergencyResendResponse>") & "</s:Body></s:Envelope>"
                                             Dim bytes = Text.Encoding.ASCII.GetBytes(If(id = "121700", "HTTP/1.1 500 Internal Server Error", "HTTP/1.1 200 OK") & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                                                                                      "Content-Length: " & reply.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & reply)
                                             stream.Write(bytes, 0, bytes.Length)
                                         End Using
                                     End While
                                 End Sub)
        Using form As New WCFTester.Form1()
            form.Show()
            FormSteps.Click(Sub() DirectCast(form.Controls("Button8"), Button).PerformClick(),
                            Sub(box)
                                shown.Add(FormSteps.MessageText(box))
                                box.Close()
                            End Sub)
        End Using
        listener.Stop()
        Assert.Equal(191, asked.Count)
        Assert.Equal("121846", asked.Last())
        Assert.Equal("121700: Resend failed", Assert.Single(shown))
    End Sub

    Private Shared Sub ClickEquipmentButton()
        Dim db As New StandInDatabase()
        db.Answer("web_GetEquipment_ByEquipmentTypeAndSupplierID", "EquipmentName,SupplierMachineID", {"Excavator 20t", 31})
        Dim host = DataServiceHost.Program.Open(New Uri(ConfigurationManager.AppSettings("ServiceAddress")))
        Dim shown As New List(Of String)
        Using form As New WCFTester.Form1()
            form.Show()
            FormSteps.Click(Sub() DirectCast(form.Controls("Button13"), Button).PerformClick(),
                            Sub(box)
                                shown.Add(FormSteps.MessageText(box))
                                box.Close()
                            End Sub)
        End Using
        host.Close()
        AppDomain.CurrentDomain.SetData("result", shown.ToArray())
    End Sub

End Class
