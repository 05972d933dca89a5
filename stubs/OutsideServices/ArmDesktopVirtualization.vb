' Stands in for Azure Resource Manager, https://management.azure.com, for the paths of the virtual
' desktops (Helpers/WVDv2*.vb): Microsoft.DesktopVirtualization (workspaces, host pools with their
' registration tokens, application groups, session hosts, user sessions, ...), the provider's
' registration, role assignments under them, microsoft.insights diagnostic settings and Microsoft.OperationalInsights (Log
' Analytics workspaces and their query API: a query answers the rows that a test posted to
' {workspace}/api/rows, {"TimeGenerated", "UserName", "State", "SessionHostName"}, whose
' TimeGenerated lies between the query's two datetime(...) bounds, latest first). A plain store: what is PUT is kept in memory by its
' resource path, PATCH merges into it, GET returns it (or lists a collection), DELETE removes it with
' what lies under it. Other paths of the host are left to the other handlers (Chained). Calls need a
' bearer token from the login.microsoftonline.com stand-in, except when tests call it directly at
' http://127.0.0.1:8888/management.azure.com/... (e.g. to PUT a session host or a user session).
' A deleted session host's agent can register again: POST .../management.azure.com/_agents/register
' {"token", "computerName"} (the QuadaRix stand-in sends it when told to apply a new registration
' token) puts the host of that computer back, with no user assigned, under the host pool whose
' registration token it is.
Imports Newtonsoft.Json.Linq

