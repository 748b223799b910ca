''' <summary>
''' Suppliers whose portfolio items expire in the chosen months; ctlSupplierPortfolioExpiring binds the rows.
''' </summary>
Public Class rptSupplierPortfolioExpiring
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Supplier Portfolio Expiring")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Supplier Portfolio Expiring from {0:MM/yyyy} to {1:MM/yyyy}", fromDate, toDate))
    End Sub

End Class
