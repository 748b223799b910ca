Public Class Form1Tests

    <Fact>
    Public Sub WebSignatureLinkEncodesTheCodeReversedWithItsSuffix()
        Using form As New WCFTester.Form1()
            Assert.Equal("5804B98ZASSFDF", form.EncrpyString1("4085"))
            Assert.Equal("B98ZASSFDF", form.EncrpyString1(""))
        End Using
    End Sub

End Class
