' Serves canned answers over HTTP: a listener on a free loopback port looks up each request's path
' in Answers and writes the stored text back. Tests use Url directly, swap in the HttpClient from
' Client, which rewrites every request to this listener, or name Url as a proxy. The constructor
' starts the listener and arms one asynchronous receive; each Answer call arms the next one before
' replying, and closing the listener in Dispose ends that chain.
Imports System.Net
Imports System.Net.Http

''' <summary>
''' Answers web requests from data: an HttpListener on a free port of this machine, reached
''' directly, through a replaced Funktionen.HttpClient, or as the http_proxy.
''' </summary>
Public NotInheritable Class LocalWeb
    Implements IDisposable

    Private ReadOnly Listener As New HttpListener
    Public ReadOnly Property Url As String
    ''' <summary>
    ''' Keyed by the request's absolute path without the query; tests may change entries between
    ''' requests.
    ''' </summary>
    Public ReadOnly Property Answers As New Dictionary(Of String, String)

    Public Sub New()
        ' Binding to port 0 lets the system choose a free port, and stopping the probe frees that
        ' port for HttpListener.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        ' The + prefix accepts any host name on this port, so proxied requests that name another
        ' host still arrive.
        Listener.Prefixes.Add(Url.Replace("127.0.0.1", "+"))
        Listener.Start()
        Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = Listener.EndGetContext(result)
            ' The next receive is armed before this request is served; once Dispose closes the
            ' listener, EndGetContext throws and the chain stops here.
            Listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Return
        End Try
        Dim body As String = Nothing
        ' An unknown path gets status 500 and an empty body.
        If Not Answers.TryGetValue(context.Request.Url.AbsolutePath, body) Then context.Response.StatusCode = 500
        Dim data = Text.Encoding.UTF8.GetBytes(If(body, ""))
        context.Response.OutputStream.Write(data, 0, data.Length)
        context.Response.Close()
    End Sub

    ''' <summary>A client that sends each request's path and query here.</summary>
    Public Function Client() As HttpClient
        ' UseProxy is off so an http_proxy variable set by another test can't reroute these
        ' requests.
        Return New HttpClient(New Redirect(Url) With {.InnerHandler = New HttpClientHandler With {.UseProxy = False}})
    End Function

    Private Class Redirect
        Inherits DelegatingHandler
        Private ReadOnly Target As String
        Public Sub New(target As String)
            Me.Target = target
        End Sub
        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As Threading.CancellationToken) As Task(Of HttpResponseMessage)
            ' Only scheme, host and port change; the path and query are kept.
            request.RequestUri = New Uri(New Uri(Target), request.RequestUri.PathAndQuery)
            Return MyBase.SendAsync(request, cancellationToken)
        End Function
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub
End Class
