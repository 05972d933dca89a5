' Stands in for the classic Windows Virtual Desktop broker, https://rdbroker.wvd.microsoft.com/
' RdsManagement/V1 (Helpers/WVD*.vb): tenant groups, tenants, host pools, session hosts and their
' sessions, app groups with assigned users, remote apps, start-menu apps and the desktop,
' registration infos and diagnostic activities (each with its own activityId, the last part of its
' path, and a startTime, by default when it was posted; a tenant's list holds those that started
' between StartDate and EndDate). A plain store: what is POSTed or PUT is kept in
' memory by its path (with its name field filled in, nulls left out), PATCH merges into it, GET returns it or lists
' a collection as a JSON array (PageSize and InitialSkip, the rest named by a "next" header),
' DELETE removes it with what lies under it. A new host pool gets its "Desktop Application Group".
' Calls need a bearer token from the login.microsoftonline.com stand-in, except a test's direct
' ones at http://127.0.0.1:8888/rdbroker.wvd.microsoft.com/RdsManagement/V1/...
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class RdBroker
    Inherits Handler

    Private Const Root As String = "/RdsManagement/V1/"
    Private Shared ReadOnly NameFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"TenantGroups", "tenantGroupName"}, {"Tenants", "tenantName"}, {"HostPools", "hostPoolName"}, {"SessionHosts", "sessionHostName"},
        {"Sessions", "sessionId"}, {"AppGroups", "appGroupName"}, {"AssignedUsers", "userPrincipalName"}, {"RemoteApps", "remoteAppName"},
        {"StartMenuApps", "appAlias"}}
    Private Shared ReadOnly Singletons As String() = {"desktop", "registrationinfos"}
    Private ReadOnly Store As New Concurrent.ConcurrentDictionary(Of String, JObject)

    Public Overrides Function Handle(request As Request) As Response
        Dim path = Uri.UnescapeDataString(request.Path).TrimEnd("/"c)
        Dim direct = path.StartsWith("/rdbroker.wvd.microsoft.com/")
        If direct Then path = path.Substring("/rdbroker.wvd.microsoft.com".Length)
        If Not path.StartsWith(Root) Then Return Nothing
        Dim auth = request.Header("Authorization")
        If Not direct AndAlso (Not auth.StartsWith("Bearer ") OrElse Not LoginMicrosoftOnline.Tokens.ContainsKey(auth.Substring(7))) Then
            Return Response.Json(401, New JObject From {{"error", "Unauthorized"}, {"message", "User is not authorized to query the management service."}})
        End If
        Dim parts = path.Substring(Root.Length).Split("/"c)
        Dim key = String.Join("/", parts).ToLowerInvariant()
        Dim method = request.Method.ToUpperInvariant()
        Dim last = parts.Last().ToLowerInvariant()
        If method = "POST" AndAlso parts.Length > 2 AndAlso parts(parts.Length - 2).ToLowerInvariant() = "actions" Then ' e.g. Sessions/{id}/actions/logoff-user
            Dim target = String.Join("/", parts.Take(parts.Length - 2)).ToLowerInvariant()
            If Not Store.ContainsKey(target) Then Return NotFound(path)
            If last = "logoff-user" Then Store.TryRemove(target, Nothing)
            Return Response.Json(200, New JObject())
        End If
        Dim isItem = parts.Length Mod 2 = 0 OrElse Singletons.Contains(last)
        Dim existing As JObject = Nothing
        Store.TryGetValue(key, existing)
        Select Case method
            Case "GET"
                If isItem Then Return If(existing Is Nothing, NotFound(path), Response.Json(200, existing))
                Dim items = Store.Where(Function(e) e.Key.StartsWith(key & "/") AndAlso e.Key.Substring(key.Length + 1).IndexOf("/"c) < 0)
                If last = "sessions" AndAlso parts.Length Mod 2 = 1 AndAlso parts(parts.Length - 3).ToLowerInvariant() = "hostpools" Then ' a host pool's sessions are those of its session hosts
                    Dim hosts = key.Substring(0, key.Length - 8) & "sessionhosts/"
                    items = Store.Where(Function(e) e.Key.StartsWith(hosts) AndAlso Regex.IsMatch(e.Key.Substring(hosts.Length), "^[^/]+/sessions/[^/]+$"))
                End If
                If parts(0).Equals("DiagnosticActivities", StringComparison.OrdinalIgnoreCase) Then
                    Dim from = Date.Parse(request.QueryValue("StartDate")), upTo = Date.Parse(request.QueryValue("EndDate"))
                    items = items.Where(Function(e) CDate(e.Value("startTime")) >= from AndAlso CDate(e.Value("startTime")) <= upTo)
                End If
                Dim all = items.OrderBy(Function(e) e.Key).Select(Function(e) e.Value).ToList()
                Dim skip = QueryNumber(request.Query, "InitialSkip", 0)
                Dim size = QueryNumber(request.Query, "PageSize", all.Count)
                Dim reply = Response.Json(200, New JArray(all.Skip(skip).Take(size)))
                If skip + size < all.Count Then reply.Headers("next") = $"{Uri.EscapeUriString(Root & String.Join("/", parts))}?PageSize={size}&InitialSkip={skip + size}"
                Return reply
            Case "POST", "PUT", "PATCH"
                If Not isItem Then Return Nothing
                If method = "PATCH" AndAlso existing Is Nothing Then Return NotFound(path)
                Dim item = If(method = "PATCH", existing, New JObject())
                For Each field In If(String.IsNullOrWhiteSpace(request.Body), New JObject(), JObject.Parse(request.Body)).Properties().Where(Function(f) f.Value.Type <> JTokenType.Null)
                    item(Char.ToLowerInvariant(field.Name(0)) & field.Name.Substring(1)) = field.Value
                Next
                For i = 0 To parts.Length - 2 Step 2 ' the names of the item and the items it lies under
                    Dim field As String = Nothing
                    If NameFields.TryGetValue(parts(i), field) Then item(field) = If(field = "sessionId", CType(Integer.Parse(parts(i + 1)), JToken), parts(i + 1))
                Next
                If parts(0).Equals("DiagnosticActivities", StringComparison.OrdinalIgnoreCase) Then
                    item("activityId") = parts.Last()
                    If item("startTime") Is Nothing Then item("startTime") = DateTime.UtcNow
                End If
                If last = "registrationinfos" AndAlso method <> "PATCH" Then
                    item("token") = "eyJhbGciOiJSUzI1NiJ9." & Convert.ToBase64String(Guid.NewGuid().ToByteArray()).TrimEnd("="c)
                    If item("expirationTime") Is Nothing Then item("expirationTime") = DateTime.UtcNow.AddDays(1)
                End If
                Store(key) = item
                If parts.Length >= 2 AndAlso parts(parts.Length - 2).ToLowerInvariant() = "hostpools" AndAlso existing Is Nothing Then
                    Dim group = key & "/appgroups/desktop application group"
                    Store(group) = New JObject From {{"tenantGroupName", parts(1)}, {"tenantName", parts(3)}, {"hostPoolName", parts(5)}, {"appGroupName", "Desktop Application Group"},
                        {"friendlyName", "Desktop Application Group"}, {"resourceType", 1}}
                    Store(group & "/desktop") = New JObject From {{"friendlyName", "Session Desktop"}, {"description", ""}}
                End If
                Return Response.Json(If(existing Is Nothing, 201, 200), item)
            Case "DELETE"
                If existing Is Nothing AndAlso last <> "registrationinfos" Then Return NotFound(path)
                For Each k In Store.Keys.Where(Function(s) s = key OrElse s.StartsWith(key & "/")).ToList()
                    Store.TryRemove(k, Nothing)
                Next
                Return New Response With {.Status = 200, .Body = ""}
        End Select
        Return Nothing
    End Function

    Private Shared Function QueryNumber(query As String, name As String, otherwise As Integer) As Integer
        Dim found = Regex.Match(query, $"[?&]{name}=(\d+)", RegexOptions.IgnoreCase)
        Return If(found.Success, Integer.Parse(found.Groups(1).Value), otherwise)
    End Function

    Private Shared Function NotFound(path As String) As Response
        Return Response.Json(404, New JObject From {{"error", "NotFound"}, {"message", $"The object {path} was not found."}})
    End Function
End Class
