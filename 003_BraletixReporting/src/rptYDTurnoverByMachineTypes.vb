''' <summary>
''' Turnover by machine type over a fiscal year or a date range; ctlYDTurnoverByMachineTypes binds the rows and sets the title.
''' </summary>
Public Class rptYDTurnoverByMachineTypes
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Turnover by Machine Type")
    End Sub

End Class
