''' <summary>
''' Typed data set of rptSupplierAvailabilityByRangeDate: the availability entries it lists.
''' </summary>
Public Class DS_rptSupplierAvailabilityByRangeDate
    Inherits DataSet

    Public ReadOnly Property DT_Availability As DataTable = Tables.Add("DT_Availability")

End Class
