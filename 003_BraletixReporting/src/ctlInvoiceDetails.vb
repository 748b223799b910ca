''' <summary>
''' Asks for the invoice date range of the invoice details report.
''' </summary>
Public Class ctlInvoiceDetails
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("InvoiceDetails", New rptTableReport("Invoice Details"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.InvoiceExtended.SelectAllInvoicesDetailsByInvoiceDate(FromDate, ToDate)
    End Function

End Class
