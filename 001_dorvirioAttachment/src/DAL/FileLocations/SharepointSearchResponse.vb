Namespace DAL.FileLocations
Public Class SharepointSearchResponse

    Private _SharepoinSite As List(Of SharepoinSearchResult)
    Public Property value() As List(Of SharepoinSearchResult)
        Get
            Return _SharepoinSite
        End Get
        Set(ByVal Value As List(Of SharepoinSearchResult))
            _SharepoinSite = Value
        End Set
    End Property
    ' The address of the next page of results; Nothing on the last page.
    <Newtonsoft.Json.JsonProperty("@odata.nextLink")>
    Public Property nextLink As String
End Class

Public Class SharepoinSearchResult
    Public Property id() As String
    Public Property name() As String
    Public Property displayName() As String
End Class
End Namespace
