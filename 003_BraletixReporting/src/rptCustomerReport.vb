''' <summary>
''' The customer list; ctlCustomerList binds the rows.
''' </summary>
Public Class rptCustomerReport
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Customer Report")
    End Sub

End Class
