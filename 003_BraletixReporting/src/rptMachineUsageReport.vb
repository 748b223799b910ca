''' <summary>
''' The top machines of the month for the monthly jobs report; rptMontlyJobsReport binds the rows.
''' </summary>
Public Class rptMachineUsageReport
    Inherits rptTableReport

    Public Sub New(ByVal top As Integer)
        MyBase.New(String.Format("Top {0} Machines", top), True)
    End Sub

End Class
