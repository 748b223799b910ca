''' <summary>
''' The summaries chosen for the monthly jobs report; rptMontlyJobsReport binds the rows.
''' </summary>
Public Class rptMonthlyJobSummary
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Summary", True)
    End Sub

End Class
