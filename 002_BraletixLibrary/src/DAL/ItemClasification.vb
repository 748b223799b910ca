' Invoice types, with NA as -1 below the 0-based members, and portfolio sources.
Namespace DAL
Public Enum InvoiceTypes
    NA = -1
    Items = 0
    Activities = 1
End Enum

Public Enum PortfolioSource
    OperatorPortfolio = 0
    SupplierPortfolio = 1
    AssetPortfolio = 2
    CustomerPortfolio = 3
End Enum

End Namespace
