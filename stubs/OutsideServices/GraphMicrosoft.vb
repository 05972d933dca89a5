' Stands in for Microsoft Graph, https://graph.microsoft.com/{beta|v1.0}/{tenant}/... (the user and
' group members of Helpers/AzureRM for AADDS data centres). It keeps one directory per tenant in
' memory, started from "graphDirectory" in settings.json: GET users[/{id or upn}], POST users,
' PATCH users/{id or upn}, GET groups (with $filter=displayName eq '...'), GET groups/{id}/members,
' POST groups/{id}/members/$ref. The bearer token must be one that the login.microsoftonline.com
' stand-in gave out for that tenant; errors have Graph's form (error.code, error.message).
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class GraphMicrosoft
    Inherits Handler

    Private Shared ReadOnly Directories As New Dictionary(Of String, JObject)(StringComparer.OrdinalIgnoreCase)

    Public Overrides Function Handle(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If parts.Length < 3 OrElse (parts(0) <> "beta" AndAlso parts(0) <> "v1.0") Then Return Nothing
        Dim tenant As String = Nothing
        Dim bearer = request.Header("Authorization").Replace("Bearer ", "")
        If Not LoginMicrosoftOnline.Tokens.TryGetValue(bearer, tenant) OrElse Not tenant.Equals(parts(1), StringComparison.OrdinalIgnoreCase) Then
            Return GraphError(401, "InvalidAuthenticationToken", "Access token validation failure. Invalid audience.")
        End If
        SyncLock Directories
            Dim dir = Directory(tenant)
            Dim users = CType(dir("users"), JArray), groups = CType(dir("groups"), JArray)
            Dim find = Function(list As JArray, k As String) list.FirstOrDefault(Function(o) CStr(o("id")) = k OrElse
                k.Equals(CStr(o("userPrincipalName")), StringComparison.OrdinalIgnoreCase))
            Dim key = If(parts.Length > 3, Uri.UnescapeDataString(parts(3)), Nothing)
            Dim body = If(String.IsNullOrEmpty(request.Body), New JObject(), JObject.Parse(request.Body))
            Select Case $"{request.Method} {parts(2)}/{parts.Length}"
                Case "GET users/3"
                    ' Every user comes back in one page, and any $filter, $select or $top is
                    ' ignored, whereas Microsoft Graph applies those and pages long lists with
                    ' @odata.nextLink.
                    Return Response.Json(200, New JObject From {{"value", users}})
                Case "GET users/4"
                    Dim user = find(users, key)
                    Return If(user Is Nothing, GraphError(404, "Request_ResourceNotFound", $"Resource '{key}' does not exist or one of its queried reference-property objects are not present."), Response.Json(200, user))
                Case "POST users/3"
                    ' Only a duplicate userPrincipalName is refused here; Microsoft Graph also
                    ' answers 400 when displayName, mailNickname, passwordProfile or
                    ' accountEnabled is missing, and it keeps the other properties sent, which
                    ' this stub drops.
                    If find(users, CStr(body("userPrincipalName"))) IsNot Nothing Then Return GraphError(400, "Request_BadRequest", "Another object with the same value for property userPrincipalName already exists.")
                    Dim user As New JObject From {{"id", Guid.NewGuid().ToString()}, {"displayName", body("displayName")}, {"givenName", Nothing}, {"surname", Nothing},
                        {"userPrincipalName", body("userPrincipalName")}, {"accountEnabled", CStr(body("accountEnabled")).ToLower() = "true"}}
                    users.Add(user)
                    Return Response.Json(201, user)
                Case "PATCH users/4"
                    Dim user = find(users, key)
                    If user Is Nothing Then Return GraphError(404, "Request_ResourceNotFound", $"Resource '{key}' does not exist or one of its queried reference-property objects are not present.")
                    ' Only accountEnabled changes here, whereas Microsoft Graph applies every
                    ' writable property in the PATCH body.
                    If body("accountEnabled") IsNot Nothing Then user("accountEnabled") = CStr(body("accountEnabled")).ToLower() = "true"
                    Return New Response With {.Status = 204, .Body = ""}
                Case "GET groups/3"
                    Dim m = Regex.Match(Uri.UnescapeDataString(request.Query.Replace("+", " ")), "displayName eq '(.*)'")
                    ' A query other than displayName eq leaves the list unfiltered, whereas
                    ' Microsoft Graph applies those other $filter clauses.
                    Dim list = groups.Where(Function(g) Not m.Success OrElse CStr(g("displayName")) = m.Groups(1).Value.Replace("''", "'"))
                    Return Response.Json(200, New JObject From {{"value", New JArray(list.Select(Function(g) New JObject From {{"id", g("id")}, {"displayName", g("displayName")}}))}})
                Case "GET groups/5"
                    Dim group = find(groups, key)
                    If group Is Nothing OrElse parts(4) <> "members" Then Return GraphError(404, "Request_ResourceNotFound", $"Resource '{key}' does not exist or one of its queried reference-property objects are not present.")
                    Dim members = group("members").Select(Function(id) find(users, CStr(id))).Where(Function(u) u IsNot Nothing)
                    Return Response.Json(200, New JObject From {{"value", New JArray(members.Select(Function(u) New JObject From {{"id", u("id")}, {"userPrincipalName", u("userPrincipalName")}}))}})
                Case "POST groups/6"
                    Dim group = find(groups, key)
                    Dim memberId = CStr(body("@odata.id")).Split("/"c).Last()
                    If group Is Nothing OrElse find(users, memberId) Is Nothing Then Return GraphError(404, "Request_ResourceNotFound", $"Resource '{memberId}' does not exist or one of its queried reference-property objects are not present.")
                    If group("members").Any(Function(id) CStr(id) = memberId) Then Return GraphError(400, "Request_BadRequest", "One or more added object references already exist for the following modified properties: 'members'.")
                    CType(group("members"), JArray).Add(memberId)
                    Return New Response With {.Status = 204, .Body = ""}
            End Select
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>The tenant's directory, made on first use from settings.json (member names turned into ids).</summary>
    ''' <summary>A user that the graph.windows.net stand-in created, under the same id, so one directory answers both.</summary>
    Public Shared Sub AddUser(tenant As String, user As JObject)
        SyncLock Directories
            CType(Directory(tenant)("users"), JArray).Add(user)
        End SyncLock
    End Sub

    Private Shared Function Directory(tenant As String) As JObject
        If Not Directories.ContainsKey(tenant) Then
            Dim seed = CType(If(Program.Settings("graphDirectory")?(tenant), New JObject From {{"users", New JArray()}, {"groups", New JArray()}}).DeepClone(), JObject)
            For Each o In seed("users").Concat(seed("groups"))
                o("id") = Guid.NewGuid().ToString()
            Next
            For Each g In seed("groups")
                g("members") = New JArray(If(g("members"), New JArray()).Select(Function(upn) Enumerable.First(seed("users"), Function(u) CStr(u("userPrincipalName")) = CStr(upn))("id")))
            Next
            Directories(tenant) = seed
        End If
        Return Directories(tenant)
    End Function

    Private Shared Function GraphError(status As Integer, code As String, message As String) As Response
        Return Response.Json(status, New JObject From {{"error", New JObject From {{"code", code}, {"message", message},
            {"innerError", New JObject From {{"date", DateTime.UtcNow.ToString("s")}, {"request-id", Guid.NewGuid().ToString()}}}}}})
    End Function
End Class
