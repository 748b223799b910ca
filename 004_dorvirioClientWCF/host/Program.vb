Imports System.Configuration
Imports System.ServiceModel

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
    ''' pictures, signatures and PDFs that the contract carries.
    ''' </summary>
    Public Function Open(ByVal address As Uri) As ServiceHost
        Dim binding As New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue, .MaxBufferSize = Integer.MaxValue}
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        Dim host As New ServiceHost(GetType(_dorvirio.ClientWCF.Data), address)
        host.AddServiceEndpoint(GetType(_dorvirio.ClientWCF.IService1), binding, "")
        host.Open()
        Return host
    End Function

End Module
