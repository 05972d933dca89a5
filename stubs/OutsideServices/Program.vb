' Stand-in for the outside HTTP services that the API calls (Azure AD, Twilio, and the hosts that
' later work adds): an HTTP proxy on 127.0.0.1:8888, which Web.config's system.net/defaultProxy
' names. It answers CONNECT host:443 by ending TLS itself with stubs/.certs/server.pfx (made and
' trusted by stubs/certs.sh), reads the HTTP requests inside the tunnel and hands each to the
' handler for its host (one file per host). Plain-http requests through the proxy go by their host;
' direct requests to http://127.0.0.1:8888/{name}/... (settings that point here) go by {name}.
' Unknown hosts and paths answer 404 with a JSON error. It also runs the SMTP stand-in (SmtpMail.vb)
' on 127.0.0.1:2525.
' Usage, from the repository root: OutsideServices.exe [port] [pfx] [settings.json]
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Newtonsoft.Json.Linq

Module Program
    Private Certificate As X509Certificate2
    Public Settings As JObject
    Private ReadOnly Handlers As New Dictionary(Of String, Handler)(StringComparer.OrdinalIgnoreCase)

    Function Main(args As String()) As Integer
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 8888)
        Certificate = New X509Certificate2(If(args.Length > 1, args(1), "stubs/.certs/server.pfx"), "ralmevan")
        Settings = JObject.Parse(File.ReadAllText(If(args.Length > 2, args(2), "stubs/OutsideServices/settings.json")))
        Dim twilio As New ApiTwilio()
        Handlers("login.microsoftonline.com") = New LoginMicrosoftOnline()
        Handlers("api.twilio.com") = twilio
        Handlers("_messages") = twilio
        Handlers("billing-api.example") = New CimBilling()
        Handlers("authorizenet") = New AuthorizeNet()
        Handlers("_marketplace") = New MarketplaceApi() : Handlers("marketplaceapi.microsoft.com") = Handlers("_marketplace")
        Chained.Add(Handlers, "management.azure.com", New ArmDesktopVirtualization())
        Dim graphWvd As New GraphWvd() : Chained.Add(Handlers, "graph.windows.net", graphWvd) : Chained.Add(Handlers, "graph.microsoft.com", graphWvd)
        Chained.Add(Handlers, "graph.microsoft.com", New GraphMicrosoft())
        Handlers("rdbroker.wvd.microsoft.com") = New RdBroker()
        For Each host In {"provisioning-beta.example", "provisioning.example"} : Handlers(host) = New BuildDataCenter() : Next
        Dim cj As New CjDeploy() : For Each host In {"deploy-dev.example", "deploy-val.example", "deploy.example"} : Handlers(host) = cj : Next
        Handlers("dnsprovisioning") = New DnsProvisioning()
        Handlers("management.azure.com") = New AzureManagement(If(Handlers.ContainsKey("management.azure.com"), Handlers("management.azure.com"), Nothing))
        Dim ci As New CloudInsightsGateway() : For Each host In {"gateway.staging", "gateway.c01", "rv-tenant.staging", "rv-tenant.c01"} : Handlers(host & ".cloudinsights.netapp.com") = ci : Next
        Handlers("graph.microsoft.com") = New GraphProvisioning(If(Handlers.ContainsKey("graph.microsoft.com"), Handlers("graph.microsoft.com"), Nothing))
        SmtpMail.Start(2525, "stubs/.mail")
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Outside services on http://127.0.0.1:" & port & "/ and smtp://127.0.0.1:2525")
        While True
            Dim client = listener.AcceptTcpClient()
            Task.Run(Sub() Serve(client))
        End While
        Return 0
    End Function

    ''' <summary>One client connection: requests in a row (keep-alive), a CONNECT turning it into a TLS tunnel.</summary>
    Private Sub Serve(client As TcpClient)
        Using client
            Try
                Dim raw As Stream = client.GetStream()
                Dim stream As Stream = New BufferedStream(raw)
                Dim tunnelHost As String = Nothing
                Do
                    Dim req = Request.Read(stream)
                    If req Is Nothing Then Exit Do
                    If req.Method = "CONNECT" Then
                        tunnelHost = req.Target.Split(":"c)(0)
                        Write(stream, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf, {})
                        Dim ssl As New SslStream(raw, False)
                        ssl.AuthenticateAsServer(Certificate, False, SslProtocols.Tls12 Or SslProtocols.Tls11 Or SslProtocols.Tls, False)
                        stream = New BufferedStream(ssl)
                        Continue Do
                    End If
                    If tunnelHost IsNot Nothing Then req.Host = tunnelHost
                    Dim reply = Dispatch(req)
                    Console.WriteLine($"{DateTime.UtcNow:s} {req.Method} {req.Host}{req.Path}{req.Query} -> {reply.Status}")
                    Dim body = Encoding.UTF8.GetBytes(If(reply.Body, ""))
                    Dim head As New StringBuilder($"HTTP/1.1 {reply.Status} {CType(reply.Status, HttpStatusCode)}{vbCrLf}")
                    head.Append($"Content-Type: {reply.ContentType}{vbCrLf}Content-Length: {body.Length}{vbCrLf}")
                    For Each h In reply.Headers
                        head.Append($"{h.Key}: {h.Value}{vbCrLf}")
                    Next
                    Write(stream, head.ToString() & vbCrLf, body)
                    If req.Header("Connection").Equals("close", StringComparison.OrdinalIgnoreCase) Then Exit Do
                Loop
            Catch ex As Exception
                Console.WriteLine($"{DateTime.UtcNow:s} connection ended: {ex.Message}")
            End Try
        End Using
    End Sub

    Private Sub Write(stream As Stream, head As String, body As Byte())
        Dim bytes = Encoding.ASCII.GetBytes(head)
        stream.Write(bytes, 0, bytes.Length)
        stream.Write(body, 0, body.Length)
        stream.Flush()
    End Sub

    ''' <summary>By host; for 127.0.0.1 or localhost by the first path segment.</summary>
    Private Function Dispatch(request As Request) As Response
        Dim key = request.Host
        If key = "127.0.0.1" OrElse key = "localhost" Then key = request.Path.Split("/"c)(1)
        Dim handler As Handler = Nothing
        Dim reply As Response = Nothing
        Try
            If Handlers.TryGetValue(key, handler) Then reply = handler.Handle(request)
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            Return Response.Json(500, New JObject From {{"error", "stand_in_error"}, {"message", ex.Message}})
        End Try
        Return If(reply, Response.Json(404, New JObject From {{"error", "not_found"},
            {"message", $"No stand-in answers {request.Method} {request.Host}{request.Path}"}}))
    End Function

End Module
