Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the suppliers' time off, printed by rptSupplierAvailabilityByRangeDate.
''' </summary>
Public Class ctlSupplierAvailabilityByRangeDate
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("SupplierAvailabilityByRangeDateReport", New rptSupplierAvailabilityByRangeDate())
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptSupplierAvailabilityByRangeDate", dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
