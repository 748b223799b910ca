Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the day of the job sheet.
''' </summary>
Public Class ctlBookingList
    Inherits ctlTableReport

    Private ReadOnly dtDate As DateEdit

    Public Sub New()
        MyBase.New("JobSheet", New rptTableReport("Job Sheet"))
        dtDate = AddDate("Date", Now.Date)
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.BookingExtended.rptBookingListReport(dtDate.DateTime.Date)
    End Function

End Class
