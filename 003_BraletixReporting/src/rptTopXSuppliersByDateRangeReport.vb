''' <summary>
''' The top suppliers of the month for the monthly jobs report; rptMontlyJobsReport binds the rows.
''' </summary>
Public Class rptTopXSuppliersByDateRangeReport
    Inherits rptTableReport

    Public Sub New(ByVal top As Integer)
        MyBase.New(String.Format("Top {0} Suppliers", top), True)
    End Sub

End Class
