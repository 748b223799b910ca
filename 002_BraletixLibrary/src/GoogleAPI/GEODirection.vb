Namespace GoogleAPI
''' <summary>
''' The answer of the directions service (GEOUtils.getDirection). No caller reads its fields, so
''' the class holds none.
''' </summary>
Public Class GEODirection
End Class
End Namespace
