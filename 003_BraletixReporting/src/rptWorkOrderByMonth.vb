''' <summary>
''' The work orders of a month; ctlWorkOrderByMonth binds the rows.
''' </summary>
Public Class rptWorkOrderByMonth
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Work Orders by Month")
    End Sub

End Class
