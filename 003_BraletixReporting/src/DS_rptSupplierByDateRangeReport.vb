''' <summary>
''' Typed data set of rptSupplierByDateRangeReport: the suppliers it lists.
''' </summary>
Public Class DS_rptSupplierByDateRangeReport
    Inherits DataSet

    Public ReadOnly Property DT_Suppliers As DataTable = Tables.Add("DT_Suppliers")

End Class
