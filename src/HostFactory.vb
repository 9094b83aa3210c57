Imports System.ServiceModel.Activation
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Web
Imports System.Web.Hosting

''' Host glue, named by the .svc files and used by the tests: a basicHttpBinding endpoint for each contract of the
''' service, fault details, and for each call an HttpContext whose Request carries the caller's address and User-Agent.
Public Class HostFactory
    Inherits ServiceHostFactory

    ' Mono's ServiceHostFactory leaves this overload unimplemented; the .svc file's Service names the class.
    Public Overrides Function CreateServiceHost(constructorString As String, baseAddresses As Uri()) As ServiceHostBase
        ' GetType with True throws when constructorString is not the full, namespace-qualified
        ' name of a type in the assembly that holds HostFactory, so a misspelt Service attribute
        ' fails at activation.
        Return Configure(New ServiceHost(GetType(HostFactory).Assembly.GetType(constructorString, True), baseAddresses))
    End Function

    ''' <summary>
    ''' Must run before the host opens, because WCF builds its channel dispatchers from the
    ''' description at Open and CallerContext only attaches to dispatchers that exist then.
    ''' </summary>
    Public Shared Function Configure(host As ServiceHost) As ServiceHost
        ' Integer.MaxValue lifts the default 65536-byte message limit and, on the next line, the
        ' array-length quota, so large byte arrays such as uploaded files are accepted.
        Dim binding As New BasicHttpBinding() With {.MaxReceivedMessageSize = Integer.MaxValue}
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        ' A contract another contract inherits is served by that one's endpoint: under Mono two endpoints for one action fail every call ("System error.").
        For Each contract In host.Description.ServiceType.GetInterfaces().Where(Function(i) i.IsDefined(GetType(ServiceContractAttribute), False) AndAlso Not host.Description.ServiceType.GetInterfaces().Any(Function(other) other IsNot i AndAlso i.IsAssignableFrom(other)))
            ' An empty relative address puts every contract at the base address itself; the
            ' contracts differ, so the endpoints can share that address.
            host.AddServiceEndpoint(contract, binding, "")
        Next
        ' Find returns Nothing when the description holds no ServiceDebugBehavior, so this line
        ' needs the host to have added one already.
        host.Description.Behaviors.Find(Of ServiceDebugBehavior)().IncludeExceptionDetailInFaults = True
        ' One CallerContext serves every endpoint and every concurrent call, so it keeps no
        ' per-call state in fields.
        host.Description.Behaviors.Add(New CallerContext())
        Return host
    End Function
End Class

Public Class CallerContext
    Implements IServiceBehavior, IDispatchMessageInspector

    Public Sub ApplyDispatchBehavior(description As ServiceDescription, host As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
        For Each dispatcher As ChannelDispatcher In host.ChannelDispatchers
            For Each endpoint In dispatcher.Endpoints
                endpoint.DispatchRuntime.MessageInspectors.Add(Me)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets HttpContext.Current for the call, so code reading Request sees the caller's
    ''' UserHostAddress and UserAgent; it returns no correlation state, as BeforeSendReply needs
    ''' none.
    ''' </summary>
    Public Function AfterReceiveRequest(ByRef request As Message, channel As IClientChannel, instanceContext As InstanceContext) As Object Implements IDispatchMessageInspector.AfterReceiveRequest
        Dim http = CType(request.Properties(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
        Dim remote = CType(request.Properties(RemoteEndpointMessageProperty.Name), RemoteEndpointMessageProperty)
        HttpContext.Current = New HttpContext(New CallerRequest(remote.Address, http.Headers(Net.HttpRequestHeader.UserAgent)))
        Return Nothing
    End Function

    Public Sub BeforeSendReply(ByRef reply As Message, correlationState As Object) Implements IDispatchMessageInspector.BeforeSendReply
        ' Clearing keeps a thread reused for a later call from carrying this caller's context.
        HttpContext.Current = Nothing
    End Sub

    Public Sub AddBindingParameters(description As ServiceDescription, host As ServiceHostBase, endpoints As ObjectModel.Collection(Of ServiceEndpoint), parameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
    End Sub

    Public Sub Validate(description As ServiceDescription, host As ServiceHostBase) Implements IServiceBehavior.Validate
    End Sub

    ''' <summary>
    ''' Lets an HttpContext exist without an ASP.NET request; only the remote address and User-Agent
    ''' are overridden.
    ''' </summary>
    Private Class CallerRequest
        Inherits SimpleWorkerRequest
        Private ReadOnly address, userAgent As String

        Public Sub New(address As String, userAgent As String)
            MyBase.New("/", AppDomain.CurrentDomain.BaseDirectory, "", "", IO.TextWriter.Null)
            Me.address = address
            Me.userAgent = userAgent
        End Sub

        Public Overrides Function GetRemoteAddress() As String
            Return address
        End Function

        Public Overrides Function GetKnownRequestHeader(index As Integer) As String
            ' HeaderUserAgent is HttpWorkerRequest's index for that header; any other known header
            ' falls back to the base class.
            Return If(index = HeaderUserAgent, userAgent, MyBase.GetKnownRequestHeader(index))
        End Function
    End Class
End Class
