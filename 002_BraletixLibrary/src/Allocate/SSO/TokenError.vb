' Holds the error_description text of a failed token endpoint response.
Namespace Allocate.SSO
Public Class TokenError
    Public Property error_description As String

End Class
End Namespace
