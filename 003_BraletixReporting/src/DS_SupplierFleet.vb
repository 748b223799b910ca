''' <summary>
''' Typed data set of the supplier fleet that rptJobCostingReport holds at design time; no table of it is read.
''' </summary>
Public Class DS_SupplierFleet
    Inherits DataSet

End Class
