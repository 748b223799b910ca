''' <summary>
''' The button the library's forms place.
''' </summary>
Public Class BaseButton
    Inherits DevExpress.XtraEditors.SimpleButton

    ''' <summary>
    ''' Chains to this class's parameterless constructor, so both ways of creating the button end in
    ''' the same setup.
    ''' </summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Starts empty to match DefaultValue, so designers save only a key that was set.
    ''' </summary>
    <System.ComponentModel.Description("Translation Name used to get the translation from XML")>
    <System.ComponentModel.DefaultValue("")>
    Public Property TranslationName As String = String.Empty

End Class
