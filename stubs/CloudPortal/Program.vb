' Stand-in for the cloud portal host that 003 (ralvaVexnet) calls: one process serving the SOAP
' service (WebRequestPage, RequestPageHttp.asmx) and the REST API (garbeLor.CloudApi.vb: v1.0/CylaVik/...)
' on the local addresses the program picks with /islocal, answering from the data folder
' (PortalStore.vb). Started and stopped by portal.sh.
'
'   mono CloudPortal.exe [--data <folder>] [--soap <prefix>] [--rest <prefix>]
'
' Defaults: the folder named by CLOUDPORTAL_DIR (else <temp>/cloudportal), https://localhost:44381/
' and https://localhost:44333/. Mono's HttpListener takes the certificate of an https port from
' <ApplicationData>/.mono/httplistener/<port>.cer and <port>.pvk (portal.sh puts them there).
Imports System.Net
Imports System.Threading

Module Program

    Private Store As PortalStore
    Private SoapPort As Integer
    Private Soap As SoapService
    Private Rest As RestService
    Private ReadOnly LogLock As New Object

    Function Main(ByVal args As String()) As Integer
        Dim dataDir As String = Environment.GetEnvironmentVariable("CLOUDPORTAL_DIR")
        If String.IsNullOrEmpty(dataDir) Then dataDir = Path.Combine(Path.GetTempPath(), "cloudportal")
        Dim soapPrefix As String = "https://localhost:44381/"
        Dim restPrefix As String = "https://localhost:44333/"
        For i As Integer = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant()
                Case "--data" : dataDir = args(i + 1)
                Case "--soap" : soapPrefix = args(i + 1)
                Case "--rest" : restPrefix = args(i + 1)
            End Select
        Next

        Store = New PortalStore(dataDir)
        Soap = New SoapService(Store)
        Rest = New RestService(Store)
        SoapPort = New Uri(soapPrefix).Port

        Dim listener As New HttpListener()
        listener.Prefixes.Add(soapPrefix)
        listener.Prefixes.Add(restPrefix)
        Try
            listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine("CloudPortal: cannot listen on " & soapPrefix & " and " & restPrefix & ": " & ex.Message)
            Return 1
        End Try
        Log("listening on " & soapPrefix & " (SOAP) and " & restPrefix & " (REST), data " & Store.Root)

        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Log("listener stopped: " & ex.Message)
                Exit Do
            End Try
            ThreadPool.QueueUserWorkItem(AddressOf Handle, context)
        Loop
        Return 0
    End Function

    Private Sub Handle(ByVal state As Object)
        Dim context As HttpListenerContext = CType(state, HttpListenerContext)
        Dim status As Integer = 0
        Try
            ' One request a connection: Mono's client now and then waits in vain for a larger reply on a reused one.
            context.Response.KeepAlive = False
            If context.Request.Url.Port = SoapPort Then
                status = Soap.Handle(context)
            Else
                status = Rest.Handle(context)
            End If
        Catch ex As Exception
            status = 500
            Log("error: " & ex.ToString())
            Try
                context.Response.StatusCode = 500
            Catch
            End Try
        Finally
            Try
                context.Response.Close()
            Catch
            End Try
        End Try
        Log(context.Request.HttpMethod & " " & context.Request.Url.PathAndQuery & " -> " & status.ToString())
    End Sub

    Public Sub Log(ByVal line As String)
        SyncLock LogLock
            Console.WriteLine(Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & line)
            Console.Out.Flush()
        End SyncLock
    End Sub

End Module
