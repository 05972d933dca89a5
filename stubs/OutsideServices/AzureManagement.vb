' Stands in for Azure Resource Manager, https://management.azure.com, for the CWAzureRM routes
' (Helpers/AzureRM.DataCenter.vb). Bearer tokens are checked as GraphProvisioning does (a tenant
' under "azureTenants" in settings.json, else 401). It lists the tenant's subscriptions, answers
' the caller's permissions on one ("*" where the settings say owner, "*/read" otherwise), the Owner
' role definition, and keeps the role assignments and partner links it is sent: GET
' .../roleAssignments and GET /providers/Microsoft.ManagementPartner/partners show them. Other
' paths and tokens of other tenants go to the handler it was given (other work's), if any.
Imports Newtonsoft.Json.Linq

Public Class AzureManagement
    Inherits Handler

    Private ReadOnly Fallback As Handler
    Private ReadOnly Assignments As New Concurrent.ConcurrentDictionary(Of String, JArray)
    Private ReadOnly Partners As New Concurrent.ConcurrentDictionary(Of String, JObject)

    Public Sub New(fallback As Handler)
        Me.Fallback = fallback
    End Sub

    Public Overrides Function Handle(request As Request) As Response
        Dim reply = Answer(request)
        Return If(reply Is Nothing AndAlso Fallback IsNot Nothing, Fallback.Handle(request), reply)
    End Function

    Private Function Answer(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If parts(0) = "management.azure.com" Then parts = parts.Skip(1).ToArray() ' a test's direct call
        Dim tenant = GraphProvisioning.TenantOf(request)
        If tenant Is Nothing Then Return If(Fallback IsNot Nothing, Nothing, Response.Json(401, GraphProvisioning.GraphError("InvalidAuthenticationToken", "The access token is invalid.")))
        Dim tid = CStr(tenant("tenant"))
        If parts.Length = 4 AndAlso parts(1) = "Microsoft.ManagementPartner" AndAlso request.Method = "PUT" Then
            Partners(tid) = New JObject From {{"partnerId", parts(3)}, {"tenantId", tid}}
            Return Response.Json(200, New JObject From {{"id", request.Path}, {"properties", Partners(tid)}})
        End If
        If parts.Length = 3 AndAlso parts(1) = "Microsoft.ManagementPartner" AndAlso request.Method = "GET" Then
            Dim link As JObject = Nothing
            Return Response.Json(200, New JObject From {{"value", If(Partners.TryGetValue(tid, link), New JArray(link), New JArray())}})
        End If
        If parts(0) <> "subscriptions" Then Return Nothing
        Dim subscriptions = tenant("subscriptions").Cast(Of JObject)
        If parts.Length = 1 AndAlso request.Method = "GET" Then
            Return Response.Json(200, New JObject From {{"value", New JArray(subscriptions.Select(Function(x) New JObject From {
                {"id", "/subscriptions/" & CStr(x("subscriptionId"))}, {"subscriptionId", x("subscriptionId")}, {"displayName", x("displayName")}, {"state", "Enabled"}}))}})
        End If
        Dim subscription = subscriptions.FirstOrDefault(Function(x) CStr(x("subscriptionId")) = parts(1))
        If subscription Is Nothing Then Return Response.Json(404, GraphProvisioning.GraphError("SubscriptionNotFound", $"The subscription '{parts(1)}' could not be found."))
        If parts.Length < 5 OrElse parts(3) <> "Microsoft.Authorization" Then Return Nothing
        Dim scope = "/subscriptions/" & parts(1)
        ' The api-version query parameter is never read, whereas Resource Manager rejects calls
        ' that lack it.
        Select Case request.Method & " " & parts(4)
            Case "GET permissions"
                Return Response.Json(200, New JObject From {{"value", New JArray(New JObject From {
                    {"actions", New JArray(If(CBool(subscription("owner")), "*", "*/read"))}, {"notActions", New JArray()}})}})
            ' Only the Owner definition is returned and any $filter is ignored, while Resource
            ' Manager lists every role definition that matches.
            Case "GET roleDefinitions"
                Return Response.Json(200, New JObject From {{"value", New JArray(New JObject From {
                    {"id", scope & "/providers/Microsoft.Authorization/roleDefinitions/8e3af657-a8ff-443c-a75c-2fe8c4bcb635"},
                    {"type", "Microsoft.Authorization/roleDefinitions"}, {"name", "8e3af657-a8ff-443c-a75c-2fe8c4bcb635"},
                    {"properties", New JObject From {{"roleName", "Owner"}}}})}})
            Case "GET roleAssignments"
                ' Any $filter is ignored: every assignment kept for the subscription is returned,
                ' not only the ones that match the filter as Resource Manager would return.
                Return Response.Json(200, New JObject From {{"value", Assignments.GetOrAdd(scope, Function(k) New JArray())}})
            Case "PUT roleAssignments"
                If parts.Length <> 6 Then Return Nothing
                Dim properties = CType(JObject.Parse(request.Body)("properties"), JObject)
                properties("scope") = scope
                Dim assignment As New JObject From {{"id", request.Path}, {"type", "Microsoft.Authorization/roleAssignments"}, {"name", parts(5)}, {"properties", properties}}
                Dim list = Assignments.GetOrAdd(scope, Function(k) New JArray())
                SyncLock list
                    list.Add(assignment)
                End SyncLock
                Return Response.Json(201, assignment)
        End Select
        Return Nothing
    End Function
End Class
