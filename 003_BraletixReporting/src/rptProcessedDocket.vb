''' <summary>
''' A processed docket found by its number or job; ctlProcessedDocket binds the rows.
''' </summary>
Public Class rptProcessedDocket
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Processed Docket")
    End Sub

End Class
