''' <summary>
''' Asks for the date range of the suppliers' time off, printed by rptSupplierAvailabilityByRangeDate.
''' </summary>
Public Class ctlSupplierAvailabilityByRangeDate
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("SupplierAvailabilityByRangeDateReport", New rptSupplierAvailabilityByRangeDate())
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptSupplierAvailabilityByRangeDate")
    End Function

End Class
