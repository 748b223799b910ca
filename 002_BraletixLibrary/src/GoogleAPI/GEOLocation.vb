Namespace GoogleAPI
''' <summary>
''' Coordinate record; geoDecode and decodePolyline set only Lat and Lng, leaving the text fields
''' Nothing and Ignition False.
''' </summary>
Public Class GEOLocation
    Public Property Lat As Double
    Public Property Lng As Double
    Public Property Description As String
    Public Property maplabel As String
    Public Property Ignition As Boolean
    ''' <summary>
    ''' Ignition is False unless passed.
    ''' </summary>
    Public Shared Function Create(lat As Double, lng As Double, desc As String, maplabel As String, Optional Ignition As Boolean = False) As GEOLocation
        Dim ret = New GEOLocation()
        ret.Lat = lat
        ret.Lng = lng
        ret.Description = desc
        ret.maplabel = maplabel
        ret.Ignition = Ignition
        Return ret
    End Function
End Class
End Namespace
