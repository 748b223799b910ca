''' <summary>
''' The portfolio items of the chosen suppliers' operators; ctlOperatorSkillsMatrix binds the rows.
''' </summary>
Public Class rptOperatorSkillsMatrix
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Operator Skills Matrix")
    End Sub

End Class