Public Class ArmDesktopVirtualization
    Inherits Handler

    Private Shared ReadOnly Spaces As String() = {"microsoft.desktopvirtualization", "microsoft.operationalinsights", "microsoft.insights"}
    Private ReadOnly Store As New Concurrent.ConcurrentDictionary(Of String, JObject)
    Private ReadOnly Registered As New Concurrent.ConcurrentDictionary(Of String, Boolean)
    Private ReadOnly Retired As New Concurrent.ConcurrentDictionary(Of String, JObject) ' deleted session hosts, by computer name
    Private ReadOnly Logs As New Concurrent.ConcurrentDictionary(Of String, Concurrent.ConcurrentQueue(Of JObject))
    Private Shared ReadOnly LogColumns As String() = {"TimeGenerated", "UserName", "State", "SessionHostName"}

    Public Overrides Function Handle(request As Request) As Response
        Dim path = request.Path.TrimEnd("/"c)
        Dim direct = path.StartsWith("/management.azure.com/")
        If direct Then path = path.Substring("/management.azure.com".Length)
        Dim key = path.ToLowerInvariant()
        If direct AndAlso key = "/_agents/register" AndAlso request.Method = "POST" Then Return Reregister(JObject.Parse(request.Body))
        Dim at = key.LastIndexOf("/providers/")
        If at < 0 Then Return Nothing
        Dim rest = path.Substring(at + 11).Split("/"c)
        If Not Spaces.Contains(rest(0).ToLowerInvariant()) AndAlso Not (rest(0).ToLowerInvariant() = "microsoft.authorization" AndAlso key.Contains("/microsoft.desktopvirtualization/")) Then Return Nothing
        Dim auth = request.Header("Authorization")
        If Not direct AndAlso (Not auth.StartsWith("Bearer ") OrElse Not LoginMicrosoftOnline.Tokens.ContainsKey(auth.Substring(7))) Then
            Return ArmError(401, "InvalidAuthenticationToken", "The access token is invalid.")
        End If
        If rest.Length = 1 OrElse (rest.Length = 2 AndAlso rest(1) = "register") Then ' /subscriptions/{id}/providers/{ns}[/register]
            If rest.Length = 2 AndAlso request.Method = "POST" Then Registered(key.Substring(0, key.Length - 9)) = True
            Return Response.Json(200, New JObject From {{"id", path.Replace("/register", "")}, {"namespace", rest(0)},
                {"registrationState", If(Registered.ContainsKey(key.Replace("/register", "")), "Registered", "NotRegistered")}, {"registrationPolicy", "RegistrationRequired"}})
        End If
        If rest.Length >= 3 AndAlso rest(rest.Length - 2) = "api" Then ' Log Analytics query API through Resource Manager, and a test's rows
            Dim workspace = Logs.GetOrAdd(key.Substring(0, key.LastIndexOf("/api/")), Function(k) New Concurrent.ConcurrentQueue(Of JObject))
            If direct AndAlso rest.Last() = "rows" AndAlso request.Method = "POST" Then
                workspace.Enqueue(JObject.Parse(request.Body))
                Return Response.Json(201, New JObject())
            End If
            If rest.Last() <> "query" Then Return Nothing
            Dim bounds = Text.RegularExpressions.Regex.Matches(CStr(JObject.Parse(request.Body)("query")), "datetime\(([^)]*)\)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) Date.Parse(m.Groups(1).Value)).ToList()
            Dim rows = workspace.Where(Function(r) CDate(r("TimeGenerated")) >= bounds(0) AndAlso CDate(r("TimeGenerated")) <= bounds(1)).OrderByDescending(Function(r) CDate(r("TimeGenerated")))
            Return Response.Json(200, New JObject From {{"tables", New JArray(New JObject From {{"name", "PrimaryResult"},
                {"columns", New JArray(LogColumns.Select(Function(c) New JObject From {{"name", c}, {"type", If(c = "TimeGenerated", "datetime", "string")}}))},
                {"rows", New JArray(rows.Select(Function(r) New JArray(LogColumns.Select(Function(c) r(c)))))}})}})
        End If
        Dim isItem = rest.Length Mod 2 = 1
        Dim existing As JObject = Nothing
        Store.TryGetValue(key, existing)
        Select Case request.Method
            Case "GET"
                If isItem Then Return If(existing Is Nothing, ArmError(404, "ResourceNotFound", $"The Resource '{path}' was not found."), Response.Json(200, existing))
                Dim children = Store.Where(Function(e) e.Key.StartsWith(key & "/") AndAlso e.Key.Substring(key.Length + 1).IndexOf("/"c) < 0).OrderBy(Function(e) e.Key).Select(Function(e) e.Value)
                If key.EndsWith("/usersessions") AndAlso rest.Length = 4 Then ' a host pool's user sessions are those of its session hosts
                    Dim pool = key.Substring(0, key.Length - 13) & "/sessionhosts/"
                    children = Store.Where(Function(e) e.Key.StartsWith(pool) AndAlso e.Key.Substring(pool.Length).Split("/"c).Length = 3 AndAlso e.Key.Substring(pool.Length).Split("/"c)(1) = "usersessions").OrderBy(Function(e) e.Key).Select(Function(e) e.Value)
                End If
                Return Response.Json(200, New JObject From {{"value", New JArray(children)}, {"nextLink", Nothing}})
            Case "PUT", "PATCH"
                If Not isItem Then Return Nothing
                If request.Method = "PATCH" AndAlso existing Is Nothing Then Return ArmError(404, "ResourceNotFound", $"The Resource '{path}' was not found.")
                Dim body = If(String.IsNullOrWhiteSpace(request.Body), New JObject(), JObject.Parse(request.Body))
                Dim item = If(request.Method = "PATCH", existing, New JObject())
                item.Merge(body, New JsonMergeSettings With {.MergeArrayHandling = MergeArrayHandling.Replace})
                item("id") = path
                item("name") = If(rest.Length > 3 AndAlso rest(0).ToLowerInvariant() = "microsoft.desktopvirtualization", String.Join("/", rest.Skip(2).Where(Function(s, i) i Mod 2 = 0)), rest.Last())
                item("type") = String.Join("/", {rest(0)}.Concat(rest.Skip(1).Where(Function(s, i) i Mod 2 = 0)))
                Dim registration = TryCast(item.SelectToken("properties.registrationInfo"), JObject)
                If registration IsNot Nothing AndAlso CStr(registration("registrationTokenOperation")) = "Update" Then
                    registration("token") = "eyJhbGciOiJSUzI1NiJ9." & Convert.ToBase64String(Guid.NewGuid().ToByteArray()).TrimEnd("="c)
                    If registration("expirationTime") Is Nothing OrElse registration("expirationTime").Type = JTokenType.Null Then registration("expirationTime") = DateTime.UtcNow.AddDays(1)
                    registration("registrationTokenOperation") = "None"
                ElseIf registration IsNot Nothing AndAlso CStr(registration("registrationTokenOperation")) = "Delete" Then
                    item("properties")("registrationInfo") = New JObject From {{"registrationTokenOperation", "None"}}
                End If
                Store(key) = item
                If CStr(item.SelectToken("properties.applicationGroupType")) = "Desktop" AndAlso Not Store.ContainsKey(key & "/desktops/sessiondesktop") Then
                    Store(key & "/desktops/sessiondesktop") = New JObject From {{"id", path & "/desktops/SessionDesktop"}, {"name", CStr(item("name")) & "/SessionDesktop"},
                        {"type", "Microsoft.DesktopVirtualization/applicationgroups/desktops"}, {"properties", New JObject From {{"friendlyName", "SessionDesktop"}, {"description", ""}}}}
                End If
                Return Response.Json(If(existing Is Nothing, 201, 200), item)
            Case "DELETE"
                If existing IsNot Nothing AndAlso rest.Length = 5 AndAlso rest(3).ToLowerInvariant() = "sessionhosts" Then Retired(rest(4).Split("."c)(0).ToLowerInvariant()) = existing
                For Each k In Store.Keys.Where(Function(s) s = key OrElse s.StartsWith(key & "/")).ToList()
                    Store.TryRemove(k, Nothing)
                Next
                Return New Response With {.Status = If(existing Is Nothing, 204, 200), .Body = ""}
        End Select
        Return Nothing
    End Function

    ''' <summary>A retired session host's agent registering with a host pool's token.</summary>
    Private Function Reregister(agent As JObject) As Response
        Dim pool = Store.FirstOrDefault(Function(e) CStr(e.Value.SelectToken("properties.registrationInfo.token")) = CStr(agent("token")))
        Dim host As JObject = Nothing
        If pool.Value Is Nothing OrElse Not Retired.TryRemove(CStr(agent("computerName")).ToLowerInvariant(), host) Then Return ArmError(404, "ResourceNotFound", "No host pool has this token, or no such session host.")
        Dim fullName = CStr(host("name")).Split("/"c).Last()
        host("id") = CStr(pool.Value("id")) & "/sessionHosts/" & fullName
        host("name") = CStr(pool.Value("name")) & "/" & fullName
        TryCast(host("properties"), JObject)?.Remove("assignedUser")
        Store(pool.Key & "/sessionhosts/" & fullName.ToLowerInvariant()) = host
        Return Response.Json(200, host)
    End Function

    Private Shared Function ArmError(status As Integer, code As String, message As String) As Response
        Return Response.Json(status, New JObject From {{"error", New JObject From {{"code", code}, {"message", message}}}})
    End Function
End Class

''' <summary>Several handlers for one host: the first that knows the path answers.</summary>
Public Class Chained
    Inherits Handler

    Private ReadOnly Parts As Handler()

    Public Sub New(ParamArray parts As Handler())
        Me.Parts = parts
    End Sub

    Public Overrides Function Handle(request As Request) As Response
        For Each part In Parts
            Dim reply = part.Handle(request)
            If reply IsNot Nothing Then Return reply
        Next
        Return Nothing
    End Function

    ''' <summary>Registers a handler for a host, after any that the host has already.</summary>
    Public Shared Sub Add(handlers As Dictionary(Of String, Handler), host As String, handler As Handler)
        Dim existing As Handler = Nothing
        handlers(host) = If(handlers.TryGetValue(host, existing), New Chained(existing, handler), handler)
    End Sub
End Class
