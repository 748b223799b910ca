Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

''' <summary>
''' Stands in for the outside web services: the hosts a test routes are sent (through WebRequest's
''' prefix registry, which WebRequest, WebClient and RestSharp go through) to one listener on this
''' machine, as "/host/path?query". It keeps each request and answers with the test's Reply (with the
''' status the Reply sets on the request, 200 unless set), its length given as a server gives it, so
''' the client keeps the connection for its next call.
''' </summary>
Friend NotInheritable Class LocalWeb
    Implements IWebRequestCreate

    Public Class Request
        Public Method, Url, Body As String
        Public Status As Integer = 200
        Public Headers As Specialized.NameValueCollection
    End Class

    Public Shared ReadOnly Requests As New List(Of Request)
    Public Shared Reply As Func(Of Request, String) = Function(r) ""
    Private Shared ReadOnly Instance As New LocalWeb()
    Private ReadOnly mListener As New HttpListener()
    Private ReadOnly mPort As Integer

    Private Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        mPort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        mListener.Prefixes.Add("http://127.0.0.1:" & mPort & "/")
        mListener.Start()
        Task.Run(Sub()
                     While True
                         Dim context = mListener.GetContext()
                         Dim r As New Request With {.Method = context.Request.HttpMethod, .Url = context.Request.RawUrl, .Headers = context.Request.Headers,
                                                    .Body = New StreamReader(context.Request.InputStream).ReadToEnd()}
                         SyncLock Requests
                             Requests.Add(r)
                         End SyncLock
                         Dim bytes = Encoding.UTF8.GetBytes(Reply(r))
                         context.Response.StatusCode = r.Status
                         context.Response.ContentLength64 = bytes.Length
                         context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                         context.Response.Close()
                     End While
                 End Sub)
    End Sub

    ''' <summary>
    ''' Routes the hosts ("https://host/") to the listener, forgets earlier requests and sets the reply.
    ''' </summary>
    Public Shared Sub Route(ByVal answer As Func(Of Request, String), ParamArray hosts As String())
        SyncLock Requests
            Requests.Clear()
        End SyncLock
        Reply = answer
        For Each host In hosts
            WebRequest.RegisterPrefix(host, Instance)
        Next
    End Sub

    Private Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        Return WebRequest.CreateHttp("http://127.0.0.1:" & mPort & "/" & uri.Host & uri.PathAndQuery)
    End Function
End Class

''' <summary>
''' A one-session SMTP server on this machine that accepts any login and keeps what it was told.
''' </summary>
Friend NotInheritable Class LocalSmtp
    Private ReadOnly mListener As New TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly Transcript As New StringBuilder
    Public ReadOnly Session As Task

    Public Sub New()
        mListener.Start()
        Session = Task.Run(Sub()
                               Using client = mListener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                                   writer.WriteLine("220 test")
                                   Do
                                       Dim line = reader.ReadLine()
                                       If line Is Nothing Then Exit Do
                                       Transcript.AppendLine(line)
                                       Select Case line.Split(" "c)(0).ToUpperInvariant()
                                           Case "EHLO" : writer.WriteLine("250-test" & vbCrLf & "250 AUTH PLAIN")
                                           Case "AUTH" : writer.WriteLine("235 ok")
                                           Case "DATA"
                                               writer.WriteLine("354 go")
                                               Do
                                                   line = reader.ReadLine()
                                                   Transcript.AppendLine(line)
                                               Loop Until line = "."
                                               writer.WriteLine("250 queued")
                                           Case "QUIT"
                                               writer.WriteLine("221 bye")
                                               Exit Do
                                           Case Else : writer.WriteLine("250 ok")
                                       End Select
                                   Loop
                               End Using
                               mListener.Stop()
                           End Sub)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(mListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property
End Class
