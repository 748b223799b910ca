Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the off hire report.
''' </summary>
Public Class ctlOffHireByRangeDate
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("OffHireReport", New rptTableReport("Off Hire Report"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.CiviProjects.rptOffHireReport(dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
