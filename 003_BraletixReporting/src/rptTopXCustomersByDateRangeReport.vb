''' <summary>
''' The top customers of the month for the monthly jobs report; rptMontlyJobsReport binds the rows.
''' </summary>
Public Class rptTopXCustomersByDateRangeReport
    Inherits rptTableReport

    Public Sub New(ByVal top As Integer)
        MyBase.New(String.Format("Top {0} Customers", top), True)
    End Sub

End Class
