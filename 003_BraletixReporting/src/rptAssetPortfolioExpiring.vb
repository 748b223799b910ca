''' <summary>
''' Assets whose portfolio items expire in the chosen months; ctlAssetPortfolioExpiring binds the rows.
''' </summary>
Public Class rptAssetPortfolioExpiring
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Asset Portfolio Expiring")
    End Sub

    Public Sub runreport(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Asset Portfolio Expiring from {0:MM/yyyy} to {1:MM/yyyy}", fromDate, toDate))
    End Sub

End Class
