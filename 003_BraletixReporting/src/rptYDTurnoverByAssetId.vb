''' <summary>
''' Turnover by asset over a fiscal year or a date range; ctlYDTurnoverByMachineTypes binds the rows and sets the title.
''' </summary>
Public Class rptYDTurnoverByAssetId
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Turnover by Asset")
    End Sub

End Class
