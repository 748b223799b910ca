Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web

Namespace SMSAPI
''' <summary>
''' The HTTP calls of the SMS providers. Each returns the provider's reply as text; a failed call
''' returns "ERROR: " and the reason, which SendSMS counts as not sent.
''' </summary>
Friend Class SMSHttp
    Friend Shared Function Send(ByVal method As String, ByVal url As String, Optional ByVal body As String = Nothing, Optional ByVal contentType As String = Nothing, Optional ByVal headers As Dictionary(Of String, String) = Nothing) As String
        Try
            Dim request As WebRequest = WebRequest.Create(url)
            request.Method = method
            If headers IsNot Nothing Then
                For Each h In headers
                    request.Headers(h.Key) = h.Value
                Next
            End If
            If body IsNot Nothing Then
                request.ContentType = contentType
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
                Using s As Stream = request.GetRequestStream()
                    s.Write(bytes, 0, bytes.Length)
                End Using
            End If
            Using response As WebResponse = request.GetResponse()
                Using reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            Using reader As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                Return "ERROR: " & reader.ReadToEnd()
            End Using
        Catch ex As Exception
            Return "ERROR: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The REST providers that answer a send with JSON, which is no status for BookingSMS.Add to
    ''' log: their sends count as sent by the reply "true", and a failed call keeps its "ERROR: " text.
    ''' </summary>
    Friend Shared Function Sent(ByVal reply As String) As String
        Return If(reply.StartsWith("ERROR"), reply, "true")
    End Function

    Friend Shared Function Query(ByVal ParamArray pairs As String()) As String
        Dim parts As New List(Of String)
        For i As Integer = 0 To pairs.Length - 2 Step 2
            parts.Add(pairs(i) & "=" & HttpUtility.UrlEncode(pairs(i + 1)))
        Next
        Return String.Join("&", parts)
    End Function
End Class

''' <summary>
''' SMSGlobal HTTP API: "OK: ..." or "ERROR: ...".
''' </summary>
Public Class SMSGlobalAPI
    Public Shared Function SendSMS(ByVal from As String, ByVal user As String, ByVal password As String, ByVal sendTo As String, ByVal text As String) As String
        Return SMSHttp.Send("GET", If(System.Configuration.ConfigurationManager.AppSettings("SMSGlobalURL"), "https://api.smsglobal.com") & "/http-api.php?" & SMSHttp.Query("action", "sendsms", "user", user, "password", password, "from", from, "to", sendTo, "text", text))
    End Function
End Class

''' <summary>
''' SMSGlobal MXT REST API, signed with the account's API key (user) and secret (password).
''' </summary>
Public Class SMSGlobalMXTAPI
    Public Shared Function SendSMS(ByVal from As String, ByVal user As String, ByVal password As String, ByVal sendTo As String, ByVal text As String) As String
        Dim ts As String = CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalSeconds).ToString
        Dim nonce As String = Guid.NewGuid.ToString("N")
        Dim signed As String = ts & vbLf & nonce & vbLf & "POST" & vbLf & "/v2/sms/" & vbLf & "api.smsglobal.com" & vbLf & "443" & vbLf & vbLf
        Dim mac As String
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(password))
            mac = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(signed)))
        End Using
        Dim headers As New Dictionary(Of String, String) From {
            {"Authorization", String.Format("MAC id=""{0}"", ts=""{1}"", nonce=""{2}"", mac=""{3}""", user, ts, nonce, mac)}}
        Dim body As String = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.origin = from, .destination = sendTo, .message = text})
        Return SMSHttp.Sent(SMSHttp.Send("POST", If(System.Configuration.ConfigurationManager.AppSettings("SMSGlobalURL"), "https://api.smsglobal.com") & "/v2/sms/", body, "application/json", headers))
    End Function
End Class

''' <summary>
''' SMS Broadcast advanced HTTP API: "OK: number: reference", "BAD: ..." or "ERROR: ...".
''' </summary>
Public Class SMSBroadCastAPI
    Private Shared ReadOnly URL As String = If(System.Configuration.ConfigurationManager.AppSettings("SMSBroadcastURL"), "https://api.smsbroadcast.com.au") & "/api-adv.php?"

    Public Shared Function SendSMS(ByVal from As String, ByVal user As String, ByVal password As String, ByVal sendTo As String, ByVal text As String) As String
        Return SMSHttp.Send("GET", URL & SMSHttp.Query("username", user, "password", password, "to", sendTo, "from", from, "message", text))
    End Function

    ''' <summary>
    ''' "OK: balance".
    ''' </summary>
    Public Shared Function GetCredits(ByVal user As String, ByVal password As String) As String
        Return SMSHttp.Send("GET", URL & SMSHttp.Query("username", user, "password", password, "action", "balance"))
    End Function
End Class

''' <summary>
''' TextMagic REST API; the password setting holds the API key. It sends from the account's own
''' number.
''' </summary>
Public Class TextMagicRESTAPI
    Public Shared Function SendSMS(ByVal user As String, ByVal password As String, ByVal sendTo As String, ByVal text As String) As String
        Dim headers As New Dictionary(Of String, String) From {{"X-TM-Username", user}, {"X-TM-Key", password}}
        Return SMSHttp.Sent(SMSHttp.Send("POST", If(System.Configuration.ConfigurationManager.AppSettings("TextMagicURL"), "https://rest.textmagic.com") & "/api/v2/messages", SMSHttp.Query("phones", sendTo, "text", text), "application/x-www-form-urlencoded", headers))
    End Function
End Class

''' <summary>
''' MessageMedia REST API with the API key (user) and secret (password).
''' </summary>
Public Class MessageMediaAPI
    Public Shared Function SendSMS(ByVal from As String, ByVal user As String, ByVal password As String, ByVal sendTo As String, ByVal text As String) As String
        Dim headers As New Dictionary(Of String, String) From {
            {"Authorization", "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(user & ":" & password))}}
        Dim body As String = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.messages = {New With {.content = text, .destination_number = sendTo, .source_number = from}}})
        Return SMSHttp.Sent(SMSHttp.Send("POST", If(System.Configuration.ConfigurationManager.AppSettings("MessageMediaURL"), "https://api.messagemedia.com") & "/v1/messages", body, "application/json", headers))
    End Function
End Class

''' <summary>
''' Clickatell HTTP API. Its callers pass no account, so the account comes from the SMS settings:
''' SMSAppID is the API id. A send answers "ID: reference"; a refusal ("ERR: code, reason") is
''' returned as "ERROR: code, reason", which SendSMS counts as not sent.
''' </summary>
Public Class ClickatelAPI
    Private Shared ReadOnly URL As String = If(System.Configuration.ConfigurationManager.AppSettings("ClickatellURL"), "https://api.clickatell.com") & "/http/"

    Public Shared Function SendSMS(ByVal from As String, ByVal sendTo As String, ByVal text As String) As String
        Dim sms As New SMS
        Dim reply As String = SMSHttp.Send("GET", URL & "sendmsg?" & SMSHttp.Query("user", sms.SMSUsername, "password", sms.SMSPassword, "api_id", sms.AppId, "from", from, "to", sendTo, "text", text))
        Return If(reply.StartsWith("ERR:"), "ERROR" & reply.Substring(3), reply)
    End Function

    ''' <summary>
    ''' "Credit: balance".
    ''' </summary>
    Public Shared Function GetCredits() As String
        Dim sms As New SMS
        Return SMSHttp.Send("GET", URL & "getbalance?" & SMSHttp.Query("user", sms.SMSUsername, "password", sms.SMSPassword, "api_id", sms.AppId))
    End Function
End Class
End Namespace
