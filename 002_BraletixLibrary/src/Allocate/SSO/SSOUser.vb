' Carries the displayName and mail fields read from the Graph profile response.
Namespace Allocate.SSO
Public Class SSOUser
    Public Property displayName As String

    Public Property mail As String
End Class
End Namespace
