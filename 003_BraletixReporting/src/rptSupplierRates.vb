''' <summary>
''' The rates of one supplier or of all; ctlSupplierRates binds the rows.
''' </summary>
Public Class rptSupplierRates
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Supplier Rates")
    End Sub

    Public Sub setSupplierName(ByVal supplierName As String)
        setTitle("Supplier Rates - " & supplierName)
    End Sub

End Class
