''' <summary>
''' Asks for the date range of the outstanding invoices report.
''' </summary>
Public Class ctlOutstandingInvoices
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("OutstandingInvoices", New rptTableReport("Outstanding Invoices"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptOutstandingInvoices")
    End Function

End Class
