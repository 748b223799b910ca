''' <summary>
''' Creates an instance, running base-class construction before InitializeComponent so inherited
''' setup is in place first.
''' </summary>
Public Class rptOperatorQRCode_Public
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
