' Stands in for the Azure AD Graph directory that the virtual desktops read, https://graph.windows.net
' /{tenant}/... (Helpers/WVDv2 application group members): users and groups are created with POST
' {tenant}/users or {tenant}/groups (as the real API does) and kept in memory per tenant; GET
' {tenant}/users|groups?$filter=userPrincipalName|displayName eq '...' finds them, and POST
' {tenant}/getObjectsByObjectIds returns them by object id. Other paths of the host are left to the
' other handlers (Chained). For https://graph.microsoft.com it answers the token's directory users and
' its Global Administrator role (GET v1.0/users, v1.0/directoryRoles[/{id}/members]). Calls need a bearer token from the login.microsoftonline.com stand-in,
' except a test's direct ones at http://127.0.0.1:8888/graph.windows.net/{tenant}/...
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class GraphWvd
    Inherits Handler

    Private ReadOnly Objects As New Concurrent.ConcurrentDictionary(Of String, JObject)

    Public Overrides Function Handle(request As Request) As Response
        If request.Host = "graph.microsoft.com" Then Return MicrosoftGraph(request)
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        Dim direct = parts(0) = "graph.windows.net"
        If direct Then parts = parts.Skip(1).ToArray()
        If parts.Length <> 2 OrElse Not {"users", "groups", "getObjectsByObjectIds"}.Contains(parts(1)) Then Return Nothing
        Dim auth = request.Header("Authorization")
        If Not direct AndAlso Not auth.StartsWith("Bearer ") OrElse Not direct AndAlso Not LoginMicrosoftOnline.Tokens.ContainsKey(auth.Substring(7)) Then
            Return Response.Json(401, New JObject From {{"odata.error", New JObject From {{"code", "Authentication_MissingOrMalformed"}, {"message", New JObject From {{"lang", "en"}, {"value", "Access Token missing or malformed."}}}}}})
        End If
        Dim tenant = parts(0).ToLowerInvariant()
        Dim inTenant = Objects.Values.Where(Function(o) CStr(o("tenant")) = tenant)
        If parts(1) = "getObjectsByObjectIds" AndAlso request.Method = "POST" Then
            Dim ids = JObject.Parse(request.Body)("objectIds").Select(Function(i) CStr(i)).ToList()
            Return Listed(inTenant.Where(Function(o) ids.Contains(CStr(o("objectId")))))
        End If
        Dim type = If(parts(1) = "users", "User", "Group")
        If request.Method = "POST" Then
            Dim item = JObject.Parse(request.Body)
            item("objectId") = Guid.NewGuid().ToString()
            item("objectType") = type
            item("tenant") = tenant
            Objects(CStr(item("objectId"))) = item
            If type = "User" Then GraphMicrosoft.AddUser(tenant, New JObject From {{"id", item("objectId")}, {"userPrincipalName", item("userPrincipalName")},
                {"displayName", item("displayName")}, {"accountEnabled", True}})
            Return Response.Json(201, item)
        End If
        If request.Method <> "GET" Then Return Nothing
        Dim filter = Regex.Match(Uri.UnescapeDataString(request.Query), "\$filter=(\w+) eq '([^']*)'")
        Return Listed(inTenant.Where(Function(o) CStr(o("objectType")) = type AndAlso
            (Not filter.Success OrElse String.Equals(CStr(o(filter.Groups(1).Value)), filter.Groups(2).Value, StringComparison.OrdinalIgnoreCase))))
    End Function

    ''' <summary>Microsoft Graph for the token's directory: GET v1.0/users, v1.0/directoryRoles (also as beta/{tenant}/directoryRoles) (the Global Administrator) and its members (the users created with "directoryRoles": ["Global Administrator"]).</summary>
    Private Function MicrosoftGraph(request As Request) As Response
        Dim tenant As String = Nothing
        Dim auth = request.Header("Authorization")
        If request.Method <> "GET" OrElse Not auth.StartsWith("Bearer ") OrElse Not LoginMicrosoftOnline.Tokens.TryGetValue(auth.Substring(7), tenant) Then Return Nothing
        Dim users = Objects.Values.Where(Function(o) CStr(o("tenant")) = tenant.ToLowerInvariant() AndAlso CStr(o("objectType")) = "User").
            Select(Function(o) New JObject From {{"id", o("objectId")}, {"userPrincipalName", o("userPrincipalName")}, {"displayName", o("displayName")}, {"directoryRoles", o("directoryRoles")}})
        Select Case Regex.Replace(request.Path, "^/beta/[^/]+/directoryRoles", "/v1.0/directoryRoles")
            Case "/v1.0/users"
                Return Response.Json(200, New JObject From {{"value", New JArray(users)}})
            Case "/v1.0/directoryRoles"
                Return Response.Json(200, New JObject From {{"value", New JArray(New JObject From {{"id", GlobalAdministrator}, {"displayName", "Global Administrator"}, {"roleTemplateId", GlobalAdministrator}})}})
            Case $"/v1.0/directoryRoles/{GlobalAdministrator}/members"
                Return Response.Json(200, New JObject From {{"value", New JArray(users.Where(Function(u) u("directoryRoles") IsNot Nothing AndAlso u("directoryRoles").Any(Function(r) CStr(r) = "Global Administrator")))}})
        End Select
        Return Nothing
    End Function

    Private Const GlobalAdministrator As String = "62e90394-69f5-4237-9190-012177145e10"

    Private Shared Function Listed(items As IEnumerable(Of JObject)) As Response
        Return Response.Json(200, New JObject From {{"odata.metadata", "https://graph.windows.net/myorganization/$metadata#directoryObjects"}, {"value", New JArray(items)}})
    End Function
End Class
