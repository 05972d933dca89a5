' Stands in for the cjDeploy deployment API, https://deploy-dev.example, deploy-val.example and
' deploy.example /api/v54 (Helpers.cjDeploy). PUT /cjauth with settings.json's cjDeploy username and
' base64 password (Web.config cjDeployAPIUsername/Password) gives a token, anything else 401; every
' other call needs that token in Authorization (else 401). It answers the Azure look-ups with
' fixed data (locations, a resource group and a virtual network per data centre), plans new
' networks from the requested address, lists its templates at GET /azdeploy, and keeps the
' validations and deployments it is sent; GET /azdeploy/deployments lists them, oldest first.
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class CjDeploy
    Inherits Handler

    Private ReadOnly Tokens As New Concurrent.ConcurrentDictionary(Of String, Boolean)
    Private ReadOnly Deployments As New List(Of JObject)

    Private Shared ReadOnly Templates As JArray = JArray.Parse("[
        {""Id"":1,""Name"":""vnet"",""Description"":""Cloud virtual network"",""PrimaryUsage"":""Network"",""DefaultParameter"":""1"",""ProductId"":100,""IsBackup"":false},
        {""Id"":2,""Name"":""vpngw"",""Description"":""VPN gateway"",""PrimaryUsage"":""VPNGateway"",""DefaultParameter"":""2"",""ProductId"":100,""IsBackup"":false},
        {""Id"":3,""Name"":""dc"",""Description"":""Domain controller"",""PrimaryUsage"":""Orchestration"",""DefaultParameter"":""3"",""ProductId"":100,""IsBackup"":true}]")

    Public Overrides Function Handle(request As Request) As Response
        Dim path = request.Path.TrimEnd("/"c)
        If Not path.StartsWith("/api/v54/") Then Return Nothing
        path = path.Substring(8)
        If path = "/cjauth" AndAlso request.Method = "PUT" Then
            Dim auth = JObject.Parse(request.Body)
            Dim password = Encoding.ASCII.GetString(Convert.FromBase64String(CStr(auth("Password"))))
            If CStr(auth("Username")) <> CStr(Program.Settings("cjDeploy")("username")) OrElse password <> CStr(Program.Settings("cjDeploy")("password")) Then
                Return Response.Json(401, New JObject From {{"message", "Invalid username or password."}})
            End If
            Dim token = "cj-" & Guid.NewGuid().ToString("N")
            Tokens(token) = True
            Return Response.Json(200, New JValue(token))
        End If
        If Not Tokens.ContainsKey(request.Header("Authorization")) Then Return Response.Json(401, New JObject From {{"message", "Unauthorized."}})
        Dim query = If(request.Query, "").TrimStart("?"c).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(p) p.Split({"="c}, 2)).
            ToDictionary(Function(kv) kv(0), Function(kv) Uri.UnescapeDataString(If(kv.Length > 1, kv(1), "")))
        Dim parts = path.Trim("/"c).Split("/"c)
        Select Case request.Method & " " & path
            Case "PUT /azclient/locations"
                Return Response.Json(200, New JArray("East US", "East US 2", "Central US", "West US", "West Europe"))
            Case "PUT /azclient/subnets"
                Dim dc = CStr(JObject.Parse(request.Body)("DataCenterCode"))
                Return Response.Json(200, New JArray(Network(dc & "-existing", "10.200.0.0/16", "")))
            Case "POST /azdeploy/resourcegroups"
                Dim spec = JObject.Parse(request.Body)
                Return Response.Json(200, New JArray(New JObject From {{"ResourceGroupName", If(String.IsNullOrEmpty(CStr(spec("ResourceGroupName"))), CStr(spec("DataCenterCode")), CStr(spec("ResourceGroupName")))}, {"Location", spec("ResourceGroupLocation")}}))
            Case "GET /azclientvalidation/subnet", "PUT /azclientvalidation/subnet"
                Return Response.Json(200, New JArray(Network(Value(query, "virtualNetworkName"), If(Value(query, "stringAddress"), "10.0.0.0/16"), Value(query, "peerExisting"))))
            Case "PUT /azclientvalidation/subnetExisting"
                Return Response.Json(200, JArray.Parse(If(request.Body, "[]")))
            Case "GET /azdeploy"
                Return Response.Json(200, Templates)
            Case "GET /azdeploy/deployments"
                SyncLock Deployments
                    Return Response.Json(200, New JArray(Deployments))
                End SyncLock
        End Select
        If parts.Length = 5 AndAlso parts(0) = "azdeploy" AndAlso parts(2) = "param" AndAlso {"validate", "deploy"}.Contains(parts(4)) Then
            If Not Templates.Any(Function(t) CStr(t("Id")) = parts(1)) Then Return Response.Json(404, New JObject From {{"message", "Unknown template."}})
            Dim entry As New JObject From {{"templateId", CInt(parts(1))}, {"parameterId", CInt(parts(3))}, {"action", parts(4)}, {"specifics", JObject.Parse(request.Body)}}
            SyncLock Deployments
                Deployments.Add(entry)
            End SyncLock
            Return Response.Json(If(parts(4) = "deploy", 202, 200), entry)
        End If
        Return Nothing
    End Function

    Private Shared Function Value(query As Dictionary(Of String, String), name As String) As String
        Dim v As String = Nothing
        Return If(query.TryGetValue(name, v), v, Nothing)
    End Function

    Private Shared Function Network(name As String, address As String, peer As String) As JObject
        Dim baseAddress = address.Split("/"c)(0)
        Return New JObject From {{"Name", name}, {"AddressSpaces", New JArray(address)}, {"DnsServerIPs", New JArray()},
            {"ResourceGroupName", name}, {"SubscriptionId", ""}, {"Peerings", If(String.IsNullOrEmpty(peer), New JArray(), New JArray(peer))},
            {"Subnets", New JArray(New JObject From {{"Name", "Servers"}, {"addressSpace", baseAddress & "/24"}, {"Network", name}, {"Role", "Servers"}, {"Roles", New JArray("Servers")}})}}
    End Function
End Class
