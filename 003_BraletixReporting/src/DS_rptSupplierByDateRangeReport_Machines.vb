''' <summary>
''' Typed data set of rptSupplierByDateRangeReport_Machines: a supplier's machines.
''' </summary>
Public Class DS_rptSupplierByDateRangeReport_Machines
    Inherits DataSet

    Public ReadOnly Property DT_Machines As DataTable = Tables.Add("DT_Machines")

End Class
