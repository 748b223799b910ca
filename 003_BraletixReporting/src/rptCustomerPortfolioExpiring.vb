''' <summary>
''' Customers whose portfolio items expire in the chosen months; ctlCustomerPortfolioExpiring binds the rows.
''' </summary>
Public Class rptCustomerPortfolioExpiring
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Customer Portfolio Expiring")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Customer Portfolio Expiring from {0:MM/yyyy} to {1:MM/yyyy}", fromDate, toDate))
    End Sub

End Class
