''' <summary>
''' Rentals that expire in a month or between two dates; ctlExpiringRentals binds the rows.
''' </summary>
Public Class rptExpiringRental
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Expiring Rentals")
    End Sub

    Public Sub runreportByMonth(ByVal month As Date)
        setTitle(String.Format("Expiring Rentals - {0:MM/yyyy}", month))
    End Sub

    Public Sub runreportByPeriod(ByVal fromDate As Date, ByVal toDate As Date)
        setTitle(String.Format("Expiring Rentals from {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", fromDate, toDate))
    End Sub

End Class
