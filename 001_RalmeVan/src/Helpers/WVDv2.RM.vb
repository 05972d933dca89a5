Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Models.WVDv2

Namespace Helpers
    ''' <summary>
    ''' The Azure Resource Manager calls of WVDv2 (Microsoft.DesktopVirtualization in the site's
    ''' resource group). A company's workspaces and host pools carry its code in the tag CompanyCode.
    ''' </summary>
    Partial Public Class WVDv2

        ''' <summary>
        ''' Builds the relative Resource Manager path of the site's DesktopVirtualization provider,
        ''' which most paths below extend. It has no host or api-version; rmCall adds both, so the
        ''' result must start with "/" and not "http".
        ''' </summary>
        Private Function siteBase(site As site) As String
            Return $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization"
        End Function

        ''' <summary>One call to Resource Manager; the reply's JSON as T (Nothing for a 404 when notFoundIsNothing).</summary>
        Private Async Function rmCall(Of T)(method As String, token As String, path As String, Optional body As Object = Nothing, Optional apiVersion As String = Nothing, Optional notFoundIsNothing As Boolean = False) As Task(Of T)
            ' A path starting with "http" is used unchanged, which is how rmList's nextLink pages
            ' pass through. Otherwise the host is prefixed and api-version is appended with "&" or
            ' "?" as needed. For example, "…/hostPools/hp1?force=true" gets "&api-version=…",
            ' while "…/hostPools/hp1" gets "?api-version=…".
            Dim url = If(path.StartsWith("http"), path, $"{azureRMAPI}{path}{If(path.Contains("?"), "&", "?")}api-version={If(apiVersion, wvdRMAPIVersion)}")
            Dim request As HttpWebRequest = WebRequest.Create(url)
            request.Method = method
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {token}")
            ' The body is serialized with null members dropped, so a PATCH sends only the fields
            ' that were set and leaves the rest of the resource as it is.
            If body IsNot Nothing Then
                Using writer As New StreamWriter(Await request.GetRequestStreamAsync())
                    writer.Write(JsonConvert.SerializeObject(body, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}))
                End Using
            ElseIf method <> "GET" AndAlso method <> "DELETE" Then
                ' A POST, PUT or PATCH without a body, such as the provider register call, still
                ' states a zero length; GET and DELETE are left without one.
                request.ContentLength = 0
            End If
            Try
                Using response = Await request.GetResponseAsync(), reader As New StreamReader(response.GetResponseStream())
                    Dim text = reader.ReadToEnd()
                    ' An empty reply, as a DELETE or an accepted operation may give, yields
                    ' Nothing for T instead of a deserialization attempt.
                    Return If(String.IsNullOrWhiteSpace(text), Nothing, JsonConvert.DeserializeObject(Of T)(text))
                End Using
            Catch ex As WebException When notFoundIsNothing AndAlso TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
                ' Only a 404, and only when the caller asked for it, becomes Nothing. The error
                ' response is closed here because it is not read; every other WebException reaches
                ' the caller.
                ex.Response.Close()
                Return Nothing
            End Try
        End Function

        ''' <summary>Every page of a Resource Manager list.</summary>
        Private Async Function rmList(Of T)(token As String, path As String, Optional apiVersion As String = Nothing) As Task(Of List(Of T))
            ' Pages are collected in order into one list. The loop stops at the first page without
            ' a nextLink.
            Dim result As New List(Of T)
            Do
                Dim page = Await rmCall(Of JObject)("GET", token, path, apiVersion:=apiVersion)
                ' A page without a "value" array adds nothing but still lets the loop check for a
                ' nextLink.
                If page("value") IsNot Nothing Then result.AddRange(page("value").ToObject(Of List(Of T))())
                ' The nextLink is a full URL that rmCall uses unchanged, so apiVersion only shapes
                ' the first request. A missing nextLink gives Nothing, which ends the loop.
                path = CStr(page("nextLink"))
            Loop While Not String.IsNullOrEmpty(path)
            Return result
        End Function

        ''' <summary>The company's resources of one type in the site (or every supported site), by name when one is given.</summary>
        Private Async Function companyResources(token As String, companyCode As String, site As site, kind As String, name As String) As Task(Of List(Of KeyValuePair(Of site, JObject)))
            ' Pairs each match with its site so callers can format it or act on it in the right
            ' subscription and resource group.
            Dim result As New List(Of KeyValuePair(Of site, JObject))
            ' When no site is given, every site returned for the company is searched. Each site
            ' costs one full list of that resource type.
            For Each s In If(site Is Nothing, getWVDSupportedSites(companyCode), New List(Of site) From {site})
                For Each item In Await rmList(Of JObject)(token, $"{siteBase(s)}/{kind}")
                    ' Ownership is decided only by the CompanyCode tag, which must match exactly.
                    ' The name filter ignores case and is skipped when the name is empty. For
                    ' example, "HP1" matches a pool named "hp1" if its tag equals companyCode.
                    If CStr(item.SelectToken("tags.CompanyCode")) = companyCode AndAlso (String.IsNullOrEmpty(name) OrElse String.Equals(CStr(item("name")), name, StringComparison.InvariantCultureIgnoreCase)) Then
                        result.Add(New KeyValuePair(Of site, JObject)(s, item))
                    End If
                Next
            Next
            Return result
        End Function

        Public Async Function getProvider(token As String, subscriptionId As String, providerNamespace As String) As Task(Of provider)
            ' Uses the fixed provider api-version rather than the WVD one; registerProviderAndWait
            ' polls through this call.
            Return Await rmCall(Of provider)("GET", token, $"/subscriptions/{subscriptionId}/providers/{providerNamespace}", apiVersion:="2020-06-01")
        End Function

        Private Function formatWorkspace(site As site, rm As JObject) As workspace
            Dim result = rm.ToObject(Of workspace)()
            result.site = site
            ' Keeps only the last path segment of each reference, so ".../applicationGroups/ag1"
            ' becomes "ag1". A workspace without references gets an empty list, not Nothing.
            result.appGroups = If(result.properties?.applicationGroupReferences, New List(Of String)).Select(Function(r) r.Split("/"c).Last).ToList()
            Return result
        End Function

        ''' <summary>The company's workspaces; with a name, Nothing when there is none.</summary>
        Public Async Function getWorkspaces(token As String, companyCode As String, site As site, workspaceName As String) As Task(Of List(Of workspace))
            Dim found = (Await companyResources(token, companyCode, site, "workspaces", workspaceName)).Select(Function(f) formatWorkspace(f.Key, f.Value)).ToList()
            ' Distinguishes a lookup by name, which gives Nothing when absent, from a full
            ' listing, which may be an empty list.
            Return If(found.Count = 0 AndAlso Not String.IsNullOrEmpty(workspaceName), Nothing, found)
        End Function

        Public Async Function postWorkspace(token As String, site As site, companyCode As String, workspaceName As String, workspace As newWorkspace) As Task(Of workspace)
            ' The CompanyCode tag set here is what companyResources filters on later. Without it
            ' the new workspace would not be returned by getWorkspaces.
            Dim body As New JObject From {{"location", site.wvdMetadataLocation}, {"tags", New JObject From {{"CompanyCode", companyCode}}},
                {"properties", JObject.FromObject(New With {workspace.description, workspace.friendlyName})}}
            Return formatWorkspace(site, Await rmCall(Of JObject)("PUT", token, $"{siteBase(site)}/workspaces/{workspaceName}", body))
        End Function

        Public Async Function patchWorkspace(token As String, site As site, companyCode As String, workspaceName As String, workspace As updateRMWorkspace) As Task(Of workspace)
            ' The caller's update object is sent as the PATCH body with nulls omitted. The reply
            ' is formatted like a listed workspace.
            Return formatWorkspace(site, Await rmCall(Of JObject)("PATCH", token, $"{siteBase(site)}/workspaces/{workspaceName}", workspace))
        End Function

        Public Async Function getRMApplicationGroups(token As String, site As site, applicationGroupName As String) As Task(Of List(Of rmApplicationGroup))
            Dim groups = Await rmList(Of rmApplicationGroup)(token, $"{siteBase(site)}/applicationGroups")
            ' No company filter is applied here, and the name comparison is case-sensitive, unlike
            ' companyResources. An empty name returns every group in the site.
            Return groups.FindAll(Function(g) String.IsNullOrEmpty(applicationGroupName) OrElse g.name = applicationGroupName)
        End Function

        Public Async Function getRMSessionHosts(token As String, site As site, hostPoolName As String, Optional nextLink As String = "") As Task(Of List(Of rmSessionHost))
            ' A non-empty nextLink resumes from that page instead of starting from the host pool's
            ' sessionHosts list.
            Return Await rmList(Of rmSessionHost)(token, If(String.IsNullOrEmpty(nextLink), $"{siteBase(site)}/hostPools/{hostPoolName}/sessionHosts", nextLink))
        End Function

        ''' <summary>The company's host pools, formatted; by name when one is given.</summary>
        Public Async Function getHostPools(token As String, companyCode As String, Optional site As site = Nothing, Optional hostPoolName As String = "") As Task(Of List(Of hostpool))
            Dim found = Await companyResources(token, companyCode, site, "hostPools", hostPoolName)
            ' A named pool that is not found gives Nothing; with no name, an empty list goes on to
            ' formatting.
            If found.Count = 0 AndAlso Not String.IsNullOrEmpty(hostPoolName) Then Return Nothing
            ' The raw JSON is converted to rmHostPool before formatting. The same site, possibly
            ' Nothing, is passed on.
            Return Await formatRMHostPoolsAsync(companyCode, token, found.Select(Function(f) f.Value.ToObject(Of rmHostPool)()).ToList(), site)
        End Function

        Public Async Function postHostPool(token As String, companyCode As String, site As site, hostPoolName As String, hostPool As newHostPool, maxSessionLimit As Integer) As Task(Of hostpool)
            Dim p = hostPool.properties
            Dim body As New JObject From {{"location", site.wvdMetadataLocation}, {"tags", New JObject From {{"CompanyCode", companyCode}}},
                {"properties", JObject.FromObject(New With {p.description, p.friendlyName, p.hostPoolType, p.loadBalancerType, p.personalDesktopAssignmentType, maxSessionLimit, p.validationEnvironment})}}
            Dim created = Await rmCall(Of rmHostPool)("PUT", token, $"{siteBase(site)}/hostPools/{hostPoolName}", body)
            ' Diagnostics use the type and name from the PUT reply, so they point at the pool as
            ' Resource Manager names it.
            If p.diagnosticsEnabled Then Await PutDiagnosticSettings(token, site, created.type, created.name)
            ' The pool is read back through getHostPools so the caller gets the same formatted
            ' shape as a listing. That lookup relies on the CompanyCode tag just written.
            Return (Await getHostPools(token, companyCode, site, hostPoolName)).First
        End Function

        Public Async Function deleteHostPool(token As String, companyCode As String, site As site, hostPoolName As String) As Task
            ' force=true is passed in the query; rmCall then appends the api-version with "&".
            Await rmCall(Of JObject)("DELETE", token, $"{siteBase(site)}/hostPools/{hostPoolName}?force=true")
        End Function

        ''' <summary>A new registration token for the host pool (valid a day).</summary>
        Public Async Function putRegistrationInfo(token As String, site As site, hostPoolName As String) As Task(Of registrationInfo)
            ' The token expires one day after the current UTC time. "Update" asks for a new token
            ' rather than keeping an existing one. Only registrationInfo is sent, nested under
            ' properties.
            Dim body As New JObject From {{"properties", New JObject From {{"registrationInfo", JObject.FromObject(New newRegistrationInfo With {.expirationTime = Date.UtcNow.AddDays(1), .registrationTokenOperation = "Update"})}}}}
            ' The new token is read from the PATCH reply's host pool properties, not fetched
            ' separately.
            Return (Await rmCall(Of rmHostPool)("PATCH", token, $"{siteBase(site)}/hostPools/{hostPoolName}", body)).properties.registrationInfo
        End Function

        Public Async Function getUserSessions(token As String, site As site, hostPoolName As String) As Task(Of List(Of userSession))
            Return formatRMUserSessions(Await rmList(Of rmUserSession)(token, $"{siteBase(site)}/hostPools/{hostPoolName}/userSessions"))
        End Function

        Public Async Function deleteRMUserSession(token As String, site As site, hostPoolName As String, sessionHostName As String, sessionId As Integer) As Task
            ' The session is addressed through its session host and numeric id, with force=true.
            Await rmCall(Of JObject)("DELETE", token, $"{siteBase(site)}/hostPools/{hostPoolName}/sessionHosts/{sessionHostName}/userSessions/{sessionId}?force=true")
        End Function

        Public Async Function deleteSessionHost(token As String, companyCode As String, site As site, hostPoolName As String, sessionHostName As String) As Task
            Await rmCall(Of JObject)("DELETE", token, $"{siteBase(site)}/hostPools/{hostPoolName}/sessionHosts/{sessionHostName}?force=true")
        End Function

        Public Async Function deregisterSessionHost(token As String, companyCode As String, site As site, hostPool As hostpool, sessionHost As sessionHost) As Task
            ' Only the pool and host names are used from the objects passed in.
            Await deleteSessionHost(token, companyCode, site, hostPool.name, sessionHost.name)
        End Function

        ''' <summary>The company's application groups (of its host pools), with their members when a Graph token is given; Nothing for a name that is not found.</summary>
        Public Async Function getApplicationGroups(token As String, graphToken As String, companyCode As String, site As site, hostPoolName As String, Optional applicationGroupName As String = "") As Task(Of List(Of applicationGroup))
            Dim result As New List(Of applicationGroup)
            For Each s In If(site Is Nothing, getWVDSupportedSites(companyCode), New List(Of site) From {site})
                ' Company ownership of application groups comes from their host pools. The
                ' lowercased ids of the company's pools in this site, narrowed by hostPoolName
                ' when given, form the allow list.
                Dim pools = (Await companyResources(token, companyCode, s, "hostPools", hostPoolName)).Select(Function(f) CStr(f.Value("id")).ToLowerInvariant()).ToList()
                For Each g In Await getRMApplicationGroups(token, s, applicationGroupName)
                    ' Groups whose hostPoolArmPath is missing or points at another pool are
                    ' skipped; both sides are lowercased so case differences do not matter.
                    If Not pools.Contains(If(g.properties.hostPoolArmPath, "").ToLowerInvariant()) Then Continue For
                    Dim group As New applicationGroup With {.name = g.name, .site = s, .properties = New applicationGroupProperties With {.description = g.properties.description,
                        .friendlyName = g.properties.friendlyName, .applicationGroupType = g.properties.applicationGroupType,
                        .hostPool = g.properties.hostPoolArmPath.Split("/"c).Last, .workspace = If(g.properties.workspaceArmPath, "").Split("/"c).Last}}
                    ' Any diagnostic setting on the group counts as enabled, not only the one
                    ' named "wvd".
                    group.properties.diagnosticsEnabled = (Await GetDiagnosticSettings(token, s, g.type, g.name)).value.Count > 0
                    ' Applications are loaded only for RemoteApp groups; other groups keep
                    ' remoteApplications unset.
                    If g.properties.applicationGroupType = "RemoteApp" Then group.remoteApplications = Await getRemoteApplications(token, s, g.name)
                    ' Members need Graph lookups, so they are filled only when a Graph token is
                    ' given; otherwise members stays unset.
                    If graphToken IsNot Nothing Then group.members = Await applicationGroupMembersOf(token, graphToken, s, g.id)
                    result.Add(group)
                Next
            Next
            ' Nothing only when a group name was asked for and nothing matched; otherwise the
            ' list, which may be empty.
            Return If(result.Count = 0 AndAlso Not String.IsNullOrEmpty(applicationGroupName), Nothing, result)
        End Function

        Public Async Function getApplicationGroups(token As String, companyCode As String, site As site, hostPoolName As String) As Task(Of List(Of applicationGroup))
            ' Lists all of the pool's groups without members, since no Graph token is given.
            Return Await getApplicationGroups(token, Nothing, companyCode, site, hostPoolName, "")
        End Function

        Public Async Function postApplicationGroup(token As String, site As site, workspaceName As String, hostPoolName As String, applicationGroupName As String, applicationGroup As newApplicationGroup) As Task
            Dim p = applicationGroup.properties
            ' No CompanyCode tag is set. The group is tied to the company through hostPoolArmPath,
            ' which getApplicationGroups matches against the company's pools. Both ARM paths are
            ' built in the same site.
            Dim body As New JObject From {{"location", site.wvdMetadataLocation}, {"properties", JObject.FromObject(New With {p.description, p.friendlyName, p.applicationGroupType,
                .hostPoolArmPath = $"{siteBase(site)}/hostPools/{hostPoolName}", .workspaceArmPath = $"{siteBase(site)}/workspaces/{workspaceName}"})}}
            Dim created = Await rmCall(Of rmApplicationGroup)("PUT", token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}", body)
            If p.diagnosticsEnabled Then Await PutDiagnosticSettings(token, site, created.type, created.name)
        End Function

        Public Async Function patchApplicationGroup(token As String, site As site, hostPoolName As String, applicationGroupName As String, applicationGroup As updateRMApplicationGroup) As Task
            ' Only description and friendlyName are sent; the type and the host pool link are left
            ' as they are.
            Dim updated = Await rmCall(Of rmApplicationGroup)("PATCH", token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}", New With {.properties = New With {applicationGroup.properties.description, applicationGroup.properties.friendlyName}})
            ' Each patch brings diagnostics in line with the flag. Turning it off is harmless when
            ' no setting exists, because DeleteDiagnosticSettings treats 404 as done.
            If applicationGroup.properties.diagnosticsEnabled Then
                Await PutDiagnosticSettings(token, site, updated.type, updated.name)
            Else
                Await DeleteDiagnosticSettings(token, site, updated.type, updated.name)
            End If
        End Function

        Public Async Function deleteApplicationGroups(token As String, companyCode As String, site As site, hostPoolName As String, applicationGroupName As String) As Task
            Await rmCall(Of JObject)("DELETE", token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}")
        End Function

        Public Async Function deleteApplicationGroup(token As String, partnerId As Integer, companyCode As String, site As site, hostPoolName As String, applicationGroupName As String) As Task
            ' Forwards to deleteApplicationGroups; only site and applicationGroupName shape the
            ' DELETE.
            Await deleteApplicationGroups(token, companyCode, site, hostPoolName, applicationGroupName)
        End Function

        ''' <summary>Adds the application group to the workspace's references.</summary>
        Public Async Function putWorkspaceApplicationGroupReference(token As String, site As site, workspaceName As String, applicationGroupName As String) As Task
            ' Read-modify-write: the current references are read so the PATCH can send the whole
            ' list back with the new one added.
            Dim workspace = Await rmCall(Of rmWorkspace)("GET", token, $"{siteBase(site)}/workspaces/{workspaceName}")
            Dim references = If(workspace.properties.applicationGroupReferences, New List(Of String))
            Dim reference = $"{siteBase(site)}/applicationGroups/{applicationGroupName}"
            ' Duplicates are avoided without regard to case. When the group is already referenced,
            ' the same list is sent back unchanged.
            If Not references.Contains(reference, StringComparer.InvariantCultureIgnoreCase) Then references.Add(reference)
            Await rmCall(Of JObject)("PATCH", token, $"{siteBase(site)}/workspaces/{workspaceName}", New With {.properties = New With {.applicationGroupReferences = references}})
        End Function

        Public Async Function getSessionDesktop(token As String, site As site, applicationGroupName As String) As Task(Of sessionDesktop)
            Return formatSessionDesktop(Await rmCall(Of rmSessionDesktops)("GET", token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}/desktops"))
        End Function

        Public Async Function patchrmSessionDesktop(token As String, site As site, applicationGroupName As String, desktop As updateRMSessionDesktop) As Task
            ' The desktop is addressed by the fixed name SessionDesktop under the group.
            Await rmCall(Of JObject)("PATCH", token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}/desktops/SessionDesktop", desktop)
        End Function

        Public Async Function getRemoteApplications(token As String, site As site, applicationGroupName As String) As Task(Of List(Of remoteApplication))
            Return formatRMRemoteApplications(Await rmList(Of rmRemoteApplication)(token, $"{siteBase(site)}/applicationGroups/{applicationGroupName}/applications"))
        End Function

        Public Async Function getRMStartMenuApplications(token As String, site As site, applicationGroupName As String, nextLink As String) As Task(Of List(Of rmStartMenuApplication))
            Return Await rmList(Of rmStartMenuApplication)(token, If(String.IsNullOrEmpty(nextLink), $"{siteBase(site)}/applicationGroups/{applicationGroupName}/startMenuItems", nextLink))
        End Function

        ''' <summary>Makes the RemoteApp group publish exactly the named start-menu applications; the error text, "" when all went well.</summary>
        Public Async Function updateRMRemoteApplications(token As String, site As site, applicationGroupName As String, remoteApplications As List(Of String)) As Task(Of String)
            Dim path = $"{siteBase(site)}/applicationGroups/{applicationGroupName}/applications"
            ' Published applications are named "group/app", so only the part after the last "/" is
            ' compared with the requested names.
            Dim published = (Await rmList(Of rmRemoteApplication)(token, path)).Select(Function(a) a.name.Split("/"c).Last).ToList()
            Dim startMenu = Await getRMStartMenuApplications(token, site, applicationGroupName, "")
            Dim errors As New List(Of String)
            ' Removals come first: every published application not in the request, compared
            ' without regard to case, is deleted. ToList fixes the set before the loop starts.
            For Each name In published.Where(Function(n) Not remoteApplications.Contains(n, StringComparer.InvariantCultureIgnoreCase)).ToList()
                Await rmCall(Of JObject)("DELETE", token, $"{path}/{name}")
            Next
            ' Worked case: published {A, B} and requested {b, C}. A is deleted above, B is kept,
            ' and C is added only if a start-menu item named C exists; otherwise its message joins
            ' the error text.
            For Each name In remoteApplications.Where(Function(n) Not published.Contains(n, StringComparer.InvariantCultureIgnoreCase))
                Dim item = startMenu.Find(Function(m) m.name.Split("/"c).Last.Equals(name, StringComparison.InvariantCultureIgnoreCase))
                If item Is Nothing Then
                    errors.Add($"The application {name} is not found in the start menu of the session hosts.")
                    Continue For
                End If
                ' Path, arguments and icon are copied from the start-menu item. The command line
                ' setting is always DoNotAllow, and the application is always shown in the portal.
                Await rmCall(Of JObject)("PUT", token, $"{path}/{name}", New newRMRemoteApplication With {.properties = New newRMRemoteApplicationProperties With {
                    .friendlyName = item.properties.friendlyName, .filePath = item.properties.filePath, .commandLineSetting = "DoNotAllow", .commandLineArguments = item.properties.commandLineArguments,
                    .showInPortal = True, .iconPath = item.properties.iconPath, .iconIndex = item.properties.iconIndex}})
            Next
            ' The messages are joined with spaces, so no missing applications gives "".
            Return String.Join(" ", errors)
        End Function

        ' Members: role assignments of "Desktop Virtualization User" on the application group, with names from Azure AD Graph.
        Private Const desktopVirtualizationUserRole As String = "1d18fff3-a72a-46b5-b4a9-0b38a3cd7e63"

        Private Async Function graphCall(Of T)(method As String, graphToken As String, site As site, path As String, Optional body As Object = Nothing) As Task(Of T)
            ' Graph calls reuse rmCall with the Graph token. The path is put under the site's
            ' tenant, and api-version 1.6 is appended with "&" or "?".
            Return Await rmCall(Of T)(method, graphToken, $"{graphWindowsAPI}/{site.tenantId}/{path}{If(path.Contains("?"), "&", "?")}api-version=1.6", body)
        End Function

        ''' <summary>The Azure AD object of a user (by user principal name) or a group (by display name).</summary>
        Private Async Function directoryObject(graphToken As String, site As site, name As String) As Task(Of tenantObject)
            ' A name containing "@" is looked up as a user principal name; any other name is
            ' looked up as a group display name. The name goes into the OData filter as given.
            Dim filter = If(name.Contains("@"), $"users?$filter=userPrincipalName eq '{name}'", $"groups?$filter=displayName eq '{name}'")
            Dim found = Await graphCall(Of tenantObjects)("GET", graphToken, site, filter)
            ' No match throws with a readable message. With several matches the first is used.
            If found.value.Count = 0 Then Throw New Exception($"The user or group {name} is not found in Azure AD.")
            Return found.value.First
        End Function

        Private Async Function roleAssignments(token As String, applicationGroupId As String) As Task(Of List(Of roleDefinition))
            ' Role assignments are listed at the application group's scope. Only those whose
            ' roleDefinitionId ends with the Desktop Virtualization User role id are kept.
            ' applicationGroupId is an ARM path, and rmCall prefixes the host.
            Return (Await rmList(Of roleDefinition)(token, $"{applicationGroupId}/providers/Microsoft.Authorization/roleAssignments", "2015-07-01")).FindAll(Function(r) r.properties.roleDefinitionId.EndsWith(desktopVirtualizationUserRole))
        End Function

        Private Async Function applicationGroupMembersOf(token As String, graphToken As String, site As site, applicationGroupId As String) As Task(Of applicationGroupMembers)
            Dim members As New applicationGroupMembers With {.Users = New List(Of String), .Groups = New List(Of String)}
            Dim ids = (Await roleAssignments(token, applicationGroupId)).Select(Function(r) r.properties.principalId).ToList()
            ' No assignments gives empty lists without a Graph call.
            If ids.Count = 0 Then Return members
            ' All principal ids are resolved in one POST instead of one lookup per id.
            Dim found = Await graphCall(Of tenantObjects)("POST", graphToken, site, "getObjectsByObjectIds", New objectIds With {.objectIds = ids})
            For Each o In found.value
                ' Users are listed by user principal name. Every other object type, groups
                ' included, is listed by display name.
                If o.objectType = "User" Then members.Users.Add(o.userPrincipalName) Else members.Groups.Add(o.displayName)
            Next
            Return members
        End Function

        Public Async Function putApplicationGroupMember(token As String, graphToken As String, site As site, applicationGroupName As String, member As String) As Task
            Dim groupId = $"{siteBase(site)}/applicationGroups/{applicationGroupName}"
            Dim principal = Await directoryObject(graphToken, site, member)
            ' If the principal already holds this role on the group, nothing is done, so repeated
            ' calls add no duplicate assignment.
            If (Await roleAssignments(token, groupId)).Any(Function(r) r.properties.principalId = principal.objectId) Then Return
            ' A role assignment's name must be a new GUID. The role definition is referenced at
            ' subscription scope while the assignment is created at the application group's scope.
            Await rmCall(Of JObject)("PUT", token, $"{groupId}/providers/Microsoft.Authorization/roleAssignments/{Guid.NewGuid()}", New newRoleDefinition With {.properties = New newRoleDefinitionProperties With {
                .roleDefinitionId = $"/subscriptions/{site.subscriptionId}/providers/Microsoft.Authorization/roleDefinitions/{desktopVirtualizationUserRole}", .principalId = principal.objectId}}, "2015-07-01")
        End Function

        Public Async Function deleteApplicationGroupMember(token As String, graphToken As String, site As site, applicationGroupName As String, member As String) As Task
            Dim groupId = $"{siteBase(site)}/applicationGroups/{applicationGroupName}"
            Dim principal = Await directoryObject(graphToken, site, member)
            ' Every assignment of this role held by the principal on the group is removed; none
            ' found means no call.
            For Each assignment In (Await roleAssignments(token, groupId)).FindAll(Function(r) r.properties.principalId = principal.objectId)
                ' The assignment id is a full ARM path, so rmCall only adds the host and the
                ' role-assignment api-version.
                Await rmCall(Of JObject)("DELETE", token, assignment.id, apiVersion:="2015-07-01")
            Next
        End Function

        ''' <summary>The users and groups of the host pool's application groups.</summary>
        Public Async Function getHostPoolUsers(token As String, graphToken As String, companyCode As String, site As site, hostPoolName As String) As Task(Of applicationGroupMembers)
            Dim members As New applicationGroupMembers With {.Users = New List(Of String), .Groups = New List(Of String)}
            ' Members come from every company application group of the pool, fetched with the
            ' Graph token. The If guards the Nothing that getApplicationGroups returns for an
            ' unknown group name.
            For Each g In If(Await getApplicationGroups(token, graphToken, companyCode, site, hostPoolName, ""), New List(Of applicationGroup))
                ' Union drops duplicates, such as a user granted through two application groups,
                ' using the default case-sensitive comparison.
                members.Users = members.Users.Union(g.members.Users).ToList()
                members.Groups = members.Groups.Union(g.members.Groups).ToList()
            Next
            Return members
        End Function

        ''' <summary>Takes the session host out of the pool and has its virtual machine register again with a new token; the error text, "" when all went well.</summary>
        Public Async Function reRegisterSessionHost(token As String, companyCode As String, site As site, hostPoolName As String, sessionHostName As String) As Task(Of String)
            ' The order matters: the host entry is removed first, then a new token is issued, and
            ' the machine re-registers with that token.
            Await deleteSessionHost(token, companyCode, site, hostPoolName, sessionHostName)
            Dim registration = Await putRegistrationInfo(token, site, hostPoolName)
            Dim client = QuadaRixWS.CWManager(companyCode)
            Dim result As String
            Try
                ' The machine is addressed by the first label of the session host name, so
                ' "host1.example.local" becomes "host1".
                result = client.ApplyNewRegistrationToken(QuadaRixWS.GetAuthToken(companyCode), New QuadaRix.ArrayOfString From {sessionHostName.Split("."c).First()}, registration.token)
                ' The client is closed after a successful call. On any failure it is aborted and
                ' the exception is rethrown, so result is only returned from the success path.
                client.Close()
            Catch
                client?.Abort()
                Throw
            End Try
            Return result
        End Function

        Private Function diagnosticsPath(site As site, type As String, name As String) As String
            ' Diagnostic settings are an extension resource nested under the target. type is the
            ' full resource type, such as the one returned in a PUT reply, e.g.
            ' Microsoft.DesktopVirtualization/hostPools.
            Return $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/{type}/{name}/providers/microsoft.insights/diagnosticSettings"
        End Function

        Public Async Function GetDiagnosticSettings(token As String, site As site, type As String, name As String) As Task(Of diagnosticSettings)
            ' A 404 is not turned into Nothing here; it reaches the caller as a WebException.
            Return Await rmCall(Of diagnosticSettings)("GET", token, diagnosticsPath(site, type, name), apiVersion:="2017-05-01-preview")
        End Function

        ''' <summary>Sends the resource's logs (every category) to the site's Log Analytics workspace.</summary>
        Public Async Function PutDiagnosticSettings(token As String, site As site, type As String, name As String) As Task
            ' The same five log categories are enabled for every resource passed in.
            Dim logs = {"Checkpoint", "Error", "Management", "Connection", "HostRegistration"}.Select(Function(c) New diagnosticSettingLog With {.category = c, .enabled = True}).ToList()
            Dim body As New newdiagnosticSettings With {.properties = New diagnosticSettingProperties With {.logs = logs, .workspaceId = (Await logAnalyticsWorkspace(token, site)).id}}
            ' The setting is always named "wvd", the same name DeleteDiagnosticSettings removes.
            ' The Log Analytics workspace is found or created before the PUT.
            Await rmCall(Of JObject)("PUT", token, diagnosticsPath(site, type, name) & "/wvd", body, "2017-05-01-preview")
        End Function

        Public Async Function DeleteDiagnosticSettings(token As String, site As site, type As String, name As String) As Task
            ' notFoundIsNothing lets this run when no "wvd" setting exists.
            Await rmCall(Of JObject)("DELETE", token, diagnosticsPath(site, type, name) & "/wvd", apiVersion:="2017-05-01-preview", notFoundIsNothing:=True)
        End Function

        ''' <summary>Registers the resource provider in the subscription and waits (up to a minute) until it is Registered.</summary>
        Public Async Function registerProviderAndWait(token As String, subscriptionId As String, providerNamespace As String) As Task(Of Boolean)
            Await rmCall(Of JObject)("POST", token, $"/subscriptions/{subscriptionId}/providers/{providerNamespace}/register", apiVersion:="2020-06-01")
            ' Polls 30 times, 2 seconds apart, so it gives up after about a minute plus the call
            ' times. It returns False rather than throwing.
            For i = 1 To 30
                If (Await getProvider(token, subscriptionId, providerNamespace)).registrationState = "Registered" Then Return True
                Await Task.Delay(2000)
            Next
            Return False
        End Function

        ''' <summary>The site's Log Analytics workspace (the first in its resource group), made when there is none.</summary>
        Private Async Function logAnalyticsWorkspace(token As String, site As site) As Task(Of logAnalyticsWorkspace)
            Dim path = $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.OperationalInsights/workspaces"
            Dim existing = Await rmList(Of logAnalyticsWorkspace)(token, path, "2020-08-01")
            ' Any existing workspace in the resource group is reused, the first one listed.
            If existing.Count > 0 Then Return existing.First
            ' A new workspace uses the site's location rather than its WVD metadata location,
            ' keeps data 30 days, and uses the PerGB2018 pricing tier.
            Dim body As New newlogAnalyticsWorkspace With {.location = site.location, .properties = New newLogAnalyticsWorkspaceProperties With {.retentionInDays = 30, .sku = New logAnalyticsWorkspaceSku With {.name = "PerGB2018"}}}
            ' It is named after the resource group with "-wvd" appended, so a resource group "rg1"
            ' gives "rg1-wvd".
            Return Await rmCall(Of logAnalyticsWorkspace)("PUT", token, $"{path}/{site.resourceGroup}-wvd", body, "2020-08-01")
        End Function

        ''' <summary>The WVD connection and error records of the site's Log Analytics workspace between two dates (its first table).</summary>
        Public Async Function GetLogAnalyticsWorkspaceLogs(managementToken As String, logAnalyticsToken As String, site As site, startDate As Date, endDate As Date) As Task(Of logAnalyticsWorkspaceTable)
            ' The management token finds or creates the workspace; the separate Log Analytics
            ' token is used only for the query.
            Dim workspace = Await logAnalyticsWorkspace(managementToken, site)
            ' Both dates are written to the second with no offset and no time-zone conversion.
            ' Callers must therefore pass them in the time base the records use.
            Dim query = $"WVDConnections | union WVDErrors | where TimeGenerated between (datetime({startDate:yyyy-MM-ddTHH:mm:ss}) .. datetime({endDate:yyyy-MM-ddTHH:mm:ss})) | sort by TimeGenerated desc"
            ' The query is posted to the workspace's ARM id under /api/query with its own
            ' api-version. The id is relative, so rmCall adds the host.
            Dim result = Await rmCall(Of logAnalyticsWorkspaceTables)("POST", logAnalyticsToken, $"{workspace.id}/api/query", New With {query}, "2017-10-01")
            ' Only the first table is returned, or Nothing when the reply has none.
            Return result.tables.FirstOrDefault()
        End Function

    End Class
End Namespace
