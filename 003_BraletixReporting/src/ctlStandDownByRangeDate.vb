''' <summary>
''' Asks for the date range of the stand down report.
''' </summary>
Public Class ctlStandDownByRangeDate
    Inherits ctlTableReport

    Public Sub New()
        MyBase.New("StandDownReport", New rptTableReport("Stand Down Report"))
        AddDateRange()
    End Sub

    Protected Overrides Function GetData() As DataTable
        Return DAL.BookingExtended.SelectAll_ByDateRange_ForStandDownReport(FromDate, ToDate)
    End Function

End Class
