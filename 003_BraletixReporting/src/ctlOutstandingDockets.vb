''' <summary>
''' Asks for the date range of the outstanding dockets report.
''' </summary>
Public Class ctlOutstandingDockets
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("OutstandingDockets", New rptTableReport("Outstanding Dockets"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptOutstandingDockets")
    End Function

End Class
