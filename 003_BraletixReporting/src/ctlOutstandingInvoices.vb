Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the outstanding invoices report.
''' </summary>
Public Class ctlOutstandingInvoices
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("OutstandingInvoices", New rptTableReport("Outstanding Invoices"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptOutstandingInvoices", dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
