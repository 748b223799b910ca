' Two plain data holders keep job and linked-asset values as strings, with no parsing or
' conversion done here. ParseCraneJSONData stores each field exactly as assigned. LinkedJobAsset
' replaces Nothing written to its four time fields with a default, so reads after such a set give
' text instead of Nothing.
Namespace DAL
Public Class ParseCraneJSONData

    Property jobID As String
    Property supplierContactId As String
    Property machineID As String
    Property started As String
    Property finished As String
    Property lunch As String
    Property travelTime As String
    Property poNumber As String
    Property workDescription As String
    Property contactName As String
    Property contactEmail As String
    Property attachments As String
    Property crew As String
    Property linkedAssets As String
    Property gpsLong As String
    Property gpsLat As String
    Property signatureImageData As String
    Property tolls As String
    Property depotReturn As String
    Property leaveDepot As String
    Property jobNumber As String
    Property jobNotes As String
    Property firstLift As String
    Property lastLift As String
    ''' <summary>
    ''' This is the only initialised property, so it reads as an empty string when never assigned;
    ''' every other property stays Nothing until set.
    ''' </summary>
    Property workArea As String = ""

End Class

Public Class LinkedJobAsset

    ''' <summary>
    ''' The backing fields start as Nothing, so the defaults below apply only after a setter
    ''' receives Nothing; a property that is never assigned still returns Nothing.
    ''' </summary>
    Private _started As String
    Private _finished As String
    Private _lunch As String
    Private _travelTime As String

    Public Property name As String
    Public Property attachments As String
    Public Property started As String
        Set(value As String)
            ' Setting Nothing stores "00:00"; any other string is kept unchanged and unchecked.
            If value Is Nothing Then
                _started = "00:00"
            Else
                _started = value
            End If
        End Set
        Get
            Return _started
        End Get
    End Property
    Public Property finished As String
        Set(value As String)
            If value Is Nothing Then
                _finished = "00:00"
            Else
                _finished = value
            End If
        End Set
        Get
            Return _finished
        End Get
    End Property
    Public Property lunch As String
        Set(value As String)
            ' The duration-style fields lunch and travelTime default to "0" instead of "00:00"
            ' when set to Nothing.
            If value Is Nothing Then
                _lunch = "0"
            Else
                _lunch = value
            End If
        End Set
        Get
            Return _lunch
        End Get
    End Property
    Public Property travelTime As String
        Set(value As String)
            If value Is Nothing Then
                _travelTime = "0"
            Else
                _travelTime = value
            End If
        End Set
        Get
            Return _travelTime
        End Get
    End Property

End Class
End Namespace
