''' <summary>
''' Typed data set of the booking reports: the booking rows of vwBookingsFull.
''' </summary>
Public Class DS_BookingReport
    Inherits DataSet

    Public ReadOnly Property DT_BookingFull As DataTable = Tables.Add("DT_BookingFull")

End Class
