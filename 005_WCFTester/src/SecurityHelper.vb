' Creates random Base64 salts and derives Base64 password hashes from a password, a Base64 salt,
' an iteration count and an output byte length.
Imports System.Security.Cryptography

Public Class SecurityHelper
    ' Generating the Salt
    Public Shared Function GenerateSalt(ByVal nSalt As Int32) As String
        ' nSalt is the array's upper bound, so 16 yields 17 random non-zero bytes.
        Dim inbuf(nSalt) As Byte
        Using obRNG As New RNGCryptoServiceProvider
            obRNG.GetNonZeroBytes(inbuf)
        End Using
        Return Convert.ToBase64String(inbuf)
    End Function


    ' Hashing the password with the Salt
    Public Shared Function HashPassword(ByVal password As String, ByVal salt As String, ByVal nIterations As Int32, ByVal nHash As Int32) As String
        Dim saltBytes As Byte() = Convert.FromBase64String(salt)
        Using obrfc2898 As New Rfc2898DeriveBytes(password, saltBytes, nIterations)
            Return Convert.ToBase64String(obrfc2898.GetBytes(nHash))
        End Using
    End Function
End Class
