''' <summary>
''' Asks for the date range of the outstanding COD payments report.
''' </summary>
Public Class ctlCODPaymentsOutstanding
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("CODPaymentsOutstandingReport", New rptTableReport("COD Payments Outstanding"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.BookingExtended.rptCODPaymentsOutstandingReport(FromDate, ToDate)
    End Function

End Class
