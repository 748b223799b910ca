Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the stand down report.
''' </summary>
Public Class ctlStandDownByRangeDate
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("StandDownReport", New rptTableReport("Stand Down Report"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.BookingExtended.SelectAll_ByDateRange_ForStandDownReport(dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
