Imports System.Configuration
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
    ''' tells which ids failed: with nothing listening at the ServiceAddress setting, every call
    ''' fails.
    ''' </summary>
    <Fact>
    Public Sub EmergencyResendGoesOnPastAFailedIdAndTellsOfIt()
        Dim shown As New List(Of String)
        Using form As New WCFTester.Form1()
            form.Show()
            FormSteps.Click(Sub() DirectCast(form.Controls("Button8"), Button).PerformClick(),
                            Sub(box)
                                shown.Add(FormSteps.MessageText(box))
                                box.Close()
                            End Sub)
        End Using
        Dim failed = Assert.Single(shown).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal(191, failed.Length)
        Assert.StartsWith("121656: ", failed.First())
        Assert.StartsWith("121846: ", failed.Last())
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
