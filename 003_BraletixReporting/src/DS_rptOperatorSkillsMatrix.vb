''' <summary>
''' Typed data set of the operators that rptOperatorSkillsMatrixFull holds at design time.
''' </summary>
Public Class DS_rptOperatorSkillsMatrix
    Inherits DataSet

    Public ReadOnly Property DT_Operators As DataTable = Tables.Add("DT_Operators")

End Class
