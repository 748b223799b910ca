' Holds an access token, a refresh token, a scope and a lifetime, and works out from the lifetime
' when the token should be treated as expired.
Imports System
Imports Newtonsoft.Json

Namespace DAL.EmailClients

    Public Class EmailToken
        Private valid_to As Nullable(Of DateTime)

        Public Property access_token As String
            Get
                Return _access_token
            End Get
            Set(value As String)
                _access_token = value
            End Set
        End Property
        Public Property refresh_token As String
            Get
                Return _refresh_token
            End Get
            Set(value As String)
                _refresh_token = value
            End Set
        End Property
        Public Property expires_in As Integer
            Get
                Return _expires_in
            End Get
            Set(value As Integer)
                _expires_in = value
                ' Setting the lifetime stamps a UTC deadline 30 seconds short of it, counted from
                ' the moment of assignment. For example, expires_in 3600 set at 12:00:00 gives a
                ' deadline of 12:59:30, and any value of 30 or less makes the token expired at
                ' once.
                valid_to = Date.UtcNow.AddSeconds(_expires_in - 30)
            End Set
        End Property
        Private _access_token As String
        Private _refresh_token As String
        Private _expires_in As Integer
        Private _scope As String

        Public Property scope As String
            Get
                Return _scope
            End Get
            Set(value As String)
                _scope = value
            End Set
        End Property


        Public ReadOnly Property isExpired As Boolean
            Get
                ' A token whose lifetime was never set has no deadline and counts as expired.
                If valid_to Is Nothing Then
                    Return True
                Else
                    Return DateTime.UtcNow > valid_to
                End If

            End Get
        End Property

    End Class

End Namespace
