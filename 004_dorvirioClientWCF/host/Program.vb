Imports System.Configuration
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Web

''' <summary>
''' The host program of the data service _dorvirio.ClientWCF.Data (contract IService1). IIS is not
''' available here, so this opens the service on basicHttpBinding at the address of the
''' ServiceAddress app setting and keeps it open until the process is stopped. The other app
''' settings are those that the service and the Braletix library read.
''' </summary>
Public Module Program

    Public Sub Main()
        Dim host As ServiceHost = Open(New Uri(ConfigurationManager.AppSettings("ServiceAddress")))
        Console.WriteLine("Data service open at " & host.BaseAddresses(0).ToString())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Opens the service at the address, with the message size and reader quotas raised for the
    ''' pictures, signatures and PDFs that the contract carries, and with the HttpContext of
    ''' SiteContext for each call.
    ''' </summary>
    Public Function Open(ByVal address As Uri) As ServiceHost
        Dim binding As New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue, .MaxBufferSize = Integer.MaxValue}
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        Dim host As New ServiceHost(GetType(_dorvirio.ClientWCF.Data), address)
        host.AddServiceEndpoint(GetType(_dorvirio.ClientWCF.IService1), binding, "").Behaviors.Add(New SiteContext())
        host.Open()
        Return host
    End Function

    ''' <summary>
    ''' What IIS gives each call of the service and a self-host does not: a current HttpContext,
    ''' set on the thread that runs the operation, whose Server.MapPath resolves against the
    ''' program's folder as site root ("~" and "/" are that folder, ending in a separator, as the
    ''' operations that append "WHS\" to it expect). System.Web maps a path only when it knows the
    ''' application's virtual path, which the domain data ".appVPath" gives it. As ASP.NET does, the
    ''' call leaves the thread's synchronization context as it found it: a RichEdit built during the
    ''' call (the WHS PDFs) installs the Windows Forms one, to which the reply's and later
    ''' calls' I/O would be posted with no message loop to run them.
    ''' </summary>
    Private Class SiteContext
        Implements IEndpointBehavior, ICallContextInitializer

        Public Shared ReadOnly SiteRoot As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar

        Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
            AppDomain.CurrentDomain.SetData(".appVPath", "/")
            AppDomain.CurrentDomain.SetData(".appPath", SiteRoot)
            For Each operation In endpointDispatcher.DispatchRuntime.Operations
                operation.CallContextInitializers.Add(Me)
            Next
        End Sub

        Public Function BeforeInvoke(instanceContext As InstanceContext, channel As IClientChannel, message As Message) As Object Implements ICallContextInitializer.BeforeInvoke
            HttpContext.Current = New HttpContext(New SiteRequest())
            Return Threading.SynchronizationContext.Current
        End Function

        Public Sub AfterInvoke(correlationState As Object) Implements ICallContextInitializer.AfterInvoke
            HttpContext.Current = Nothing
            Threading.SynchronizationContext.SetSynchronizationContext(CType(correlationState, Threading.SynchronizationContext))
        End Sub

        Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        End Sub

        Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
        End Sub
    End Class

    ''' <summary>
    ''' The request of one call: a virtual path maps to the same path under the site root.
    ''' </summary>
    Private Class SiteRequest
        Inherits Hosting.SimpleWorkerRequest

        Public Sub New()
            MyBase.New("/", SiteContext.SiteRoot, "Data.svc", "", IO.TextWriter.Null)
        End Sub

        Public Overrides Function MapPath(virtualPath As String) As String
            Return IO.Path.Combine(SiteContext.SiteRoot, virtualPath.TrimStart("/"c))
        End Function
    End Class

End Module
