''' <summary>
''' Typed data set of the monthly summary values that rptJobCostingReport holds at design time.
''' </summary>
Public Class DS_MonthlySummary
    Inherits DataSet

    Public ReadOnly Property DT_MonthlyValues As DataTable = Tables.Add("DT_MonthlyValues")

End Class
