' Probes network reachability with static helpers: a DNS lookup, a single HTTP request that counts
' only status 200 as connected, and a loop that repeats that request. Every failure is caught and
' reported as False, so callers never receive an exception from these checks.
Imports Microsoft.VisualBasic
Imports System.Net

Public Class ConnectionHandler
    Public Shared Function CheckConnectedState() As Boolean
        ' Connected means one request to a fixed public site answers with 200.
        Return CheckOnce("http://www.google.com.au")
    End Function

    Public Shared Function CheckDnsResolve(targetAddress As String) As Boolean
        Dim resolved As Boolean = False
        Try
            Dns.GetHostEntry(targetAddress)
            resolved = True
        Catch ex As Exception
            Dim e As String = ex.Message
        End Try

        Return resolved
    End Function

    Public Shared Function CheckOnce(targetAddress As String) As Boolean
        Dim isConnected As Boolean = False

        Dim client As HttpWebRequest = Nothing

        Try
            client = DirectCast(WebRequest.Create(targetAddress), HttpWebRequest)
            Dim response As HttpWebResponse = DirectCast(client.GetResponse(), HttpWebResponse)

            client.Abort()

            If response.StatusCode = HttpStatusCode.OK Then
                isConnected = True
            End If

            response.GetResponseStream().Close()
        Catch ex As System.Net.WebException
            Dim e As String = ex.Message
            ' An error status still carries a response, which is closed here to release its
            ' connection.
            If ex.Response IsNot Nothing Then
                ex.Response.Close()
            End If
            isConnected = False
        Catch ex As Exception
            Dim e As String = ex.Message
            isConnected = False
        Finally
            client = Nothing
        End Try

        Return isConnected
    End Function

    ''' <summary>
    ''' Makes up to timesToCheck attempts back to back with no pause. Zero or less returns False at
    ''' once; with 3, a success on the second attempt returns True after two requests.
    ''' </summary>
    Public Shared Function CheckMultiple(targetAddress As String, timesToCheck As Integer) As Boolean
        Dim timesChecked As Integer = 0

        While timesChecked < timesToCheck

            If CheckOnce(targetAddress) Then
                Return True
            End If

            Math.Min(Threading.Interlocked.Increment(timesChecked), timesChecked - 1)
        End While

        Return False
    End Function
End Class
