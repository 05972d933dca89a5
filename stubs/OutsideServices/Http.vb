' The request, the reply and the handler base shared by the stand-in's per-host handlers.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>One host's stand-in: answers a request, or Nothing for a path it does not know (404).</summary>
Public MustInherit Class Handler
    Public MustOverride Function Handle(request As Request) As Response
End Class

Public Class Request
    Public Method, Target, Host, Path, Query, Body As String
    Public ReadOnly Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>A query-string value, unescaped; "" when it is absent.</summary>
    Public Function QueryValue(name As String) As String
        Return If(New Request With {.Body = If(Query, "").TrimStart("?"c)}.Form()(name), "")
    End Function

    ''' <summary>Reads one request (head and body); Nothing when the client has closed the connection.</summary>
    Public Shared Function Read(stream As Stream) As Request
        Dim line = ReadLine(stream)
        If String.IsNullOrEmpty(line) Then Return Nothing
        Dim parts = line.Split(" "c)
        Dim r As New Request With {.Method = parts(0), .Target = parts(1)}
        Do
            line = ReadLine(stream)
            If String.IsNullOrEmpty(line) Then Exit Do
            Dim colon = line.IndexOf(":"c)
            r.Headers(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
        Loop
        If r.Method = "CONNECT" Then Return r
        Dim target = If(r.Target.Contains("://"), New Uri(r.Target), New Uri("http://" & r.Header("Host") & r.Target))
        r.Host = target.Host
        r.Path = target.AbsolutePath
        r.Query = target.Query
        If r.Header("Expect").Equals("100-continue", StringComparison.OrdinalIgnoreCase) Then
            Dim go = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            ' When the client has already sent (part of) the body, the read buffer is not empty and
            ' the buffered stream refuses the write; the client needs no 100 Continue then.
            Try
                stream.Write(go, 0, go.Length)
                stream.Flush()
            Catch ex As NotSupportedException
            End Try
        End If
        Dim body As New MemoryStream()
        If r.Header("Transfer-Encoding").Equals("chunked", StringComparison.OrdinalIgnoreCase) Then
            Do
                Dim size = Convert.ToInt32(ReadLine(stream).Split(";"c)(0).Trim(), 16)
                If size = 0 Then Exit Do
                body.Write(ReadBytes(stream, size), 0, size)
                ReadLine(stream)
            Loop
            While Not String.IsNullOrEmpty(ReadLine(stream))
            End While
        ElseIf r.Header("Content-Length") <> "" Then
            Dim length = Integer.Parse(r.Header("Content-Length"))
            body.Write(ReadBytes(stream, length), 0, length)
        End If
        r.Body = Encoding.UTF8.GetString(body.ToArray())
        Return r
    End Function

    ''' <summary>A header's value, "" when absent.</summary>
    Public Function Header(name As String) As String
        Dim value As String = Nothing
        Return If(Headers.TryGetValue(name, value), value, "")
    End Function

    ''' <summary>The form-encoded body's fields (Nothing for a missing one).</summary>
    Public Function Form() As NameValueCollection
        Dim fields As New NameValueCollection()
        For Each pair In Body.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim kv = pair.Split({"="c}, 2)
            fields(Uri.UnescapeDataString(kv(0).Replace("+", " "))) = If(kv.Length > 1, Uri.UnescapeDataString(kv(1).Replace("+", " ")), "")
        Next
        Return fields
    End Function

    ''' <summary>"user:password" of a Basic Authorization header, "" without one.</summary>
    Public Function BasicAuth() As String
        Dim value = Header("Authorization")
        If Not value.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return ""
        Return Encoding.UTF8.GetString(Convert.FromBase64String(value.Substring(6).Trim()))
    End Function

    Private Shared Function ReadLine(stream As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Return Nothing
            If b = 10 Then Exit Do
            bytes.Add(CByte(b))
        Loop
        Return Encoding.UTF8.GetString(bytes.ToArray()).TrimEnd(ChrW(13))
    End Function

    Private Shared Function ReadBytes(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        While done < count
            Dim n = stream.Read(buffer, done, count - done)
            If n <= 0 Then Throw New IOException("connection closed inside a request body")
            done += n
        End While
        Return buffer
    End Function
End Class

Public Class Response
    Public Status As Integer
    Public Body As String
    Public ContentType As String = "application/json; charset=utf-8"
    Public ReadOnly Headers As New Dictionary(Of String, String)

    Public Shared Function Json(status As Integer, value As JToken) As Response
        Return New Response With {.Status = status, .Body = value.ToString(Formatting.None)}
    End Function
End Class
