Imports Newtonsoft.Json.Linq

Public Class WVDv2Tests

    ''' <summary>
    ''' Rg ends with the provider segment, so resource kinds such as hostPools/ are appended
    ''' directly. Its resource group rg-dc1 is the one the API reports for Site1.
    ''' </summary>
    Private Const Rg As String = "management.azure.com/subscriptions/5a1b2c3d-0013-4e5f-8a9b-0c1d2e3f4a13/resourceGroups/rg-dc1/providers/Microsoft.DesktopVirtualization/"
    ''' <summary>
    ''' This is the directory segment of every graph.windows.net users path in these tests. It is
    ''' distinct from the company code.
    ''' </summary>
    Private Const Tenant As String = "7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a"

    Private Shared Function Name(prefix As String) As String
        ' Appends the first 8 of the 32 hex digits of a new GUID (format "N") to prefix, so each
        ' call gives a new name and runs do not meet each other's resources.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A host pool of rvcl in the Resource Manager stand-in, with its desktop group, one session host and one user session; the pool's route.</summary>
    Private Shared Function SeedHostPool(hp As String, Optional type As String = "Pooled") As String
        ' type is spliced into the JSON, so callers pass Pooled or Personal. The pool starts with
        ' maxSessionLimit 5 and carries a CompanyCode tag of rvcl, under which it is listed later.
        AdminSignIn.StandIn("PUT", Rg & "hostPools/" & hp, "{""location"":""eastus"",""tags"":{""CompanyCode"":""rvcl""},""properties"":{""friendlyName"":""HP"",""hostPoolType"":""" & type & """,""loadBalancerType"":""BreadthFirst"",""maxSessionLimit"":5}}")
        ' Rg.Substring(21) drops the 21-character "management.azure.com/" prefix, so with a
        ' leading slash hostPoolArmPath and workspaceArmPath become resource ids starting
        ' /subscriptions/. The group is named after the pool with -DAG.
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-DAG", $"{{""location"":""eastus"",""properties"":{{""applicationGroupType"":""Desktop"",""hostPoolArmPath"":""/{Rg.Substring(21)}hostPools/{hp}"",""workspaceArmPath"":""/{Rg.Substring(21)}workspaces/rvcl""}}}}")
        ' The session host is named vm1.rv.local, and the API later reports its VM name as vm1.
        AdminSignIn.StandIn("PUT", Rg & $"hostPools/{hp}/sessionHosts/vm1.rv.local", "{""properties"":{""status"":""Available"",""allowNewSession"":true}}")
        ' Session id 3 is the one the user sessions test logs off.
        AdminSignIn.StandIn("PUT", Rg & $"hostPools/{hp}/sessionHosts/vm1.rv.local/userSessions/3", "{""properties"":{""userPrincipalName"":""demo.user@rv.local"",""sessionState"":""Active""}}")
        ' The route goes through site Site1, whose resource group matches Rg.
        Return $"WVDv2/rvcl/sites/Site1/hostpools/{hp}"
    End Function
    <Fact>
    Public Sub TypeListsCompanyAndSites()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' Order matters because the array comparison is element by element.
        Assert.Equal({"Pooled", "Personal"}, JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/hostpooltypes", headers:=headers))).Select(Function(t) CStr(t)).ToArray())
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "WVDv2/applicationgrouptypes", headers:=headers).StatusCode)
        Dim info = JObject.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl", headers:=headers)))
        Assert.True(CBool(info("wvdSupported")))
        Assert.Equal("rg-dc1", CStr(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/sites", headers:=headers)))(0)("resourceGroup")))
        ' An unknown company code is NotFound.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "WVDv2/nosuchclient/sites", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub WorkspacesAreCreatedChangedAndRefusedTwice()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' The workspace name equals the company code, and it is the same workspace that
        ' SeedHostPool's desktop group points at.
        Dim ws = "rvcl"
        Dim created = Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""friendlyName"":""First"",""description"":""d""}", headers)
        Assert.Equal(HttpStatusCode.OK, created.StatusCode)
        ' A second POST to the same workspace name is refused instead of overwriting it.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""friendlyName"":""Again""}", headers).StatusCode)
        ' Changes go through PUT, whose body nests fields under properties, unlike the flat POST
        ' body.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""properties"":{""friendlyName"":""Second""}}", headers).StatusCode)
        Assert.Equal("Second", CStr(JObject.Parse(Api.Text(Api.Send("GET", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", headers:=headers)))("properties")("friendlyName")))
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/workspaces", headers:=headers))), Function(w) CStr(w("name")) = ws)
        ' A random name keeps this workspace certainly absent.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", $"WVDv2/rvcl/sites/Site1/workspaces/{Name("none")}", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub DiagnosticActivitiesComeFromTheSitesLogAnalyticsWorkspace()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' Random user names let the test pick its own rows out of a log shared with other runs.
        Dim inRange = Name("in"), outside = Name("out")
        ' Rows are seeded into the OperationalInsights workspace named after the resource group
        ' with -wvd appended, which the API queries for Site1.
        Const Rows As String = "management.azure.com/subscriptions/5a1b2c3d-0013-4e5f-8a9b-0c1d2e3f4a13/resourceGroups/rg-dc1/providers/Microsoft.OperationalInsights/workspaces/rg-dc1-wvd/api/rows"
        AdminSignIn.StandIn("POST", Rows, $"{{""TimeGenerated"":""2026-03-01T10:00:00Z"",""UserName"":""{inRange}"",""State"":""Connected"",""SessionHostName"":""vm1""}}")
        ' This row falls outside the queried range.
        AdminSignIn.StandIn("POST", Rows, $"{{""TimeGenerated"":""2025-06-01T10:00:00Z"",""UserName"":""{outside}"",""State"":""Connected"",""SessionHostName"":""vm1""}}")
        Dim table = JObject.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/sites/Site1/diagnosticActivities?startDate=2026-01-01&endDate=2026-12-31", headers:=headers)))
        ' The answer keeps the table shape, with named columns and rows as arrays.
        Assert.Equal("TimeGenerated", CStr(table("columns")(0)("name")))
        ' Index 1 of each row is read as the UserName value, so UserName must be the second
        ' column.
        Dim users = table("rows").Select(Function(r) CStr(r(1))).ToList()
        Assert.Contains(inRange, users)
        Assert.DoesNotContain(outside, users)
        ' An unknown site is NotFound.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "WVDv2/rvcl/sites/NoSite/diagnosticActivities?startDate=2026-01-01&endDate=2026-12-31", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub HostPoolsAreReadChangedManagedGivenATokenAndDeleted()
        Dim headers = SignIn.WithToken(SignIn.Token())
        ' Name("hp") gives a new pool each run, so listing and deletion do not touch other tests'
        ' pools.
        Dim pool = SeedHostPool(Name("hp"))
        Assert.Equal("HP", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool, headers:=headers)))("properties")("friendlyName")))
        ' Listed items carry only the pool name, while pool is a route ending in it, hence
        ' EndsWith.
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/hostpools", headers:=headers))), Function(h) pool.EndsWith(CStr(h("name"))))
        ' The PUT returns the updated pool, and maxSessionLimit goes from the seeded 5 to 7. JSON
        ' decodes the doubled backslashes, so the share path received is \\fs1\profiles.
        Dim changed = JObject.Parse(Api.Text(Api.Send("PUT", pool, "{""properties"":{""friendlyName"":""HP2"",""loadBalancerType"":""DepthFirst"",""maxSessionLimit"":7,""ProfileSharePath"":""\\\\fs1\\profiles""}}", headers)))
        Assert.Equal(7, CInt(changed("properties")("maxSessionLimit")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", pool & "/manage", "", headers).StatusCode)
        ' Here the registration token is a POST that returns an object with a token field.
        Assert.False(String.IsNullOrEmpty(CStr(JObject.Parse(Api.Text(Api.Send("POST", pool & "/registrationtoken", "", headers)))("token"))))
        ' Deletion answers NoContent, and afterwards both the pool and its user sessions are
        ' NotFound.
        Assert.Equal(HttpStatusCode.NoContent, Api.Send("DELETE", pool, headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", pool, headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", pool & "/usersessions", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub UserSessionsAreListedAndLoggedOffAndMembersComeFromTheDirectory()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim hp = Name("hp")
        ' The pool is Personal because assigning a host to a user is exercised below.
        Dim pool = SeedHostPool(hp, "Personal")
        Dim sessions = JArray.Parse(Api.Text(Api.Send("GET", pool & "/usersessions", headers:=headers)))
        Assert.Equal("demo.user@rv.local", CStr(sessions.Single()("userPrincipalName")))
        ' The DELETE body lists session ids. Seeded session 3 is logged off, and the remaining
        ' sessions, none here, are returned.
        Assert.Empty(JArray.Parse(Api.Text(Api.Send("DELETE", pool & "/usersessions", "[""3""]", headers))))

        ' StandIn returns the created user's JSON, whose objectId links the role assignment below
        ' to this user.
        Dim user = JObject.Parse(AdminSignIn.StandIn("POST", $"graph.windows.net/{Tenant}/users", $"{{""userPrincipalName"":""{hp}@rv.local"",""displayName"":""U""}}"))
        ' A role assignment on the pool's -DAG group with the user's objectId as principal makes
        ' the user a member of the pool.
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-DAG/providers/Microsoft.Authorization/roleAssignments/{Guid.NewGuid()}", $"{{""properties"":{{""roleDefinitionId"":""/providers/Microsoft.Authorization/roleDefinitions/1d18fff3-a72a-46b5-b4a9-0b38a3cd7e63"",""principalId"":""{user("objectId")}""}}}}")
        ' Members are resolved to principal names, and only the seeded user appears.
        Assert.Equal(hp & "@rv.local", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool & "/members", headers:=headers)))("Users").Single()))
        Dim host = JObject.Parse(Api.Text(Api.Send("PUT", pool & $"/sessionhosts/assigneduser?sessionHostName=vm1.rv.local&assignedUser={hp}@rv.local", "", headers)))
        Assert.Equal(hp & "@rv.local", CStr(host("properties")("assignedUser")))
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", pool & "/sessionhosts/assigneduser?sessionHostName=vm1.rv.local&assignedUser=other@rv.local", "", headers).StatusCode)
        Dim second = JObject.Parse(AdminSignIn.StandIn("POST", $"graph.windows.net/{Tenant}/users", $"{{""userPrincipalName"":""{hp}2@rv.local"",""displayName"":""U2""}}"))
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-DAG/providers/Microsoft.Authorization/roleAssignments/{Guid.NewGuid()}", $"{{""properties"":{{""roleDefinitionId"":""/providers/Microsoft.Authorization/roleDefinitions/1d18fff3-a72a-46b5-b4a9-0b38a3cd7e63"",""principalId"":""{second("objectId")}""}}}}")
        ' vm1 already belongs to the first user, yet assigning it to the second member replaces
        ' that assignment.
        host = JObject.Parse(Api.Text(Api.Send("PUT", pool & $"/sessionhosts/assigneduser?sessionHostName=vm1.rv.local&assignedUser={hp}2@rv.local", "", headers)))
        Assert.Equal(hp & "2@rv.local", CStr(host("properties")("assignedUser")))
    End Sub

    <Fact>
    Public Sub ApplicationGroupsDesktopsAndApplications()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim hp = Name("hp")
        Dim pool = SeedHostPool(hp)
        ' A RemoteApp group is added for the same pool, next to the desktop group from
        ' SeedHostPool.
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-RAG", $"{{""location"":""eastus"",""properties"":{{""applicationGroupType"":""RemoteApp"",""hostPoolArmPath"":""/{Rg.Substring(21)}hostPools/{hp}"",""workspaceArmPath"":""/{Rg.Substring(21)}workspaces/rvcl""}}}}")
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-RAG/startMenuItems/calc", "{""properties"":{""friendlyName"":""Calculator"",""filePath"":""calc.exe""}}")
        ' The pool now has two groups, -DAG and -RAG.
        Assert.Equal(2, JArray.Parse(Api.Text(Api.Send("GET", pool & "/applicationgroups", headers:=headers))).Count)
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/applicationgroups", headers:=headers))), Function(g) CStr(g("name")) = hp & "-DAG")
        ' Start menu items are named as paths, so only the last segment after / is compared.
        Assert.Equal("calc", CStr(JArray.Parse(Api.Text(Api.Send("GET", pool & $"/applicationgroups/{hp}-RAG/startmenuitems", headers:=headers)))(0)("name")).Split("/"c).Last)
        ' The PUT takes aliases of start menu items and returns the published applications, with
        ' the friendly name taken from the item.
        Dim apps = JArray.Parse(Api.Text(Api.Send("PUT", pool & $"/applicationgroups/{hp}-RAG/applications", "[""calc""]", headers)))
        Assert.Equal("Calculator", CStr(apps.Single()("properties")("friendlyName")))

        ' A desktop group's session desktop reads SessionDesktop until it is renamed.
        Assert.Equal("SessionDesktop", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool & $"/applicationgroups/{hp}-DAG/sessiondesktop", headers:=headers)))("friendlyName")))
        Assert.Equal("Desk", CStr(JObject.Parse(Api.Text(Api.Send("PUT", pool & $"/applicationgroups/{hp}-DAG/sessiondesktop", "{""friendlyName"":""Desk""}", headers)))("friendlyName")))
        ' Deleting the RemoteApp group leaves it NotFound.
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", pool & $"/applicationgroups/{hp}-RAG", headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", pool & $"/applicationgroups/{hp}-RAG", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub SessionHostsAreListedStoppedFromNewSessionsAndRemoved()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim pool = SeedHostPool(Name("hp"))
        ' VMName is the first label of the host name vm1.rv.local.
        Assert.Equal("vm1", CStr(JArray.Parse(Api.Text(Api.Send("GET", pool & "/sessionhosts", headers:=headers))).Single()("properties")("VMName")))
        ' Host names go in the body and the flag in the query string, and the changed hosts are
        ' returned.
        Dim hosts = JArray.Parse(Api.Text(Api.Send("PUT", pool & "/sessionhosts/allownewsession?allowNewSession=false", "[""vm1.rv.local""]", headers)))
        Assert.False(CBool(hosts.Single()("properties")("allowNewSession")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", pool & "/sessionhosts/vm1.rv.local/manage", "", headers).StatusCode)
        ' Even with removeFromHostPoolOnly=true, the host leaves the pool, so it is NotFound
        ' afterwards.
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", pool & "/sessionhosts/vm1.rv.local?removeFromHostPoolOnly=true", headers:=headers).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", pool & "/sessionhosts/vm1.rv.local", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub ApplicationGroupsAreCreatedInAWorkspaceAndChanged()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim hp = Name("hp")
        Dim pool = SeedHostPool(hp)
        Dim ws = "rvcl"
        ' A group created under workspace and pool is also listed on that workspace.
        Dim created = Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}/hostpools/{hp}/applicationgroups/{hp}-RAG", "{""properties"":{""friendlyName"":""Apps"",""applicationGroupType"":""RemoteApp""}}", headers)
        Assert.Equal("RemoteApp", CStr(JObject.Parse(Api.Text(created))("properties")("applicationGroupType")))
        Assert.Contains(hp & "-RAG", JObject.Parse(Api.Text(Api.Send("GET", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", headers:=headers)))("appGroups").Select(Function(g) CStr(g)))
        ' The pool already has its -DAG group from SeedHostPool, so a second Desktop group is
        ' refused.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}/hostpools/{hp}/applicationgroups/{hp}-DAG2", "{""properties"":{""applicationGroupType"":""Desktop""}}", headers).StatusCode)

        Dim user = JObject.Parse(AdminSignIn.StandIn("POST", $"graph.windows.net/{Tenant}/users", $"{{""userPrincipalName"":""{hp}@rv.local""}}"))
        ' A role assignment on -RAG makes the seeded user a member, so the following PUT has a
        ' member to remove.
        AdminSignIn.StandIn("PUT", Rg & $"applicationGroups/{hp}-RAG/providers/Microsoft.Authorization/roleAssignments/{Guid.NewGuid()}", $"{{""properties"":{{""roleDefinitionId"":""/providers/Microsoft.Authorization/roleDefinitions/1d18fff3-a72a-46b5-b4a9-0b38a3cd7e63"",""principalId"":""{user("objectId")}""}}}}")
        ' The PUT sets properties, members and remote applications as sent, and empty lists leave
        ' no members.
        Dim changed = JObject.Parse(Api.Text(Api.Send("PUT", pool & $"/applicationgroups/{hp}-RAG", "{""properties"":{""friendlyName"":""Apps2""},""members"":{""Users"":[],""Groups"":[]},""remoteApplications"":[]}", headers)))
        Assert.Equal("Apps2", CStr(changed("properties")("friendlyName")))
        Assert.Empty(changed("members")("Users"))

        ' A user made through the API for rvcl is named with its login identifier, and can be a member.
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", "User/CloudWorkspace/rvcl", $"[{{""FirstName"":""F{hp}"",""LastName"":""L"",""UserName"":""{hp}"",""CreatedBy"":""tests""}}]", headers).StatusCode)
        AdminSignIn.StandIn("POST", $"graph.windows.net/{Tenant}/users", $"{{""userPrincipalName"":""{hp}@rvcl.local""}}")
        ' Naming that principal in members.Users adds it to the group.
        changed = JObject.Parse(Api.Text(Api.Send("PUT", pool & $"/applicationgroups/{hp}-RAG", $"{{""properties"":{{""friendlyName"":""Apps2""}},""members"":{{""Users"":[""{hp}@rvcl.local""],""Groups"":[]}},""remoteApplications"":[]}}", headers)))
        Assert.Equal(hp & "@rvcl.local", CStr(changed("members")("Users").Single()))
    End Sub

    <Fact>
    Public Sub HostPoolsAreCreatedWithTheirDesktopGroupAndGetSessionHostsRequested()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim hp = Name("hp")
        Dim pool = $"WVDv2/rvcl/sites/Site1/hostpools/{hp}"
        Dim body = "{""properties"":{""friendlyName"":""HP"",""hostPoolType"":""Pooled"",""loadBalancerType"":""BreadthFirst""},""vmTemplate"":{""TemplateName"":""Name1"",""MachineSize"":""Name1"",""StorageType"":""StorageTypes1"",""Quantity"":1}}"
        ' Shared is not one of the v2 host pool types (Pooled, Personal), so the swapped body is
        ' BadRequest and nothing is created.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", pool & "?workspaceName=rvcl", body.Replace("Pooled", "Shared"), headers).StatusCode)
        ' workspaceName ties the new pool to the rvcl workspace, which is read back as
        ' properties.workspace.
        Dim created = JObject.Parse(Api.Text(Api.Send("POST", pool & "?workspaceName=rvcl", body, headers)))
        Assert.Equal("rvcl", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool, headers:=headers)))("properties")("workspace")))
        Assert.False(String.IsNullOrEmpty(CStr(created("properties")("registrationInfo")("token"))))
        ' Posting the same pool name again is Conflict.
        Assert.Equal(HttpStatusCode.Conflict, Api.Send("POST", pool & "?workspaceName=rvcl", body, headers).StatusCode)
        ' Creation also makes exactly one application group, of type Desktop.
        Assert.Equal("Desktop", CStr(JArray.Parse(Api.Text(Api.Send("GET", pool & "/applicationgroups", headers:=headers))).Single()("properties")("applicationGroupType")))
        ' The template fields request session hosts for an existing pool, while Quantity 0 is
        ' BadRequest.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", pool & "/sessionhosts", "{""TemplateName"":""Name1"",""MachineSize"":""Name1"",""StorageType"":""StorageTypes1"",""Quantity"":1}", headers).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", pool & "/sessionhosts", "{""TemplateName"":""Name1"",""Quantity"":0}", headers).StatusCode)
    End Sub

    <Fact>
    Public Sub ClassicHostPoolsAreMigrated()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim hp = Name("v1")
        ' The classic broker is seeded directly, and tenant and pool share the name hp.
        Const Broker As String = "rdbroker.wvd.microsoft.com/RdsManagement/V1/TenantGroups/Default%20Tenant%20Group/Tenants/"
        AdminSignIn.StandIn("POST", Broker & hp, "{}")
        ' loadBalancerType 1 is read back after migration as DepthFirst.
        AdminSignIn.StandIn("POST", Broker & hp & "/HostPools/" & hp, "{""maxSessionLimit"":5,""loadBalancerType"":1,""friendlyName"":""Classic""}")
        ' The classic desktop group's assigned user is also seeded in the directory, and it
        ' becomes a member of the new pool.
        AdminSignIn.StandIn("POST", Broker & hp & "/HostPools/" & hp & "/AppGroups/Desktop%20Application%20Group/AssignedUsers/" & hp & "@rv.local", "{}")
        AdminSignIn.StandIn("POST", $"graph.windows.net/{Tenant}/users", $"{{""userPrincipalName"":""{hp}@rv.local""}}")
        ' The migrated pool is named hp & "-v2" and is placed in the rvcl workspace given in the
        ' query string.
        Dim migrated = JObject.Parse(Api.Text(Api.Send("PUT", $"WVDv2/v1migration/rvcl/{hp}?workspaceName=rvcl", "", headers)))
        Assert.Equal(hp & "-v2", CStr(migrated("name")))
        Assert.Equal("DepthFirst", CStr(migrated("properties")("loadBalancerType")))
        Dim pool = $"WVDv2/rvcl/sites/Site1/hostpools/{hp}-v2"
        Assert.Equal(hp & "@rv.local", CStr(JObject.Parse(Api.Text(Api.Send("GET", pool & "/members", headers:=headers)))("Users").Single()))
        ' Repeating the migration of the same classic pool is answered NotFound.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("PUT", $"WVDv2/v1migration/rvcl/{hp}?workspaceName=rvcl", "", headers).StatusCode)
    End Sub

End Class
