Namespace GoogleAPI
''' <summary>
''' The answer of the directions service: its status and its routes, each with legs of steps and
''' the route's encoded polyline (see GEOUtils.decodePolyline).
''' </summary>
Public Class GEODirection
    Public Property status As String
    Public Property routes As List(Of GEORoute)
End Class

Public Class GEORoute
    Public Property legs As List(Of GEOLeg)
    Public Property overview_polyline As GEOPolyline
End Class

Public Class GEOLeg
    Public Property steps As List(Of GEOStep)
End Class

Public Class GEOPolyline
    Public Property points As String
End Class
End Namespace
