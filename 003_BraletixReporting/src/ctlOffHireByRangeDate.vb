''' <summary>
''' Asks for the date range of the off hire report.
''' </summary>
Public Class ctlOffHireByRangeDate
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("OffHireReport", New rptTableReport("Off Hire Report"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.CiviProjects.rptOffHireReport(FromDate, ToDate)
    End Function

End Class
