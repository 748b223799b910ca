''' <summary>
''' Asks for the date range of the declined jobs report.
''' </summary>
Public Class ctlDeclinedJobs
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("DeclinedJob", New rptTableReport("Declined Jobs"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptDeclinedJob")
    End Function

End Class
