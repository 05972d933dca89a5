' Stand-in for IIS: a small ASP.NET host for this project. It loads the site folder with
' ApplicationHost.CreateApplicationHost and serves it on 127.0.0.1:<port> from an HttpListener,
' passing each request to HttpRuntime through the WorkerRequest below.
' Usage: AspNetHost.exe <site folder> [port]  (the program copies itself into <site>/bin).
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Web
Imports System.Web.Hosting

Module Program

    Function Main(args As String()) As Integer
        Dim site = Path.GetFullPath(args(0))
        Dim port = If(args.Length > 1, Integer.Parse(args(1)), 8080)
        Dim exe = GetType(Program).Assembly.Location
        File.Copy(exe, Path.Combine(site, "bin", Path.GetFileName(exe)), True)
        Dim host = CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", site), SiteHost)
        Dim listener As New HttpListener()
        ' Only the loopback address is bound, unlike IIS, so the site can be reached from this
        ' machine alone.
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Serving " & site & " on http://127.0.0.1:" & port & "/")
        While True
            Dim context = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Serve(host, context))
        End While
        Return 0
    End Function

    Private Sub Serve(host As SiteHost, context As HttpListenerContext)
        Try
            Dim request = context.Request
            Dim body As New MemoryStream()
            request.InputStream.CopyTo(body)
            Dim headers = request.Headers.AllKeys.Select(Function(k) k & ":" & request.Headers(k)).ToArray()
            Dim result = host.Process(request.HttpMethod, request.Url.AbsolutePath, request.Url.Query.TrimStart("?"c),
                                      headers, body.ToArray(), request.RemoteEndPoint.Address.ToString())
            Dim response = context.Response
            response.StatusCode = result.Status
            response.StatusDescription = result.StatusText
            For Each h In result.Headers
                Dim name = h.Substring(0, h.IndexOf(":"c)), value = h.Substring(h.IndexOf(":"c) + 1)
                ' Length and chunking headers from ASP.NET are dropped because the body is sent
                ' whole with its own Content-Length, never chunked as IIS may do.
                If name.Equals("Content-Length", StringComparison.OrdinalIgnoreCase) Then Continue For
                If name.Equals("Transfer-Encoding", StringComparison.OrdinalIgnoreCase) Then Continue For
                response.Headers.Add(name, value)
            Next
            response.ContentLength64 = result.Body.Length
            response.OutputStream.Write(result.Body, 0, result.Body.Length)
            response.Close()
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                context.Response.StatusCode = 500
                context.Response.Close()
            Catch
            End Try
        End Try
    End Sub

End Module

<Serializable>
Public Class HostResponse
    Public Status As Integer = 200
    Public StatusText As String = "OK"
    Public Headers As New List(Of String)
    Public Body As Byte()
End Class

''' <summary>
''' Lives in the site's application domain and runs each request through HttpRuntime.
''' </summary>
Public Class SiteHost
    Inherits MarshalByRefObject

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    Public Function Process(method As String, path As String, query As String, headers As String(), body As Byte(), remote As String) As HostResponse
        Dim worker As New WorkerRequest(method, path, query, headers, body, remote)
        HttpRuntime.ProcessRequest(worker)
        worker.Done.WaitOne()
        worker.Result.Body = worker.Output.ToArray()
        Return worker.Result
    End Function

End Class

Public Class WorkerRequest
    Inherits SimpleWorkerRequest

    Public ReadOnly Done As New ManualResetEvent(False)
    Public ReadOnly Result As New HostResponse()
    Public ReadOnly Output As New MemoryStream()
    Private ReadOnly _method, _path, _rawPath, _query, _remote As String
    Private ReadOnly _headers As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly _body As Byte()

    Public Sub New(method As String, path As String, query As String, headers As String(), body As Byte(), remote As String)
        MyBase.New(Uri.UnescapeDataString(path).TrimStart("/"c), query, TextWriter.Null)
        ' The path reaches ASP.NET decoded; the raw URL keeps it as it was sent.
        _method = method : _path = Uri.UnescapeDataString(path) : _rawPath = path : _query = query : _body = body : _remote = remote
        For Each h In headers
            _headers.Add(New KeyValuePair(Of String, String)(h.Substring(0, h.IndexOf(":"c)), h.Substring(h.IndexOf(":"c) + 1)))
        Next
    End Sub

    Public Overrides Function GetHttpVerbName() As String
        Return _method
    End Function

    Public Overrides Function GetUriPath() As String
        Return _path
    End Function

    Public Overrides Function GetRawUrl() As String
        Return If(_query = "", _rawPath, _rawPath & "?" & _query)
    End Function

    Public Overrides Function GetQueryString() As String
        Return _query
    End Function

    Public Overrides Function GetFilePath() As String
        Return _path
    End Function

    ''' <summary>
    ''' PathInfo is always empty here, unlike IIS, which moves the segments after a handler's file
    ''' (as in page.aspx/more) into PathInfo; this host takes the whole path as the file path.
    ''' </summary>
    Public Overrides Function GetPathInfo() As String
        Return ""
    End Function

    Public Overrides Function GetRemoteAddress() As String
        Return _remote
    End Function

    Public Overrides Function GetKnownRequestHeader(index As Integer) As String
        Return GetUnknownRequestHeader(GetKnownRequestHeaderName(index))
    End Function

    Public Overrides Function GetUnknownRequestHeader(name As String) As String
        Dim values = _headers.Where(Function(h) h.Key.Equals(name, StringComparison.OrdinalIgnoreCase)).Select(Function(h) h.Value).ToArray()
        Return If(values.Length = 0, Nothing, String.Join(",", values))
    End Function

    Public Overrides Function GetUnknownRequestHeaders() As String()()
        Return _headers.Where(Function(h) GetKnownRequestHeaderIndex(h.Key) < 0).Select(Function(h) New String() {h.Key, h.Value}).ToArray()
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return _body
    End Function

    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Function ReadEntityBody(buffer As Byte(), size As Integer) As Integer
        Return 0
    End Function

    Public Overrides Sub SendStatus(statusCode As Integer, statusDescription As String)
        Result.Status = statusCode
        Result.StatusText = statusDescription
    End Sub

    Public Overrides Sub SendKnownResponseHeader(index As Integer, value As String)
        Result.Headers.Add(GetKnownResponseHeaderName(index) & ":" & value)
    End Sub

    Public Overrides Sub SendUnknownResponseHeader(name As String, value As String)
        Result.Headers.Add(name & ":" & value)
    End Sub

    Public Overrides Sub SendResponseFromMemory(data As Byte(), length As Integer)
        Output.Write(data, 0, length)
    End Sub

    Public Overrides Sub SendResponseFromFile(filename As String, offset As Long, length As Long)
        Using f = File.OpenRead(filename)
            f.Seek(offset, SeekOrigin.Begin)
            Dim buffer(CInt(If(length < 0, f.Length - offset, length)) - 1) As Byte
            f.Read(buffer, 0, buffer.Length)
            Output.Write(buffer, 0, buffer.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Flushes are ignored: the response is buffered in Output and sent only after EndOfRequest,
    ''' unlike IIS, which sends flushed output to the client as it goes, so streamed output arrives
    ''' all at once.
    ''' </summary>
    Public Overrides Sub FlushResponse(finalFlush As Boolean)
    End Sub

    Public Overrides Sub EndOfRequest()
        Done.Set()
    End Sub

End Class
