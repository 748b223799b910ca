''' <summary>
''' The label the library's controls place.
''' </summary>
Public Class BaseLabel
    Inherits DevExpress.XtraEditors.LabelControl

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
