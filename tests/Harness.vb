Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.ServiceModel.Channels
Imports TELTATRA.ServiceImplementation

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' Hosts the services as web/ does (HostFactory.Configure) in-process, each at <name>.svc on 127.0.0.1,
''' against a fresh SQLite database and file folder, and calls them over SOAP with an Authorization header.
Public Class Harness
    Implements IDisposable

    Private ReadOnly hosts As New List(Of ServiceHost)
    Private ReadOnly baseAddress As String
    Public ReadOnly DataDirectory As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "teltatra-" & Guid.NewGuid().ToString())).FullName
    Public Property Token As String

    ''' The first HttpContext makes System.Web take over ConfigurationManager, which outside an ASP.NET host
    ''' then finds no settings: the test assembly's own configuration is put back.
    Shared Sub New()
        Dim field = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim clientConfiguration = field.GetValue(Nothing)
        Dim unused As New System.Web.HttpContext(New System.Web.Hosting.SimpleWorkerRequest("/", AppDomain.CurrentDomain.BaseDirectory, "", "", TextWriter.Null))
        field.SetValue(Nothing, clientConfiguration)
        Directory.CreateDirectory("/tmp/teltatra-test-mail")
        OutsideServices.Server.Start(New Uri(ConfigurationManager.AppSettings("OutsideServicesURL")).Port)
    End Sub

    Public Sub New()
        AppDomain.CurrentDomain.SetData("DataDirectory", DataDirectory)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        baseAddress = "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/"
        listener.Stop()
        For Each service In {GetType(Transactions), GetType(Feedback), GetType(FileTransfer), GetType(TELTATRA.ServiceImplementation.Configuration), GetType(ChecklistProcess), GetType(PropertyInspector), GetType(ProInspectorJson), GetType(TELTATRA.ServiceImplementation.TaskManager), GetType(ProInspectorJsonV1), GetType(ChecklistBasicBinding)}
            hosts.Add(HostFactory.Configure(New ServiceHost(service, New Uri(baseAddress & service.Name & ".svc"))))
            hosts.Last().Open()
        Next
        ' Mono's ServiceHost.Open leaves an ambient transaction on this thread, and Close completes it; a pool thread
        ' that later serves a call would then fail in every Transaction.Current read ("already complete").
        System.Transactions.Transaction.Current = Nothing
    End Sub

    ''' Calls one operation of the service whose contract is TContract (ITransactions: Transactions.svc).
    Public Function [Call](Of TContract, TResult)(operation As Func(Of TContract, TResult)) As TResult
        Dim factory As New ChannelFactory(Of TContract)(hosts(0).Description.Endpoints(0).Binding, baseAddress & GetType(TContract).Name.Substring(1) & ".svc")
        Dim channel = factory.CreateChannel()
        Using New OperationContextScope(CType(channel, IContextChannel))
            Dim http As New HttpRequestMessageProperty()
            http.Headers("User-Agent") = "TELTATRA tests"
            If Token IsNot Nothing Then http.Headers("Authorization") = Token
            OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = http
            Try
                Return operation(channel)
            Finally
                factory.Abort()
            End Try
        End Using
    End Function

    Public Sub Login()
        Token = [Call](Of ITransactions, String)(Function(c) c.UserLoginGenerateToken("admin", "admin"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        hosts.ForEach(Sub(h) h.Close())
        Directory.Delete(DataDirectory, True)
    End Sub
End Class
