''' <summary>
''' The compliance register of the chosen supplier types; ctlComplianceRegister binds the rows.
''' </summary>
Public Class rptAssetRegister
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Compliance Register")
    End Sub

End Class
