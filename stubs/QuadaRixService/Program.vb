' A plain stand-in for the QuadaRix management SOAP service (which commands data centres' servers).
' It listens with TLS on 127.0.0.1:<port>, reads SOAP 1.1 POSTs, picks the operation from the
' SOAPAction header and answers every operation of the QuadaRixSoap contract in RalmeVan.dll with a
' reply built by reflection over the contract's own message types: booleans named *Success* or
' *Result true (so CommandSuccessful is true), the strings the request sent echoed back where the
' reply has a member of the same name (other strings: the member's name and 1, or 08:00 for a *Time;
' none for SetProfileSharePath and ApplyNewRegistrationToken, whose text is an error message),
' lists with one item (for GetSecurityGroups, the members CreateSecurityGroup was given for that
' company code and group, kept in memory; none for a group it was never given), the live-scaling
' settings last configured for a company or pool (kept in memory), a token for
' CWAuthenticateUser, and for GetCompanyCode a new code that it registers in the CompanyCode table
' under the data centre whose QuadaRixWebServiceAddress the call came to (each seeded data centre
' has its own path here, https://127.0.0.1:8443/{dc}/QuadaRix.asmx).
' It is not a WCF ServiceHost: Mono cannot host a contract whose Async twins share an Action.
' Like a data centre's agent it stamps HeartBeatTimeUTC of the data centres whose
' QuadaRixWebServiceAddress points at it, every minute.
' Usage: QuadaRixService.exe <pfx> <pfx password> [port]
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Text
Imports System.Xml
Imports MySql.Data.MySqlClient

