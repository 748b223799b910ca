''' <summary>
''' Typed data set of the subcontractor job confirmation: the booking and its attachments, filled by GenerateBookingReports.
''' </summary>
Public Class DS_rptSubContractorJobConfirmation
    Inherits DataSet

    Public ReadOnly Property DT_BookingFull As DataTable = Tables.Add("DT_BookingFull")

    Public ReadOnly Property DT_BookingAttachment As DataTable = Tables.Add("DT_BookingAttachment")

End Class
