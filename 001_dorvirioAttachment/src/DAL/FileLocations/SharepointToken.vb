Namespace DAL.FileLocations
Public Class SharepointToken
    Dim valid_to As Date?
    Public Property access_token As String
    Public Property refresh_token As String
    Public Property expires_in As Integer
        Get
            Return _expires_in
        End Get
        Set(ByVal Value As Integer)
            _expires_in = Value
            ' The expiry is computed when this setter runs, not when the token was issued, and is
            ' pulled 30 seconds early. For example, expires_in 3600 makes the token valid for 3570
            ' seconds from that moment.
            valid_to = Date.UtcNow.AddSeconds(_expires_in - 30)
        End Set
    End Property
    Private _expires_in As Integer
    Public Property scope As String
    Public Function hasFullSharePointPermission() As Boolean
        If String.IsNullOrEmpty(scope) Then Return False
        ' Scopes are space-separated and must match exactly, so a scope of only "Files.ReadWrite"
        ' returns False.
        Dim _scopes = scope.Split(" "c)
        Return _scopes.Contains("Files.ReadWrite.All")
    End Function
    Public ReadOnly Property isExpired As Boolean
        Get
            ' A token whose expires_in was never set counts as expired.
            If Not valid_to.HasValue Then Return True
            Return Date.UtcNow > valid_to
        End Get
    End Property
End Class
End Namespace
