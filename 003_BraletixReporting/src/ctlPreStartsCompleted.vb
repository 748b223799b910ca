Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the completed pre-starts report.
''' </summary>
Public Class ctlPreStartsCompleted
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("PreStartsCompleted", New rptTableReport("Pre-Starts Completed"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptPreStartsCompleted", dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
