Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the invoice date range of the invoice details report.
''' </summary>
Public Class ctlInvoiceDetails
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("InvoiceDetails", New rptTableReport("Invoice Details"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.InvoiceExtended.SelectAllInvoicesDetailsByInvoiceDate(dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
