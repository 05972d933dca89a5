' Stands in for Microsoft Graph, https://graph.microsoft.com/beta, for the CWAzureRM routes
' (Helpers/AzureRM.vb, AzureRM.GroupMembersAndServicePrincipal.vb, AzureRM.DataCenter.vb, AzureRM.DirectoryRoles.vb,
' AzureRM.Domain.vb, AzureRM.Users.vb). A bearer token is
' accepted when it is JWT-shaped and its tid is a tenant listed under "azureTenants" in
' settings.json (else 401), and only for that tenant's paths (else 403). It answers the signed-in
' user (/me), the tenant's domains, organization, CSP contracts, directory roles and groups from
' the settings (a CSP tenant, one with contracts, has the AdminAgents group), and keeps the
' applications, secrets, service principals and group/role members it is sent, per tenant, so a
' later GET sees them. Paths it does not know and tokens of other tenants go to the handler it was
' given (users and groups of other work), if any.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Public Class GraphProvisioning
    Inherits Handler

    Private ReadOnly Fallback As Handler
    Private ReadOnly State As New Concurrent.ConcurrentDictionary(Of String, JObject)
    ''' <summary>The secrets given to the applications made here ({"tenant", "clientId", "secret"}), which Azure AD sign-in knows.</summary>
    Public Shared ReadOnly CreatedApps As New Concurrent.ConcurrentQueue(Of JObject)

    Public Sub New(fallback As Handler)
        Me.Fallback = fallback
    End Sub

    ''' <summary>The settings entry of the bearer token's tenant; Nothing for a token of no known tenant.</summary>
    Public Shared Function TenantOf(request As Request) As JObject
        Try
            Dim payload = request.Header("Authorization").Substring(7).Split("."c)(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
            payload = payload.PadRight(payload.Length + (4 - payload.Length Mod 4) Mod 4, "="c)
            Dim tid = CStr(JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(payload)))("tid"))
            Return Program.Settings("azureTenants").Cast(Of JObject).FirstOrDefault(Function(t) CStr(t("tenant")) = tid)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>The value quoted in a $filter (displayName eq 'x', appId eq 'x').</summary>
    Public Shared Function FilterValue(request As Request) As String
        Dim m = Regex.Match(Uri.UnescapeDataString(If(request.Query, "").Replace("+", " ")), "'([^']*)'")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    Public Overrides Function Handle(request As Request) As Response
        Dim reply = Answer(request)
        Return If(reply Is Nothing AndAlso Fallback IsNot Nothing, Fallback.Handle(request), reply)
    End Function

    Private Function Answer(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If parts(0) <> "beta" OrElse parts.Length < 2 Then Return Nothing
        Dim tenant = TenantOf(request)
        Dim known = parts(1) = "me" OrElse {"domains", "organization", "contracts", "applications", "servicePrincipals", "directoryRoles", "groups"}.Contains(If(parts.Length > 2, parts(2), ""))
        If Not known Then Return Nothing
        If tenant Is Nothing Then
            ' A token of another tenant may be the fallback's; a token nobody knows is refused.
            Dim other = If(Fallback Is Nothing, Nothing, Fallback.Handle(request))
            Return If(other, Response.Json(401, GraphError("InvalidAuthenticationToken", "Access token validation failure.")))
        End If
        If parts(1) = "me" Then Return Response.Json(200, tenant("user"))
        If parts(1) <> CStr(tenant("tenant")) Then Return Response.Json(403, GraphError("Authorization_RequestDenied", "Insufficient privileges to complete the operation."))
        Dim s = State.GetOrAdd(parts(1), Function(k) New JObject From {{"applications", New JArray()}, {"servicePrincipals", New JArray()}, {"members", New JObject()}})
        Dim isCsp = tenant("contracts").Any()
        Dim filter = FilterValue(request)
        SyncLock s
            Select Case request.Method & " " & String.Join("/", parts.Skip(2).Select(Function(p, i) If(i = 1 AndAlso parts.Length > 4, "{id}", p)))
                Case "GET domains"
                    Return List(New JObject From {{"id", tenant("defaultDomain")}, {"isDefault", True}, {"isInitial", True}, {"isRoot", True},
                        {"isAdminManaged", True}, {"authenticationType", "Managed"}, {"availabilityStatus", Nothing}, {"supportedServices", New JArray("Email")}})
                Case "GET organization"
                    Return List(New JObject From {{"city", tenant("city")}, {"country", tenant("country")}, {"countryLetterCode", "US"}, {"displayName", tenant("displayName")}})
                Case "GET contracts"
                    Return Response.Json(200, New JObject From {{"value", tenant("contracts")}})
                Case "GET directoryRoles"
                    Return List(New JObject From {{"id", "role-company-admin"}, {"displayName", "Company Administrator"}})
                Case "GET groups"
                    Dim groups As New JArray()
                    If isCsp AndAlso String.Equals(filter, "Adminagents", StringComparison.OrdinalIgnoreCase) Then groups.Add(New JObject From {{"id", "group-adminagents"}, {"displayName", "AdminAgents"}})
                    Return Response.Json(200, New JObject From {{"value", groups}})
                Case "GET applications"
                    Return Response.Json(200, New JObject From {{"value", New JArray(s("applications").Where(Function(a) filter Is Nothing OrElse CStr(a("displayName")) = filter))}})
                Case "POST applications"
                    Dim app As New JObject From {{"id", Guid.NewGuid().ToString()}, {"appId", Guid.NewGuid().ToString()}, {"displayName", JObject.Parse(request.Body)("displayName")}}
                    CType(s("applications"), JArray).Add(app)
                    Return Response.Json(201, app)
                Case "POST applications/{id}/addPassword"
                    Dim made = s("applications").FirstOrDefault(Function(a) CStr(a("id")) = parts(3))
                    If made Is Nothing Then Return Response.Json(404, GraphError("Request_ResourceNotFound", "The application does not exist."))
                    Dim secret = "Rv~" & Guid.NewGuid().ToString("N")
                    CreatedApps.Enqueue(New JObject From {{"tenant", parts(1)}, {"clientId", made("appId")}, {"secret", secret}})
                    Return Response.Json(200, New JObject From {{"secretText", secret}, {"endDateTime", DateTime.UtcNow.AddYears(2).ToString("o")}})
                Case "GET servicePrincipals"
                    Return Response.Json(200, New JObject From {{"value", New JArray(s("servicePrincipals").Where(Function(p) filter Is Nothing OrElse CStr(p("appId")) = filter OrElse CStr(p("displayName")) = filter))}})
                Case "POST servicePrincipals"
                    Dim body = JObject.Parse(request.Body)
                    Dim principal As New JObject From {{"id", Guid.NewGuid().ToString()}, {"appId", body("appId")}, {"displayName", body("displayName")}}
                    CType(s("servicePrincipals"), JArray).Add(principal)
                    Return Response.Json(201, principal)
                Case "GET groups/{id}/members"
                    Return Response.Json(200, New JObject From {{"value", If(s("members")(parts(3)), New JArray())}})
            End Select
            If request.Method = "DELETE" AndAlso parts.Length = 4 AndAlso parts(2) = "applications" Then
                Dim app = s("applications").FirstOrDefault(Function(a) CStr(a("id")) = parts(3))
                If app Is Nothing Then Return Response.Json(404, GraphError("Request_ResourceNotFound", "The application does not exist."))
                app.Remove()
                Return New Response With {.Status = 204, .Body = ""}
            End If
            If request.Method = "POST" AndAlso parts.Length = 6 AndAlso parts(4) = "members" AndAlso parts(5) = "$ref" Then
                Dim id = CStr(JObject.Parse(request.Body)("@odata.id")).Split("/"c).Last()
                Dim members = CType(If(s("members")(parts(3)), New JArray()), JArray)
                members.Add(New JObject From {{"id", id}})
                s("members")(parts(3)) = members
                Return New Response With {.Status = 204, .Body = ""}
            End If
        End SyncLock
        Return Nothing
    End Function

    Private Shared Function List(item As JObject) As Response
        Return Response.Json(200, New JObject From {{"value", New JArray(item)}})
    End Function

    Public Shared Function GraphError(code As String, message As String) As JObject
        Return New JObject From {{"error", New JObject From {{"code", code}, {"message", message}}}}
    End Function
End Class
