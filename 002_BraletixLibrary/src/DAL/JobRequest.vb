' Holds a job request as plain data: a JobRequestData with date, start time, address parts,
' duration, requester and a list of JobRequestMachine entries, each naming a machine, its
' attachment ids and a quantity. Setters store text exactly as given with no checks. Three
' read-only properties turn that text into typed values on each read: StartTimeWithDate joins
' JobDate with StartTime, and State and DurationInt parse integers with 0 as the fallback.
Imports System.Data.SqlClient
Namespace DAL
Public Class JobRequestData
  ''' <summary>
  ''' Nullable, so a request can exist without a date; StartTimeWithDate still reads it when it is
  ''' Nothing.
  ''' </summary>
  Private mJobDate As Date?
  Private mStartTime As String
  ''' <summary>
  ''' Starts as Nothing and is not created here; callers must assign a list before adding machines.
  ''' </summary>
  Private mMachines As List(Of JobRequestMachine)
  Private mRentalType As String
  Private mPONumber As String
  Private mJobNotes As String
  Private mJobAddress As String
  Private mStreetNumber As String
  Private mStreetName As String
  Private mStreetType As String
  Private mStreetSuburb As String
  Private mStreetState As String
  Private mStatus As String
  Private mDuration As String
  Private mDurationType As String
  Private mRequestedBy As String
  Private mRequestedById As String
  ' Public properties
  Public Property JobDate As Date?
    Get
      Return mJobDate
    End Get
    Set(ByVal value As Date?)
      mJobDate = value
    End Set
  End Property
  Public Property StartTime As String
    Get
      Return mStartTime
    End Get
    Set(ByVal value As String)
      mStartTime = value
    End Set
  End Property
  ''' <summary>
  ''' The date is formatted as day, full month name and year, a space and the raw time text are
  ''' appended, and the result is parsed again. Both steps use the current culture. With JobDate
  ''' Nothing, {0} formats as empty text, so only the time is parsed, and Date.TryParse then
  ''' supplies today's date.
  ''' </summary>
  Public ReadOnly Property StartTimeWithDate As Date?
    Get
      ' Nothing only when StartTime is null or empty; a JobDate without a time still gives no
      ' value.
      If String.IsNullOrEmpty(mStartTime) Then
        Return Nothing
      Else
        Dim dTime As Date
        ' The result of TryParse is ignored: on failure dTime is Date.MinValue, so unparseable
        ' time text returns MinValue rather than Nothing.
        Date.TryParse(String.Format("{0:dd-MMMM-yyyy} {1}", JobDate, mStartTime), dTime)
        Return dTime
      End If
    End Get
  End Property
  Public Property Machines As List(Of JobRequestMachine)
    Get
      Return mMachines
    End Get
    Set(ByVal value As List(Of JobRequestMachine))
      mMachines = value
    End Set
  End Property
  Public Property RentalType As String
    Get
      Return mRentalType
    End Get
    Set(ByVal value As String)
      mRentalType = value
    End Set
  End Property
  Public Property PONumber As String
    Get
      Return mPONumber
    End Get
    Set(ByVal value As String)
      mPONumber = value
    End Set
  End Property
  Public Property JobNotes As String
    Get
      Return mJobNotes
    End Get
    Set(ByVal value As String)
      mJobNotes = value
    End Set
  End Property
  Public Property JobAddress As String
    Get
      Return mJobAddress
    End Get
    Set(ByVal value As String)
      mJobAddress = value
    End Set
  End Property
  Public Property StreetNumber As String
    Get
      Return mStreetNumber
    End Get
    Set(ByVal value As String)
      mStreetNumber = value
    End Set
  End Property
  Public Property StreetName As String
    Get
      Return mStreetName
    End Get
    Set(ByVal value As String)
      mStreetName = value
    End Set
  End Property
  Public Property StreetType As String
    Get
      Return mStreetType
    End Get
    Set(ByVal value As String)
      mStreetType = value
    End Set
  End Property
  Public Property StreetSuburb As String
    Get
      Return mStreetSuburb
    End Get
    Set(ByVal value As String)
      mStreetSuburb = value
    End Set
  End Property
  Public Property StreetState As String
    Get
      Return mStreetState
    End Get
    Set(ByVal value As String)
      mStreetState = value
    End Set
  End Property
  ''' <summary>
  ''' StreetState text as an integer: "3" gives 3, while empty, null or non-numeric text gives 0,
  ''' because TryParse writes 0 on failure.
  ''' </summary>
  Public ReadOnly Property State As Integer
    Get
      If String.IsNullOrEmpty(mStreetState) Then
        Return 0
      Else
        Dim iState As Integer = 0
        Integer.TryParse(mStreetState, iState)
        Return iState
      End If
    End Get
  End Property
  Public Property Status As String
    Get
      Return mStatus
    End Get
    Set(ByVal value As String)
      mStatus = value
    End Set
  End Property
  Public Property Duration As String
    Get
      Return mDuration
    End Get
    Set(ByVal value As String)
      mDuration = value
    End Set
  End Property
  Public Property DurationType As String
    Get
      Return mDurationType
    End Get
    Set(ByVal value As String)
      mDurationType = value
    End Set
  End Property
  ''' <summary>
  ''' Duration parsed the same way: " 12 " gives 12 since surrounding spaces are allowed, and "2.5"
  ''' or "two" give 0. DurationType is kept alongside but never read here.
  ''' </summary>
  Public ReadOnly Property DurationInt As Integer
    Get
      If String.IsNullOrEmpty(mDuration) Then
        Return 0
      Else
        Dim iDuration As Integer = 0
        Integer.TryParse(mDuration, iDuration)
        Return iDuration
      End If
    End Get
  End Property
  Public Property RequestedBy As String
    Get
      Return mRequestedBy
    End Get
    Set(ByVal value As String)
      mRequestedBy = value
    End Set
  End Property
  ''' <summary>
  ''' Kept as text like the other request fields; nothing here parses it.
  ''' </summary>
  Public Property RequestedById As String
    Get
      Return mRequestedById
    End Get
    Set(ByVal value As String)
      mRequestedById = value
    End Set
  End Property
End Class
''' <summary>
''' One requested machine line: the machine id, the integer ids of attachments wanted with it, and
''' how many units.
''' </summary>
Public Class JobRequestMachine
  Private mMachineID As Integer
  ''' <summary>
  ''' Starts as Nothing, like Machines in JobRequestData, until a list is assigned.
  ''' </summary>
  Private mAttachments As List(Of Integer)
  Private mQuantity As Integer
  ' Public Properties
  Public Property MachineID As Integer
    Get
      Return mMachineID
    End Get
    Set(value As Integer)
      mMachineID = value
    End Set
  End Property
  Public Property Attachments As List(Of Integer)
    Get
      Return mAttachments
    End Get
    Set(ByVal value As List(Of Integer))
      mAttachments = value
    End Set
  End Property
  ''' <summary>
  ''' No range check, so zero or negative quantities are stored as given.
  ''' </summary>
  Public Property Quantity As Integer
    Get
      Return mQuantity
    End Get
    Set(value As Integer)
      mQuantity = value
    End Set
  End Property
End Class
End Namespace
