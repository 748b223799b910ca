''' <summary>
''' The body of the docket summary: the same sections as the pre-start's (see rptPreStart_Sub1).
''' </summary>
Public Class rptWebDocketSummary_Sub1
    Inherits rptPreStart_Sub1

    Public Sub New(ByVal signature As Image, ByVal isShowToll As Boolean, ByVal ShowInternalJobNumber As Boolean)
        MyBase.New(signature, isShowToll, ShowInternalJobNumber)
    End Sub

End Class
