Namespace DAL
''' <summary>
''' The off-hire record of a booking or civil project, as BookingOffHireExtended.getOffHire reads it.
''' </summary>
Public Class BookingOffHire
    Public Property DateStamp As Date

    Public Sub New(ByVal Data As DataRow)
        If Not TypeOf Data("DateStamp") Is DBNull Then DateStamp = CDate(Data("DateStamp"))
    End Sub
End Class
End Namespace
