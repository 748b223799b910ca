''' <summary>
''' Assets whose portfolio items expire in the chosen months; ctlAssetPortfolioExpiring binds the rows.
''' </summary>
Public Class rptAssetPortfolioExpiring
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Asset Portfolio Expiring")
    End Sub

End Class
