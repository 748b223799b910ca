' Holds descriptive data for one report: an id, a group id, an internal name, a display name and a
' description. The data is filled through the constructors or the plain properties, with no
' database access and no validation.
Imports System

Namespace DAL
  Public Class TranslatableReport

    Private m_ReportID As Integer = 0
    Private m_ReportGroupID As Integer = 0
    Private m_ReportName As String = String.Empty
    Private m_ReportVisualName As String = String.Empty
    ''' <summary>
    ''' The string fields default to String.Empty, so an object built with the parameterless
    ''' constructor returns empty strings rather than Nothing.
    ''' </summary>
    Private m_Description As String = String.Empty

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns each argument through its property in turn. Nothing arguments are stored as given,
    ''' replacing the empty-string defaults.
    ''' </summary>
    Public Sub New(ByVal ReportID As Integer, _
      ByVal ReportGroupID As Integer, _
      ByVal ReportName As String, _
      ByVal ReportVisualName As String, _
      ByVal Description As String)
      Me.ReportID = ReportID
      Me.ReportGroupID = ReportGroupID
      Me.ReportName = ReportName
      Me.ReportVisualName = ReportVisualName
      Me.Description = Description
    End Sub


    ''' <summary>
    ''' Like the other properties, it only reads or writes its backing field.
    ''' </summary>
    Public Property ReportID() As Integer
      Get
        Return Me.m_ReportID
      End Get
      Set(ByVal Value As Integer)
        Me.m_ReportID = Value
      End Set
    End Property

    Public Property ReportGroupID() As Integer
      Get
        Return Me.m_ReportGroupID
      End Get
      Set(ByVal Value As Integer)
        Me.m_ReportGroupID = Value
      End Set
    End Property

    Public Property ReportName() As String
      Get
        Return Me.m_ReportName
      End Get
      Set(ByVal Value As String)
        Me.m_ReportName = Value
      End Set
    End Property

    Public Property ReportVisualName() As String
      Get
        Return Me.m_ReportVisualName
      End Get
      Set(ByVal Value As String)
        Me.m_ReportVisualName = Value
      End Set
    End Property

    Public Property Description() As String
      Get
        Return Me.m_Description
      End Get
      Set(ByVal Value As String)
        Me.m_Description = Value
      End Set
    End Property

  End Class ' End Class definition
End Namespace ' End Namespace
