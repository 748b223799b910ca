Namespace Allocate.SSO
Public Class Token
    Public Property access_token As String
    Public Property refresh_token As String
    ''' <summary>
    ''' Setting this also fixes the expiry 30 seconds early. For example, 3600 set at 10:00:00 UTC
    ''' gives 10:59:30.
    ''' </summary>
    Public Property expires_in As Integer
        Set(value As Integer)
            Me._expires_in = value
            valid_to = DateTime.UtcNow.AddSeconds(Me._expires_in - 30)
        End Set
        Get
            Return Me._expires_in
        End Get


    End Property
    Public Property scope As String
    Private valid_to As DateTime?

    Public ReadOnly Property isExpired As Boolean
        Get
            ' A token whose expires_in was never set counts as expired.
            If Not valid_to.HasValue Then
                Return True

            End If
            If DateTime.UtcNow > valid_to Then
                Return True
            Else
                Return False 'Its not expired yet
            End If

        End Get

    End Property

    Private _expires_in As Integer
End Class
End Namespace
