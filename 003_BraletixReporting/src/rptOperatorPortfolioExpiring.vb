''' <summary>
''' Operators whose portfolio items expire in the chosen months; ctlOperatorPortfolioExpiring binds the rows.
''' </summary>
Public Class rptOperatorPortfolioExpiring
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Operator Portfolio Expiring")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Operator Portfolio Expiring from {0:MM/yyyy} to {1:MM/yyyy}", fromDate, toDate))
    End Sub

End Class
