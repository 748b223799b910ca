Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the outstanding COD payments report.
''' </summary>
Public Class ctlCODPaymentsOutstanding
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("CODPaymentsOutstandingReport", New rptTableReport("COD Payments Outstanding"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.BookingExtended.rptCODPaymentsOutstandingReport(dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
