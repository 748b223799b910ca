''' <summary>
''' The dump site tips of a month; ctlTipReconciliationByMonth binds the rows.
''' </summary>
Public Class rptTipReconciliationByMonth
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Tip Reconciliation by Month")
    End Sub

End Class
