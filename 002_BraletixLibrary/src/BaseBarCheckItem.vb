''' <summary>
''' Extends the DevExpress bar check item with translation settings, a name pass-through and an
''' owned component container. When it is built with a designer container, it registers itself there
''' so that container's disposal reaches it along with the rest.
''' </summary>
Public Class BaseBarCheckItem
    Inherits DevExpress.XtraBars.BarCheckItem

    Private components As System.ComponentModel.IContainer

    'Required for designer support - do not change the signature manually
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
        'Required to support Winforms designer
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    'Required for designer support do not use. Class initializations should be in New() above.
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the owned container only for explicit disposal; the Finally makes the base
        ' disposal run even if that throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required for Winforms designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Shadows the inherited Name by signature yet forwards to it, so both views share one value.
    ''' </summary>
    Public Overloads Property Name() As String
        Get
            Return MyBase.Name

        End Get
        Set(ByVal value As String)
            MyBase.Name = value

        End Set
    End Property


#Region "Translation properties"

    ''' <summary>
    ''' The empty default equals DefaultValue(""), so designers persist it only when it has been
    ''' set.
    ''' </summary>
    Private _translationName As String = String.Empty
    <System.ComponentModel.Description("Translation Name used to get the translation from XML")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue("")> _
    Public Property TranslationName As String
        Get
            Return _translationName
        End Get
        Set(ByVal value As String)
            ' Stores only a differing value; assigning the current text again changes nothing.
            If Not _translationName.Equals(value) Then
                _translationName = value
            End If
        End Set
    End Property

    Private _translationTemplate As String = "{0}"
    <System.ComponentModel.Description("Translation Template used to format the translation from XML")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue("{0}")> _
    Public Property TranslationTemplate As String
        Get
            Return _translationTemplate
        End Get
        Set(ByVal value As String)
            If Not _translationTemplate.Equals(value) Then
                _translationTemplate = value
            End If
        End Set
    End Property

#End Region

End Class
