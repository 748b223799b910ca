''' <summary>
''' Turnover by customer over a fiscal year or a date range; ctlYDTurnoverByCustomers binds the rows and sets the title.
''' </summary>
Public Class rptYDTurnoverByCustomers
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Turnover by Customer")
    End Sub

End Class
