''' <summary>
''' Typed data set of rptSupplierReport: the supplier row its BeforePrint fills.
''' </summary>
Public Class DS_SupplierReport
    Inherits DataSet

    Public ReadOnly Property DT_SupplierReport As DataTable = Tables.Add("DT_SupplierReport")

End Class
