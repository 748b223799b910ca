Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the date range of the declined jobs report.
''' </summary>
Public Class ctlDeclinedJobs
    Inherits ctlTableReport

    Private ReadOnly dtFrom As DateEdit
    Private ReadOnly dtTo As DateEdit

    Public Sub New()
        MyBase.New("DeclinedJob", New rptTableReport("Declined Jobs"))
        dtFrom = AddDate("From", New Date(Now.Year, Now.Month, 1))
        dtTo = AddDate("To", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return SelectByDateRange("rptDeclinedJob", dtFrom.DateTime.Date, dtTo.DateTime.Date)
    End Function

End Class
