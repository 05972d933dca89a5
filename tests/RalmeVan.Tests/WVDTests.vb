Imports Newtonsoft.Json.Linq

Public Class WVDTests

    Private Const Broker As String = "rdbroker.wvd.microsoft.com/RdsManagement/V1/TenantGroups/Default%20Tenant%20Group/Tenants/"

    ''' <summary>A tenant in the classic broker stand-in (tenants are made outside the API); its route.</summary>
    Private Shared Function SeedTenant(ByRef tenant As String) As String
        ' Format "N" gives 32 hex digits without hyphens. The first 8 follow "t" to make a tenant
        ' name that is new on each call, so tests sharing the broker data do not collide.
        tenant = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The broker path is Broker plus the tenant name, the same segment that the returned API
        ' route ends with.
        AdminSignIn.StandIn("POST", Broker & tenant, "{""friendlyName"":""RV tenant""}")
        Return "WVD/rvcl/Tenant/" & tenant
    End Function

    ''' <summary>A host pool made through the API, with one session host holding one active session of demo.user.</summary>
    Private Shared Function SeedHostPool(headers As Dictionary(Of String, String), ByRef tenant As String) As String
        ' SeedTenant fills tenant through ByRef, and it is handed on through this function's own
        ' ByRef parameter, so callers can build broker paths for the same tenant.
        Dim route = SeedTenant(tenant)
        ' The pool is made through the API, so creation must answer Created. DepthFirst is read
        ' back and then changed by the host pool test.
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", route & "/HostPool", "{""HostPoolType"":""Shared"",""HostPoolName"":""hp1"",""FriendlyName"":""HP one"",""LoadBalancerType"":""DepthFirst""}", headers).StatusCode)
        ' The session host is seeded with numeric status 0 and new sessions allowed. The sessions
        ' test expects the API to report it as Available and to turn AllowNewSession off.
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/SessionHosts/vm1.rv.local", "{""allowNewSession"":true,""sessions"":1,""status"":0}")
        ' Session id 4 is the one the sessions test logs off by posting to the host's /4 route.
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/SessionHosts/vm1.rv.local/Sessions/4", "{""userPrincipalName"":""demo.user@rv.local"",""sessionState"":""Active""}")
        ' The Desktop Application Group seeded here is the second group in the app group count of
        ' 2. Its one assigned user is the TotalUsers of 1.
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/AppGroups/Desktop%20Application%20Group/AssignedUsers/demo.user@rv.local", "{}")
        Return route & "/HostPool/hp1"
    End Function

    <Fact>
    Public Sub TypeListsAndTheCompany()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' Assert.Equal on arrays compares element by element, so the API must return the types in
        ' this order.
        Assert.Equal({"BreadthFirst", "DepthFirst"}, JArray.Parse(Api.Text(Api.Send("GET", "WVD/LoadBalancerTypes", headers:=headers))).Select(Function(t) CStr(t)).ToArray())
        Assert.Equal({"Shared", "VDI User"}, JArray.Parse(Api.Text(Api.Send("GET", "WVD/HostPoolTypes", headers:=headers))).Select(Function(t) CStr(t)).ToArray())
        Assert.True(CBool(JObject.Parse(Api.Text(Api.Send("GET", "WVD/rvcl", headers:=headers)))("WVDSupported")))
        ' An unknown company code is NotFound rather than an empty list.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "WVD/nosuchclient/Tenant", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub TenantsAreListedRenamedAndDeleted()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim tenant As String = Nothing
        Dim route = SeedTenant(tenant)
        ' Contains is used because tenants seeded by other tests stay in the broker data.
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVD/rvcl/Tenant", headers:=headers))), Function(t) CStr(t("TenantName")) = tenant)
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", route, "{""FriendlyName"":""Renamed""}", headers).StatusCode)
        Assert.Equal("Renamed", CStr(JObject.Parse(Api.Text(Api.Send("GET", route, headers:=headers)))("FriendlyName")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", route, headers:=headers).StatusCode)
        ' After deletion, a read of the tenant answers BadRequest, not NotFound, and so does a
        ' second delete.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("GET", route, headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("DELETE", route, headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub HostPoolsAreCreatedChangedGivenATokenAndDeletedOnlyWithoutSessionHosts()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim tenant As String = Nothing
        Dim pool = SeedHostPool(headers, tenant)
        ' Pools across all tenants of the company are identified as tenant/pool, so the seeded one
        ' is found by tenant & "/hp1".
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVD/rvcl/HostPool", headers:=headers))), Function(h) CStr(h("Id")) = tenant & "/hp1")
        Assert.Equal("DepthFirst", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool, headers:=headers)))("LoadBalancerType")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool, "{""FriendlyName"":""HP uno"",""LoadBalancerType"":""BreadthFirst""}", headers).StatusCode)
        ' The tenant is new and holds only hp1, so element 0 of its pool list is the renamed pool.
        Assert.Equal("HP uno", CStr(JArray.Parse(Api.Text(Api.Send("GET", $"WVD/rvcl/Tenant/{tenant}/HostPool", headers:=headers)))(0)("FriendlyName")))
        ' The token comes back JSON-encoded, hence the leading quote before its first characters.
        Assert.StartsWith("""ey", Api.Text(Api.Send("GET", pool & "/RegistrationToken", headers:=headers)))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", pool & "/Manage", "", headers).StatusCode)
        ' Deleting the pool while vm1 is still registered fails with InternalServerError. Removing
        ' the host from the pool first lets the next delete succeed.
        Assert.Equal(HttpStatusCode.InternalServerError, Api.Send("DELETE", pool, headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", pool & "/vm1.rv.local?RemoveFromHostPoolOnly=true", headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", pool, headers:=headers).StatusCode)
        ' Once deleted, the pool reads as BadRequest, the same answer a deleted tenant gives.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("GET", pool, headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub SessionsAndSessionHostsAreListedChangedLoggedOffAndAdded()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim tenant As String = Nothing
        Dim pool = SeedHostPool(headers, tenant)
        ' Only the session seeded on vm1 is active, so Single finds the seeded user.
        Assert.Equal("demo.user@rv.local", CStr(JArray.Parse(Api.Text(Api.Send("GET", pool & "/ActiveUsers", headers:=headers))).Single()("UserPrincipalName")))
        Assert.Equal(1, CInt(JObject.Parse(Api.Text(Api.Send("GET", pool & "/Users", headers:=headers)))("TotalUsers")))
        ' The seeded numeric status 0 is reported as the text Available.
        Assert.Equal("Available", CStr(JArray.Parse(Api.Text(Api.Send("GET", pool & "/SessionHosts", headers:=headers))).Single()("Status")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/vm1.rv.local?AllowNewSession=false", "", headers).StatusCode)
        ' The PATCH takes AllowNewSession from its query string, and the host read back shows it
        ' turned off.
        Assert.False(CBool(JObject.Parse(Api.Text(Api.Send("GET", pool & "/SessionHosts/vm1.rv.local", headers:=headers)))("AllowNewSession")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", pool & "/vm1.rv.local/Manage", "", headers).StatusCode)
        ' Posting to the host's session id 4 logs that session off, which leaves no active users.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", pool & "/vm1.rv.local/4", "", headers).StatusCode)
        Assert.Empty(JArray.Parse(Api.Text(Api.Send("GET", pool & "/ActiveUsers", headers:=headers))))
        ' Posting a machine spec to the pool route adds a session host and answers Created.
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", pool, "{""Name"":""vm2"",""StorageType"":""Standard"",""CpuCores"":2,""MemoryMB"":4096}", headers).StatusCode)
    End Sub

    <Fact>
    Public Sub AppGroupsAreCreatedChangedAndDeleted()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim tenant As String = Nothing
        Dim pool = SeedHostPool(headers, tenant)
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", pool & "/AppGroup", "{""AppGroupName"":""apps"",""FriendlyName"":""Apps"",""Usernames"":[""demo.user@rv.local""]}", headers).StatusCode)
        ' The two groups are the Desktop Application Group from SeedHostPool plus apps.
        Assert.Equal(2, JArray.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup", headers:=headers))).Count)
        Dim group = JObject.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup/apps", headers:=headers)))
        ' A group made through this route is reported with resource name RemoteApp.
        Assert.Equal("RemoteApp", CStr(group("ResourceName")))
        Assert.Equal("demo.user@rv.local", CStr(group("Users").Single()("UserPrincipalName")))
        ' An empty Usernames list in the PATCH removes every user from the group while the
        ' friendly name changes.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/AppGroup/apps", "{""FriendlyName"":""Apps2"",""Usernames"":[]}", headers).StatusCode)
        group = JObject.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup/apps", headers:=headers)))
        Assert.Equal("Apps2", CStr(group("FriendlyName")))
        Assert.Empty(group("Users"))
        ' groupNow re-reads the group on each call, so each assertion below sees the state left by
        ' the PATCH before it.
        Dim groupNow = Function() JObject.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup/apps", headers:=headers)))
        ' The User route takes a JSON array of principal names and sets the group's users to it.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/AppGroup/apps/User", "[""demo.user@rv.local""]", headers).StatusCode)
        Assert.Equal("demo.user@rv.local", CStr(groupNow()("Users").Single()("UserPrincipalName")))
        ' A start menu app with alias calc and friendly name Calculator is seeded on the apps
        ' group, so it can be published by friendly name.
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/AppGroups/apps/StartMenuApps/calc", "{""friendlyName"":""Calculator"",""filePath"":""calc.exe""}")
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/AppGroup/apps/RemoteApp", "[""Calculator""]", headers).StatusCode)
        ' The published app is reported by its alias, not by the friendly name the PATCH used.
        Assert.Equal("calc", CStr(groupNow()("RemoteApps").Single()("AppAlias")))
        ' Empty arrays clear the published apps and then the users.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/AppGroup/apps/RemoteApp", "[]", headers).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", pool & "/AppGroup/apps/User", "[]", headers).StatusCode)
        Assert.Empty(groupNow()("RemoteApps"))
        Assert.Empty(groupNow()("Users"))
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", pool & "/AppGroup/StartMenuApps", headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", pool & "/AppGroup/apps", headers:=headers).StatusCode)
        ' After apps is deleted, only the desktop group from SeedHostPool remains.
        Assert.Single(JArray.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup", headers:=headers))))
        ' More app groups than one page of the broker (1000): the desktop group on the second page keeps its desktop.
        For i = 1 To 1000
            ' ToString("0000") pads i to four digits, giving g0001 through g1000. These 1000
            ' groups fill the broker's first page.
            AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/AppGroups/g" & i.ToString("0000"), "{""resourceType"":0}")
        Next
        ' paged is added after the 1000 fillers with resourceType 1, and its desktop is seeded
        ' with friendly name Paged.
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/AppGroups/paged", "{""resourceType"":1}")
        AdminSignIn.StandIn("POST", Broker & tenant & "/HostPools/hp1/AppGroups/paged/desktop", "{""friendlyName"":""Paged""}")
        Dim groups = JArray.Parse(Api.Text(Api.Send("GET", pool & "/AppGroup", headers:=headers)))
        ' 1000 fillers, paged and the desktop group from SeedHostPool make 1002, so the listing
        ' must go past the first page.
        Assert.Equal(1002, groups.Count)
        ' The desktop friendly name of a group beyond the first page is still filled in.
        Assert.Equal("Paged", CStr(groups.Single(Function(g) CStr(g("AppGroupName")) = "paged")("RemoteDesktopFriendlyName")))
    End Sub

    ''' <summary>More broker calls than Web.config's connection limit (48) on one running API: none waits for a connection left open.</summary>
    <Fact>
    Public Sub CallsBeyondTheConnectionLimitAllAnswerAtOnce()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' The stopwatch spans every call, so calls stuck waiting on connections would push the
        ' total past 90 seconds.
        Dim watch = Diagnostics.Stopwatch.StartNew()
        ' 60 iterations with a PATCH and a DELETE each make 120 API calls that reach the broker,
        ' well over the limit of 48.
        For i = 1 To 60
            Dim tenant As String = Nothing
            Dim route = SeedTenant(tenant)
            Assert.Equal(HttpStatusCode.OK, Api.Send("PATCH", route, "{""FriendlyName"":""R""}", headers).StatusCode)
            Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", route, headers:=headers).StatusCode)
        Next
        ' A final listing after the loop must still answer OK.
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "WVD/rvcl/Tenant", headers:=headers).StatusCode)
        Assert.InRange(watch.Elapsed.TotalSeconds, 0, 90)
    End Sub

    <Fact>
    Public Sub DiagnosticActivitiesAndGlobalAdministrators()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim tenant As String = Nothing
        Dim route = SeedTenant(tenant)
        ' Activities are seeded under a separate DiagnosticActivities path for the same tenant.
        Dim activities = $"rdbroker.wvd.microsoft.com/RdsManagement/V1/DiagnosticActivities/TenantGroups/Default%20Tenant%20Group/Tenants/{tenant}/"
        AdminSignIn.StandIn("POST", activities & "a1", "{""activityType"":""Connection"",""outcome"":""Failure"",""startTime"":""2026-03-01T10:00:00""}")
        ' a2 starts a year earlier than a1, outside the range the query below asks for.
        AdminSignIn.StandIn("POST", activities & "a2", "{""activityType"":""Connection"",""outcome"":""Failure"",""startTime"":""2025-03-01T10:00:00""}")
        ' Single proves the date filter kept a1 and dropped a2.
        Dim found = JArray.Parse(Api.Text(Api.Send("GET", route & "/DiagnosticActivities?StartDate=2026-01-01&EndDate=2026-12-31", headers:=headers))).Single()
        Assert.Equal({"a1", "Failure"}, {CStr(found("activityId")), CStr(found("outcome"))})

        ' Building the administrator name from the tenant keeps it unique between runs.
        Dim admin = "ga" & tenant & "@rv.local"
        AdminSignIn.StandIn("POST", "graph.windows.net/7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a/users", $"{{""userPrincipalName"":""{admin}"",""directoryRoles"":[""Global Administrator""]}}")
        ' This second user has no directory roles, so it must be left out of the administrator
        ' list.
        AdminSignIn.StandIn("POST", "graph.windows.net/7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a/users", $"{{""userPrincipalName"":""u{admin}""}}")
        ' The list holds principal names. Contains and DoesNotContain are used because
        ' administrators seeded by other runs may also be present.
        Dim admins = JArray.Parse(Api.Text(Api.Send("GET", "WVD/GlobalAdministrators/rvcl", headers:=headers))).Select(Function(a) CStr(a)).ToList()
        Assert.Contains(admin, admins)
        Assert.DoesNotContain("u" & admin, admins)
    End Sub

End Class
