''' <summary>
''' The month's values of a fleet supplier; ctlMonthlySummary binds the rows.
''' </summary>
Public Class rptMonthlySummary1
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Monthly Summary")
    End Sub

    Public Sub setDate(ByVal year As Integer, ByVal month As Integer)
        setTitle(String.Format("Monthly Summary - {0:00}/{1:0000}", month, year))
    End Sub

End Class
