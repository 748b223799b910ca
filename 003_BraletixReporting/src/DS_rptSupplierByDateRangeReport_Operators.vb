''' <summary>
''' Typed data set of rptSupplierByDateRangeReport_Operators: a supplier's operators.
''' </summary>
Public Class DS_rptSupplierByDateRangeReport_Operators
    Inherits DataSet

    Public ReadOnly Property DT_Operators As DataTable = Tables.Add("DT_Operators")

End Class
