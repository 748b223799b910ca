''' <summary>
''' Asks for the date range of the completed pre-starts report.
''' </summary>
Public Class ctlPreStartsCompleted
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("PreStartsCompleted", New rptTableReport("Pre-Starts Completed"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptPreStartsCompleted")
    End Function

End Class
