''' <summary>
''' The booking rows that GenerateBookingReports binds.
''' </summary>
Public Class rptBookingReport
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Booking Report")
    End Sub

End Class