Module Program

    Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    ReadOnly Operations As New Dictionary(Of String, MethodInfo)
    ReadOnly GroupMembers As New Concurrent.ConcurrentDictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    ReadOnly LiveScaling As New Concurrent.ConcurrentDictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Dim Address As String
    Dim HeartBeat As Threading.Timer
    <ThreadStatic> Dim RequestPath As String

    Sub Main(args As String())
        Dim cert As New X509Certificate2(args(0), args(1))
        Dim port = If(args.Length > 2, Integer.Parse(args(2)), 8443)
        Address = "https://127.0.0.1:" & port & "/"
        For Each m In GetType(RalmeVan.QuadaRix.QuadaRixSoap).GetMethods()
            If Not m.Name.EndsWith("Async") Then Operations(m.GetCustomAttribute(Of OperationContractAttribute)().Action) = m
        Next
        HeartBeat = New Threading.Timer(AddressOf StampHeartBeat, Nothing, 0, 60000)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("QuadaRix stand-in: " & Operations.Count & " operations on " & Address)
        Do
            Dim client = listener.AcceptTcpClient()
            Task.Run(Sub() Serve(client, cert))
        Loop
    End Sub

    Sub StampHeartBeat(state As Object)
        Try
            Using cn As New MySqlConnection("server=127.0.0.1;port=3306;database=ralmevan;uid=ralmevan;pwd=ralmevan"),
                  cmd As New MySqlCommand("UPDATE dradario_DataCenters SET HeartBeatTimeUTC = UTC_TIMESTAMP() WHERE QuadaRixWebServiceAddress LIKE @address", cn)
                cmd.Parameters.AddWithValue("@address", Address & "%")
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Console.WriteLine("heartbeat: " & ex.Message)
        End Try
    End Sub

    ' One TLS connection, HTTP/1.1 requests kept alive until the client closes it.
    Sub Serve(client As TcpClient, cert As X509Certificate2)
        Try
            Using tcp = client, ssl As New SslStream(client.GetStream())
                ssl.AuthenticateAsServer(cert, False, System.Security.Authentication.SslProtocols.Tls12, False)
                Do
                    Dim head = ReadHead(ssl)
                    If head Is Nothing Then Exit Do
                    Dim lines = head.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each l In lines.Skip(1)
                        headers(l.Substring(0, l.IndexOf(":"c))) = l.Substring(l.IndexOf(":"c) + 1).Trim()
                    Next
                    If headers.ContainsKey("Expect") Then Send(ssl, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                    Dim body(If(headers.ContainsKey("Content-Length"), Integer.Parse(headers("Content-Length")), 0) - 1) As Byte
                    Dim read = 0
                    While read < body.Length
                        Dim n = ssl.Read(body, read, body.Length - read)
                        If n = 0 Then Exit Do
                        read += n
                    End While
                    Dim status = "200 OK", reply As Byte()
                    RequestPath = lines(0).Split(" "c)(1)
                    Try
                        reply = Answer(If(headers.ContainsKey("SOAPAction"), headers("SOAPAction"), "").Trim(""""c), body)
                    Catch ex As Exception
                        Console.WriteLine(lines(0) & ": " & ex.ToString())
                        status = "500 Internal Server Error"
                        reply = Fault(ex.Message)
                    End Try
                    Send(ssl, "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                         "Content-Length: " & reply.Length & vbCrLf & vbCrLf)
                    ssl.Write(reply)
                    ssl.Flush()
                Loop
            End Using
        Catch ex As Exception
            Console.WriteLine("connection: " & ex.Message)
        End Try
    End Sub

    Function ReadHead(s As Stream) As String
        Dim sb As New StringBuilder
        Do
            Dim b = s.ReadByte()
            If b < 0 Then Return Nothing
            sb.Append(ChrW(b))
        Loop Until sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf
        Return sb.ToString()
    End Function

    Sub Send(s As Stream, text As String)
        Dim bytes = Encoding.ASCII.GetBytes(text)
        s.Write(bytes, 0, bytes.Length)
    End Sub

    Function Fault(message As String) As Byte()
        Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><s:Envelope xmlns:s=""" & SoapNs & """><s:Body><s:Fault>" &
            "<faultcode>s:Client</faultcode><faultstring>" & System.Security.SecurityElement.Escape(message) & "</faultstring></s:Fault></s:Body></s:Envelope>")
    End Function

    ' The message-contract body parts of a request or reply type, in order.
    Function BodyParts(t As Type) As IEnumerable(Of FieldInfo)
        Return t.GetFields().Where(Function(f) f.GetCustomAttribute(Of MessageBodyMemberAttribute)() IsNot Nothing).
            OrderBy(Function(f) f.GetCustomAttribute(Of MessageBodyMemberAttribute)().Order)
    End Function

    Function Answer(action As String, body As Byte()) As Byte()
        If Not Operations.ContainsKey(action) Then Throw New InvalidOperationException("Unknown SOAPAction '" & action & "'.")
        Dim op = Operations(action)
        Dim sent As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using reader = XmlReader.Create(New MemoryStream(body))
            reader.ReadToFollowing("Body", SoapNs)
            reader.Read()
            For Each part In BodyParts(op.GetParameters()(0).ParameterType)
                Dim a = part.GetCustomAttribute(Of MessageBodyMemberAttribute)()
                reader.MoveToContent()
                If reader.IsStartElement(a.Name, a.Namespace) Then
                    Dim value = New DataContractSerializer(part.FieldType, a.Name, a.Namespace).ReadObject(reader)
                    Collect(value, sent, 0)
                    If op.Name.StartsWith("Configure") AndAlso op.Name.EndsWith("LiveScaling") Then
                        LiveScaling(sent("CompanyCode") & "/" & If(sent.ContainsKey("ResourcePoolName"), sent("ResourcePoolName"), "")) = value
                    End If
                End If
            Next
        End Using
        Console.WriteLine(op.Name & " " & String.Join(", ", sent.Select(Function(kv) kv.Key & "=" & kv.Value)))
        If op.Name = "ApplyNewRegistrationToken" Then Reregister(sent)
        If op.Name = "CreateSecurityGroup" Then GroupMembers(sent("ClientCompanyCode") & "/" & sent("SecurityGroup")) = If(sent.ContainsKey("Members"), sent("Members").Split({","c}, StringSplitOptions.RemoveEmptyEntries), {})

        Dim mc = op.ReturnType.GetCustomAttribute(Of MessageContractAttribute)()
        Dim ms As New MemoryStream
        Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            w.WriteStartElement("s", "Envelope", SoapNs)
            w.WriteStartElement("s", "Body", SoapNs)
            If mc.IsWrapped Then w.WriteStartElement(mc.WrapperName, mc.WrapperNamespace)
            For Each part In BodyParts(op.ReturnType)
                Dim a = part.GetCustomAttribute(Of MessageBodyMemberAttribute)()
                Dim serializer As New DataContractSerializer(part.FieldType, a.Name, a.Namespace)
                serializer.WriteObject(w, Make(part.FieldType, part.Name, sent, 0))
            Next
            w.WriteEndDocument()
        End Using
        Return ms.ToArray()
    End Function

    ' The data members of a data contract, or the public settable members of another type.
    Function Members(t As Type) As IEnumerable(Of MemberInfo)
        Dim all = t.GetMembers(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(m) TypeOf m Is FieldInfo OrElse (TypeOf m Is PropertyInfo AndAlso CType(m, PropertyInfo).CanWrite AndAlso CType(m, PropertyInfo).GetIndexParameters().Length = 0))
        If t.GetCustomAttribute(Of DataContractAttribute)() IsNot Nothing Then Return all.Where(Function(m) m.GetCustomAttribute(Of DataMemberAttribute)() IsNot Nothing)
        Return all.Where(Function(m) If(TypeOf m Is FieldInfo, CType(m, FieldInfo).IsPublic, CType(m, PropertyInfo).GetSetMethod() IsNot Nothing))
    End Function

    Function MemberType(m As MemberInfo) As Type
        Return If(TypeOf m Is FieldInfo, CType(m, FieldInfo).FieldType, CType(m, PropertyInfo).PropertyType)
    End Function

    ' The strings the request sent, by member name (nested objects too).
    Sub Collect(value As Object, sent As Dictionary(Of String, String), depth As Integer)
        If value Is Nothing OrElse depth > 3 Then Return
        For Each m In Members(value.GetType())
            Dim v = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(value), CType(m, PropertyInfo).GetValue(value))
            If TypeOf v Is String Then
                If Not String.IsNullOrWhiteSpace(v) Then sent(m.Name) = v
            ElseIf TypeOf v Is IEnumerable(Of String) Then
                sent(m.Name) = String.Join(",", CType(v, IEnumerable(Of String)))
            ElseIf v IsNot Nothing AndAlso Not v.GetType().IsPrimitive AndAlso Not TypeOf v Is IEnumerable Then
                Collect(v, sent, depth + 1)
            End If
        Next
    End Sub

    ' A new company code, registered in the CompanyCode table under the data centre that the call
    ' came to, as the management service does before it hands the code out.
    Function NewCompanyCode() As String
        Dim code = "q" & Guid.NewGuid().ToString("N").Substring(0, 7)
        Using cn As New MySqlConnection("server=127.0.0.1;port=3306;database=ralmevan;uid=ralmevan;pwd=ralmevan"),
              cmd As New MySqlCommand("INSERT INTO CompanyCode (CompanyCode, Active, CreatedDate, DataCenter) VALUES (@code, 0, UTC_TIMESTAMP(), " &
                                      "(SELECT DataCenterCode FROM dradario_DataCenters WHERE QuadaRixWebServiceAddress = @address LIMIT 1))", cn)
            cmd.Parameters.AddWithValue("@code", code)
            cmd.Parameters.AddWithValue("@address", Address.TrimEnd("/"c) & RequestPath)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        Return code
    End Function

    ' The servers' virtual-desktop agents register again with the new token, at the Resource Manager
    ' stand-in (stubs/OutsideServices); a server it does not know is left as it is.
    Sub Reregister(sent As Dictionary(Of String, String))
        For Each server In If(sent.ContainsKey("serverNames"), sent("serverNames").Split(","c), {})
            Try
                Using client As New WebClient()
                    client.Headers(HttpRequestHeader.ContentType) = "application/json"
                    client.UploadString("http://127.0.0.1:8888/management.azure.com/_agents/register",
                                        "{""token"":""" & sent("registrationToken") & """,""computerName"":""" & server & """}")
                End Using
            Catch ex As WebException
                Console.WriteLine("re-register " & server & ": " & ex.Message)
            End Try
        Next
    End Sub

    ' A plausible value of type t for a member named name.
    Function Make(t As Type, name As String, sent As Dictionary(Of String, String), depth As Integer) As Object
        If Nullable.GetUnderlyingType(t) IsNot Nothing Then t = Nullable.GetUnderlyingType(t)
        If t Is GetType(String) Then
            If name.EndsWith("AuthenticateUserResult") Then Return Guid.NewGuid().ToString("N")
            If name = "GetCompanyCodeResult" Then Return NewCompanyCode()
            If name = "SetProfileSharePathResult" OrElse name = "ApplyNewRegistrationTokenResult" Then Return "" ' their callers read any text as the error
            If sent.ContainsKey(name) Then Return sent(name)
            If name.ToLower().Contains("error") Then Return Nothing
            If name.EndsWith("Time") Then Return "08:00"
            Return name & "1"
        End If
        If t Is GetType(Boolean) Then Return name.Contains("Success") OrElse name.EndsWith("Result")
        If t Is GetType(Date) Then Return Date.UtcNow
        If t Is GetType(Guid) Then Return Guid.NewGuid()
        If t Is GetType(TimeSpan) Then Return TimeSpan.FromHours(8)
        If t.IsEnum Then Return [Enum].GetValues(t).GetValue(0)
        If t.IsPrimitive OrElse t Is GetType(Decimal) Then Return Convert.ChangeType(1, t)
        If t Is GetType(Object) OrElse t.IsInterface OrElse t.IsAbstract OrElse depth > 4 Then Return Nothing
        If t.IsArray Then
            Dim list = Array.CreateInstance(t.GetElementType(), 1)
            list.SetValue(Make(t.GetElementType(), name, sent, depth + 1), 0)
            Return list
        End If
        Dim value = Activator.CreateInstance(t)
        If name = "GetSecurityGroupsResult" Then
            Dim given As String() = Nothing
            For Each m In If(GroupMembers.TryGetValue(sent("CompanyCode") & "/" & sent("GroupName"), given), given, {})
                CType(value, IList).Add(m)
            Next
            Return value
        End If
        If TypeOf value Is IList AndAlso (t.IsGenericType OrElse t.BaseType.IsGenericType) Then ' List(Of T) or a class deriving from it (ArrayOfString)
            CType(value, IList).Add(Make(If(t.IsGenericType, t, t.BaseType).GetGenericArguments()(0), name, sent, depth + 1))
            Return value
        End If
        For Each m In Members(t)
            Dim v = Make(MemberType(m), m.Name, sent, depth + 1)
            If TypeOf m Is FieldInfo Then CType(m, FieldInfo).SetValue(value, v) Else CType(m, PropertyInfo).SetValue(value, v)
        Next
        Dim company As String = Nothing
        If sent.TryGetValue("CompanyCode", company) OrElse sent.TryGetValue("CompanyCodeOrAppServiceCode", company) Then
            If name = "GetLiveScalingResult" Then Recall(company & "/", value)
            Dim pool = t.GetProperty("ResourcePoolName"), settings = t.GetProperty("LiveScalingSettings")
            If pool IsNot Nothing AndAlso settings IsNot Nothing Then Recall(company & "/" & pool.GetValue(value), settings.GetValue(value))
        End If
        Return value
    End Function

    ' Live-scaling settings (of a company, or of a pool under key company/pool) take the values
    ' last configured for them, where there are any.
    Sub Recall(key As String, target As Object)
        Dim stored As Object = Nothing
        If target Is Nothing OrElse Not LiveScaling.TryGetValue(key, stored) Then Return
        For Each m In Members(target.GetType()).OfType(Of PropertyInfo)()
            Dim f = stored.GetType().GetField(m.Name)
            If f IsNot Nothing Then m.SetValue(target, f.GetValue(stored))
        Next
    End Sub

End Module
