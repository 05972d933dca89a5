Imports Newtonsoft.Json.Linq

Public Class ServiceBrokerTests

    ''' <summary>
    ''' These routes take an AuthorizationKey header instead of a sign-in token. The data-centre
    ''' route takes Key and refuses WakeKey, and WakeOnDemand does the reverse.
    ''' </summary>
    Private Shared ReadOnly Key As New Dictionary(Of String, String) From {{"AuthorizationKey", "rv-service-broker-key-1300"}}
    Private Shared ReadOnly WakeKey As New Dictionary(Of String, String) From {{"AuthorizationKey", "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY"}}

    <Fact>
    Public Sub KeysAreCheckedAndTheDataCentreAndCompanyAreAnswered()
        ' With no AuthorizationKey header at all, the route gives 401.
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "ServiceBroker/DataCenter/dc1").StatusCode)
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "ServiceBroker/DataCenter/dc1", headers:=WakeKey).StatusCode)
        ' With the right key, dc1 is found, so DataCenterNotFound is false.
        Assert.False(CBool(JObject.Parse(Api.Text(Api.Send("GET", "ServiceBroker/DataCenter/dc1", headers:=Key)))("DataCenterNotFound")))
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "ServiceBroker/WakeOnDemand?CompanyCode=rvcl", headers:=Key).StatusCode)
        ' The reply body is the bare text "true", compared as a string rather than parsed.
        Assert.Equal("true", Api.Text(Api.Send("GET", "ServiceBroker/WakeOnDemand?CompanyCode=rvcl&Username=demo.user", headers:=WakeKey)))
        ' Even with the right key, an unknown company gives 404.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "ServiceBroker/WakeOnDemand?CompanyCode=nosuchclient", headers:=WakeKey).StatusCode)
    End Sub

    <Fact>
    Public Sub ForgottenPasswordCodesAreMailedAndUsersAuthenticated()
        ' The POST has an empty body, and the query asks for the code by email only.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", "ServiceBroker/SendForgottenPasswordCode/demo.user?SendAsEmail=true&SendAsSMS=false", "", Key).StatusCode)
        ' An unknown user name gives 404.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("POST", "ServiceBroker/SendForgottenPasswordCode/nobody.here?SendAsEmail=true&SendAsSMS=false", "", Key).StatusCode)
        Using db = Database.Context()
            ' The code is stored in SelfPasswordResetCodes, and exactly one row must exist for
            ' user ID "1".
            Assert.Single(db.SelfPasswordResetCodes.Where(Function(c) c.UserId = "1").ToList())
        End Using
        ' Authenticate takes the user name and password as a JSON body in a PUT. It replies with
        ' the user's details, including UserEmail.
        Dim reply = JObject.Parse(Api.Text(Api.Send("PUT", "ServiceBroker/User/Authenticate", "{""Username"":""demo.user"",""Password"":""x""}", Key)))
        Assert.Equal("demo.user@example.com", CStr(reply("UserEmail")))
    End Sub

    <Fact>
    Public Sub WakeOnDemandOfVirtualDesktops()
        Using db = Database.Context()
            ' WVD is switched on for dc1 before any call and is not switched back afterwards.
            db.dradario_DataCenters.Single(Function(d) d.DataCenterCode = "dc1").WVDEnabled = True
            db.SaveChanges()
        End Using
        ' The random six-character suffix names the host pool, the directory user and the tenant,
        ' which keeps each run's objects apart.
        Dim hp = "wod" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' The first 21 characters are "management.azure.com/", so Substring(21) leaves the path
        ' from "subscriptions/" onward. With a leading "/" added, it forms the ARM path used in
        ' the application group below.
        Const Rg As String = "management.azure.com/subscriptions/5a1b2c3d-0013-4e5f-8a9b-0c1d2e3f4a13/resourceGroups/rg-dc1/providers/Microsoft.DesktopVirtualization/"
        ' The host pool carries a CompanyCode tag of rvcl, and the WVDv2 queries below ask by that
        ' company code.
        AdminSignIn.StandIn("PUT", Rg & "hostPools/" & hp, "{""tags"":{""CompanyCode"":""rvcl""},""properties"":{""hostPoolType"":""Pooled""}}")
        ' The desktop application group links the host pool and the rvcl workspace by their ARM
        ' paths.
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-DAG", $"{{""properties"":{{""applicationGroupType"":""Desktop"",""hostPoolArmPath"":""/{Rg.Substring(21)}hostPools/{hp}"",""workspaceArmPath"":""/{Rg.Substring(21)}workspaces/rvcl""}}}}")
        AdminSignIn.StandIn("PUT", Rg & $"hostPools/{hp}/sessionHosts/vm1.rv.local", "{""properties"":{""status"":""Available""}}")
        ' The created directory user's objectId becomes the principalId of the role assignment on
        ' the application group.
        Dim user = JObject.Parse(AdminSignIn.StandIn("POST", "graph.windows.net/7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a/users", $"{{""userPrincipalName"":""{hp}@rv.local""}}"))
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-DAG/providers/Microsoft.Authorization/roleAssignments/{Guid.NewGuid()}", $"{{""properties"":{{""roleDefinitionId"":""/x/1d18fff3-a72a-46b5-b4a9-0b38a3cd7e63"",""principalId"":""{user("objectId")}""}}}}")
        ' The user must see exactly one pool. It is reported online while its one session host has
        ' status Available.
        Dim pools = JArray.Parse(Api.Text(Api.Send("GET", $"ServiceBroker/WakeOnDemand/WVDv2?companyCode=rvcl&username={hp}@rv.local", headers:=WakeKey)))
        Assert.True(CBool(pools.Single()("isOnline")))
        ' Starting the pool by site and host pool name gives 200. A pool name that does not exist,
        ' with user x, gives 404.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", $"ServiceBroker/WakeOnDemand/WVDv2?companyCode=rvcl&username={hp}@rv.local&waitForStart=false&siteName=Site1&hostPoolName={hp}", "", WakeKey).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("PUT", $"ServiceBroker/WakeOnDemand/WVDv2?companyCode=rvcl&username=x&waitForStart=false&siteName=Site1&hostPoolName=none", "", WakeKey).StatusCode)

        ' These tenant, host pool, session host and assigned-user objects set up the WVD routes
        ' below, and "%20" is an encoded space.
        Const Broker As String = "rdbroker.wvd.microsoft.com/RdsManagement/V1/TenantGroups/Default%20Tenant%20Group/Tenants/"
        AdminSignIn.StandIn("POST", Broker & hp, "{}")
        AdminSignIn.StandIn("POST", Broker & hp & "/HostPools/hp1", "{""maxSessionLimit"":5,""loadBalancerType"":0}")
        AdminSignIn.StandIn("POST", Broker & hp & "/HostPools/hp1/SessionHosts/vm1.rv.local", "{""status"":0,""allowNewSession"":true}")
        AdminSignIn.StandIn("POST", Broker & hp & "/HostPools/hp1/AppGroups/Desktop%20Application%20Group/AssignedUsers/" & hp & "@rv.local", "{}")
        Dim wvd = JObject.Parse(Api.Text(Api.Send("GET", $"ServiceBroker/WakeOnDemand/WVD?CompanyCode=rvcl&Username={hp}@rv.local", headers:=WakeKey)))
        Assert.Contains(hp, wvd.ToString())
        ' Host pool hp1 of the new tenant must be reported online for the assigned user.
        Assert.True(CBool(JObject.Parse(Api.Text(Api.Send("GET", $"ServiceBroker/WakeOnDemand/WVD/{hp}/hp1?CompanyCode=rvcl&Username={hp}@rv.local", headers:=WakeKey)))("isOnline")))
        ' For rv9ns, both the GET and the PUT of WVD give 400 rather than 404.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("GET", "ServiceBroker/WakeOnDemand/WVD?CompanyCode=rv9ns&Username=x", headers:=WakeKey).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", $"ServiceBroker/WakeOnDemand/WVD?CompanyCode=rv9ns&RequestedBy={hp}@rv.local&WaitForStart=false&TenantName={hp}&HostPoolName=hp1", "", WakeKey).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", $"ServiceBroker/WakeOnDemand/WVD?CompanyCode=rvcl&RequestedBy={hp}@rv.local&WaitForStart=false&TenantName={hp}&HostPoolName=hp1", "", WakeKey).StatusCode)
    End Sub

End Class
