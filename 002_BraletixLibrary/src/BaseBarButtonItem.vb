''' <summary>
''' Extends the DevExpress bar button with extra per-item data: a runtime name, an integer function
''' group, a hidden-by-user flag, an integer permission and two designer-editable translation
''' settings. Construction creates an owned component container that Dispose releases later. Each
''' added property only keeps its value in a private field.
''' </summary>
Public Class BaseBarButtonItem
    Inherits DevExpress.XtraBars.BarButtonItem


    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Only runs the parameterless constructor; the container argument takes no further part.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Releases the owned container only on explicit disposal, and the Finally makes the DevExpress
    ''' base dispose even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'required to Winforms designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Hides the inherited Name by signature yet reads and writes the same base value, so both
    ''' views share one name.
    ''' </summary>
    Public Overloads Property Name() As String
        Get
            Return MyBase.Name

        End Get
        Set(ByVal value As String)
            MyBase.Name = value

        End Set
    End Property

    ''' <summary>
    ''' A Nothing assigned later is kept in the field, but the getter turns it into "", so readers
    ''' never receive Nothing.
    ''' </summary>
    Private m_RuntimeName As String = ""
    Public Property RuntimeName() As String
        Get
            If m_RuntimeName Is Nothing Then Return ""
            Return m_RuntimeName
        End Get
        Set(ByVal value As String)
            m_RuntimeName = value
        End Set
    End Property

    ''' <summary>
    ''' Function group and permission start at 0 and the hidden flag at False; all three are stored
    ''' exactly as given, with no range check.
    ''' </summary>
    Private m_FunctionGroup As Integer = 0
    ''' <summary>
    ''' Function Group number
    ''' </summary>
    Public Property FunctionGroup() As Integer
        Get
            Return m_FunctionGroup
        End Get
        Set(ByVal value As Integer)
            m_FunctionGroup = value
        End Set
    End Property

    Private _hiddenByUser As Boolean
    Public Property HiddenByUser() As Boolean
        Get
            Return _hiddenByUser
        End Get
        Set(ByVal value As Boolean)
            _hiddenByUser = value
        End Set
    End Property

    Private _Permission As Integer = 0
    Public Property Permission() As Integer
        Get
            Return _Permission
        End Get
        Set(ByVal value As Integer)
            _Permission = value
        End Set
    End Property

#Region "Translation properties"

    ''' <summary>
    ''' Starts empty to match DefaultValue(""), so the designer serializes only a name someone has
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
            If Not _translationName.Equals(value) Then
                _translationName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The lone {0} placeholder equals its DefaultValue; the setter below, like the name one,
    ''' assigns only a differing value.
    ''' </summary>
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
