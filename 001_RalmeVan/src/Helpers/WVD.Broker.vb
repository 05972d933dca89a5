Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports RalmeVan.Models.WVD

Namespace Helpers
    ''' <summary>The classic WVD members that the controllers call beyond the broker calls of WVD.*.vb.</summary>
    Partial Public Class WVD

        ''' <summary>The host pool's application groups (of "Default Tenant Group") with their users, and how many distinct users they have.</summary>
        Public Async Function GetHostPoolUsers(wvdAccessToken As String, tenantName As String, hostPoolName As String) As Task(Of HostPoolUsers)
            Dim groups = Await GetHostPoolAppGroups(wvdAccessToken, tenantName, "Default Tenant Group", hostPoolName)
            Return New HostPoolUsers With {.AppGroups = groups,
                .TotalUsers = groups.Where(Function(g) g.Users IsNot Nothing).SelectMany(Function(g) g.Users).Select(Function(u) u.UserPrincipalName.ToLowerInvariant()).Distinct().Count()}
        End Function

        ''' <summary>Asks the management web service to start the host pool's machines for the user.</summary>
        Public Sub WakeOnDemand(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, userPrincipalName As String, requestedBy As String)
            ' The management client and its auth token are both chosen by the company code. The
            ' client is closed only after WakeOnDemand returns.
            Dim client = QuadaRixWS.CWManager(companyCode)
            client.WakeOnDemand(QuadaRixWS.GetAuthToken(companyCode), companyCode, hostPoolName, False, userPrincipalName, requestedBy)
            client.Close()
        End Sub

        '--- calls of the classic broker by path in "Default Tenant Group". Ids: a tenant's is its name, a host pool's "tenant/host pool", an application group's its name.
        Private Const defaultTenantGroup As String = "Default Tenant Group"

        ''' <summary>
        ''' Every broker call goes through this helper. The full URL is wvdAPI followed by the path,
        ''' and the token is sent as a Bearer header. A non-success status makes GetResponseAsync
        ''' throw a WebException, which is not caught here and reaches the callers. On success the
        ''' raw response text is returned for the caller to deserialize.
        ''' </summary>
        Private Async Function rdsSend(method As String, wvdAccessToken As String, path As String, Optional body As Object = Nothing) As Task(Of String)
            Dim request As HttpWebRequest = WebRequest.Create($"{wvdAPI}{path}")
            request.Method = method
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {wvdAccessToken}")
            If body IsNot Nothing Then
                ' The body has to be written and its stream closed before the response is
                ' requested. Disposing the writer closes the request stream, and that completes
                ' the JSON body.
                Using writer As New StreamWriter(Await request.GetRequestStreamAsync())
                    writer.Write(JsonConvert.SerializeObject(body))
                End Using
            ElseIf method = "POST" OrElse method = "PATCH" Then
                request.ContentLength = 0
            End If
            ' One Using block disposes both the response and its reader, even when reading fails.
            Using response = Await request.GetResponseAsync(), reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Function

        ''' <summary>
        ''' A host pool id has the form "tenant/host pool". For example, "contoso/pool1" becomes
        ''' "/TenantGroups/Default Tenant Group/Tenants/contoso/HostPools/pool1". An id without a
        ''' "/" throws when parts(1) is read, and any segments after the second are ignored.
        ''' </summary>
        Private Function hostPoolPath(hostPoolId As String) As String
            Dim parts = hostPoolId.Split("/"c)
            Return $"/TenantGroups/{defaultTenantGroup}/Tenants/{parts(0)}/HostPools/{parts(1)}"
        End Function

        ''' <summary>The classic WVD tenant of the company: named after it, in the data centre's WVD directory.</summary>
        Public Function GetTenantWVD(wvdAccessToken As String, companyCode As String) As TenantWVD
            ' No broker call is made; the tenant is built from local data. The company's data
            ' centre code selects the row that supplies the WVD directory id, which is Nothing
            ' when no row matches. The client name is looked up twice and used for both the
            ' friendly name and the description.
            Using db As New Data.RalmeVanDbContext
                Dim dataCenterCode = Utilities.GetCompanyDataCenter(companyCode)
                Dim aadTenantId = db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode = dataCenterCode).Select(Function(t) t.AzureAD_WVDTenantId).FirstOrDefault()
                Return New TenantWVD With {.TenantGroupName = defaultTenantGroup, .TenantName = companyCode, .AadTenantId = aadTenantId,
                    .FriendlyName = Utilities.GetClientName(companyCode), .Description = Utilities.GetClientName(companyCode)}
            End Using
        End Function

        Public Async Function PatchTenant(wvdAccessToken As String, tenantId As String, tenant As UpdateTenant) As Task
            ' The anonymous body serializes as {"tenantName": tenantId, "FriendlyName": ...}, so
            ' only the name and the friendly name are sent.
            Await rdsSend("PATCH", wvdAccessToken, $"/TenantGroups/{defaultTenantGroup}/Tenants/{tenantId}", New With {.tenantName = tenantId, tenant.FriendlyName})
        End Function

        Public Async Function DeleteTenant(wvdAccessToken As String, tenantId As String) As Task
            ' Forwards to the overload that takes a tenant group name, with the default tenant
            ' group.
            Await DeleteTenant(wvdAccessToken, tenantId, defaultTenantGroup)
        End Function

        ''' <summary>The application groups of all the tenant's host pools.</summary>
        Public Async Function GetTenantAppGroups(wvdAccessToken As String, tenantId As String) As Task(Of List(Of AppGroup))
            Dim groups As New List(Of AppGroup)
            ' Host pools are read one at a time. Each pool's id is rebuilt as "tenant/host pool"
            ' because GetHostPoolApplicationGroups splits it back into its host pool name.
            For Each hp In Await GetTenantHostPools(wvdAccessToken, tenantId, defaultTenantGroup)
                groups.AddRange(Await GetHostPoolApplicationGroups(wvdAccessToken, tenantId, $"{tenantId}/{hp.HostPoolName}"))
            Next
            Return groups
        End Function

        ''' <summary>Deletes the application group from whichever of the tenant's host pools holds it.</summary>
        Public Async Function DeleteTenantApplicationGroup(wvdAccessToken As String, tenantId As String, appGroupId As String) As Task
            ' Every host pool is searched, and the loop does not stop at the first match, so a
            ' group whose Id appears in several pools is deleted from each one. When no pool holds
            ' it, nothing happens and no error is raised.
            For Each hp In Await GetTenantHostPools(wvdAccessToken, tenantId, defaultTenantGroup)
                If (Await GetHostPoolApplicationGroups(wvdAccessToken, tenantId, $"{tenantId}/{hp.HostPoolName}")).Any(Function(g) g.Id = appGroupId) Then
                    Await DeleteApplicationGroup(wvdAccessToken, tenantId, $"{tenantId}/{hp.HostPoolName}", appGroupId)
                End If
            Next
        End Function

        ''' <summary>A new host pool of the tenant with the broker's defaults (shared, breadth first).</summary>
        Public Function GetHostPoolWVD(wvdAccessToken As String, companyCode As String, tenantName As String, Optional hostPoolName As String = "") As HostPoolWVD
            ' Built locally without a broker call: a pooled (non-persistent), breadth-first,
            ' non-validation host pool whose name also serves as its friendly name and
            ' description.
            Return New HostPoolWVD With {.TenantName = tenantName, .TenantGroupName = defaultTenantGroup, .HostPoolName = hostPoolName, .FriendlyName = hostPoolName,
                .Description = hostPoolName, .Persistent = False, .LoadBalancerType = WvdLoadBalancerType.BreadthFirst, .ValidationEnv = False}
        End Function

        ''' <summary>Creates the host pool with the requested type, name, load balancing and validation flag.</summary>
        Public Async Function PostHostPool(wvdAccessToken As String, hostPool As HostPoolWVD, requested As NewHostPool) As Task
            ' This method changes the hostPool object it is given. A Nothing friendly name keeps
            ' the current one. Only the exact text "VDI User" makes the pool persistent, and a
            ' persistent pool always gets the Persistent load balancer type whatever was
            ' requested. Otherwise the requested type name is mapped by GetLoadBalancerTypeId.
            hostPool.FriendlyName = If(requested.FriendlyName, hostPool.FriendlyName)
            hostPool.Persistent = requested.HostPoolType = "VDI User"
            hostPool.LoadBalancerType = If(hostPool.Persistent, WvdLoadBalancerType.Persistent, GetLoadBalancerTypeId(requested.LoadBalancerType))
            hostPool.ValidationEnv = requested.ValidationEnv
            Await PostHostPool(wvdAccessToken, hostPool.TenantName, hostPool.TenantGroupName, hostPool)
        End Function

        Public Async Function PatchHostPool(wvdAccessToken As String, hostPoolId As String, hostPool As UpdateHostPool) As Task
            ' The body's hostPoolName is the second segment of the id, for example "pool1" from
            ' "contoso/pool1".
            Await rdsSend("PATCH", wvdAccessToken, hostPoolPath(hostPoolId), New With {.hostPoolName = hostPoolId.Split("/"c)(1), hostPool.FriendlyName,
                .LoadBalancerType = GetLoadBalancerTypeId(hostPool.LoadBalancerType), hostPool.ValidationEnv})
        End Function

        Public Async Function DeleteHostPool(wvdAccessToken As String, hostPoolId As String) As Task
            Await rdsSend("DELETE", wvdAccessToken, hostPoolPath(hostPoolId))
        End Function

        Public Async Function GetHostPoolApplicationGroups(wvdAccessToken As String, tenantId As String, hostPoolId As String) As Task(Of List(Of AppGroup))
            Return Await GetHostPoolAppGroups(wvdAccessToken, tenantId, defaultTenantGroup, hostPoolId.Split("/"c)(1))
        End Function

        Public Async Function DeleteApplicationGroup(wvdAccessToken As String, tenantId As String, hostPoolId As String, appGroupId As String) As Task
            Await rdsSend("DELETE", wvdAccessToken, $"{hostPoolPath(hostPoolId)}/AppGroups/{appGroupId}")
        End Function

        '--- sessions and session hosts
        Public Async Function GetHostPoolUserSessions(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String) As Task(Of List(Of RDSUserSession))
            ' The tenant and host pool name are joined into an id so that hostPoolPath can build
            ' the path. The reply is deserialized as a JSON array of sessions.
            Return JsonConvert.DeserializeObject(Of List(Of RDSUserSession))(Await rdsSend("GET", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/Sessions"))
        End Function

        Public Async Function GetHostPoolActiveUsers(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, nextPage As String) As Task(Of List(Of HostPoolActiveUser))
            ' Only sessions whose state is exactly "Active" are kept, and each is copied into a
            ' HostPoolActiveUser.
            Return (Await GetHostPoolUserSessions(wvdAccessToken, "", tenantName, hostPoolName)).Where(Function(s) s.sessionState = "Active").Select(Function(s) New HostPoolActiveUser With {
                .SessionHostName = s.sessionHostName, .UserPrincipalName = s.userPrincipalName, .CreateTime = s.createTime, .SessionId = s.sessionId, .SessionState = s.sessionState}).ToList()
        End Function

        Public Async Function PostHostPoolUserLogoff(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, sessionHostName As String, sessionId As Integer) As Task
            ' There is no body, so rdsSend sends this POST with Content-Length 0.
            Await rdsSend("POST", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/SessionHosts/{sessionHostName}/Sessions/{sessionId}/actions/logoff-user")
        End Function

        Public Async Function PatchHostPoolSessionHost(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, sessionHostName As String, allowNewSession As Boolean) As Task
            ' The body serializes as {"sessionHostName": ..., "allowNewSession": ...}.
            Await rdsSend("PATCH", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/SessionHosts/{sessionHostName}", New With {sessionHostName, allowNewSession})
        End Function

        ''' <summary>Takes the session host out of the pool and, unless told otherwise, powers its virtual machine off and deletes it.</summary>
        Public Async Function DeleteHostPoolSessionHost(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, sessionHostName As String, removeFromHostPoolOnly As Boolean) As Task
            ' The host is removed from the pool (forced) before its machine is touched, so a
            ' failed removal leaves the virtual machine alone.
            Await rdsSend("DELETE", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/SessionHosts/{sessionHostName}?Force=True")
            If removeFromHostPoolOnly Then Return
            ' The machine name is the first label of the host name: "host1.contoso.local" gives
            ' "host1".
            Dim vmName = sessionHostName.Split("."c).First()
            Dim client = QuadaRixWS.CWManager(companyCode)
            ' The machine is deleted only when PowerOFFVM returns True; otherwise it stays in
            ' place. A fresh auth token is requested for each call.
            If client.PowerOFFVM(QuadaRixWS.GetAuthToken(companyCode), companyCode, vmName) Then client.DeleteVM(QuadaRixWS.GetAuthToken(companyCode), companyCode, vmName)
            client.Close()
        End Function

        '--- application groups
        ''' <summary>Creates a RemoteApp group with its applications (by start-menu alias) and users.</summary>
        Public Async Function PostHostPoolAppGroup(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, appGroup As NewAppGroup) As Task
            ' The group is created first, as a RemoteApp group, then its apps and then its users,
            ' each awaited in turn. If a later call throws, the group and the items added so far
            ' remain. A Nothing list counts as empty.
            Await PostHostPoolAppGroup(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, New AppGroupWVD With {.TenantGroupName = defaultTenantGroup, .TenantName = tenantName,
                .HostPoolName = hostPoolName, .AppGroupName = appGroup.AppGroupName, .FriendlyName = appGroup.FriendlyName, .Description = appGroup.FriendlyName, .ResourceType = WvdHostPoolType.RemoteApp})
            For Each appAlias In If(appGroup.RemoteAppAliases, New List(Of String))
                ' Each alias is passed both as the app's name and as its start-menu alias.
                Await PostRDSRemoteApp(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroup.AppGroupName, appAlias, appAlias)
            Next
            For Each user In If(appGroup.Usernames, New List(Of String))
                Await PostHostPoolAppGroupUser(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroup.AppGroupName, user)
            Next
        End Function

        ''' <summary>Changes the group's friendly name and makes its users (and, when given, applications and desktop name) those of the request.</summary>
        Public Async Function PatchHostPoolAppGroup(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, appGroupName As String, appGroup As UpdateAppGroup) As Task
            Await rdsSend("PATCH", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/AppGroups/{appGroupName}", New With {appGroupName, appGroup.FriendlyName})
            ' Nothing leaves the users unchanged, while an empty list removes them all. Matching
            ' ignores case, and removals run before additions. For example, current {a@x, B@x} and
            ' requested {b@x, c@x} deletes a@x and adds c@x.
            If appGroup.Usernames IsNot Nothing Then
                Dim current = (Await GetAppGroupUsers(wvdAccessToken, companyCode, tenantName, hostPoolName, appGroupName)).Select(Function(u) u.UserPrincipalName).ToList()
                For Each user In current.Except(appGroup.Usernames, StringComparer.OrdinalIgnoreCase)
                    Await DeleteHostPoolAppGroupUser(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName, user)
                Next
                For Each user In appGroup.Usernames.Except(current, StringComparer.OrdinalIgnoreCase)
                    Await PostHostPoolAppGroupUser(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName, user)
                Next
            End If
            ' Apps are synced the same way by RemoteAppName: Nothing leaves them unchanged,
            ' matching ignores case, and removals run before additions.
            If appGroup.RemoteAppAliases IsNot Nothing Then
                Dim apps = (Await GetAppGroupRemoteApps(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName)).Select(Function(a) a.RemoteAppName).ToList()
                For Each app In apps.Except(appGroup.RemoteAppAliases, StringComparer.OrdinalIgnoreCase)
                    Await DeleteRDSRemoteApp(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName, app)
                Next
                For Each app In appGroup.RemoteAppAliases.Except(apps, StringComparer.OrdinalIgnoreCase)
                    Await PostRDSRemoteApp(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName, app, app)
                Next
            End If
            ' The desktop's friendly name is patched only when the request gives a non-blank one.
            If Not String.IsNullOrWhiteSpace(appGroup.RemoteDesktopFriendlyName) Then
                Await rdsSend("PATCH", wvdAccessToken, $"{hostPoolPath(tenantName & "/" & hostPoolName)}/AppGroups/{appGroupName}/Desktop", New With {.friendlyName = appGroup.RemoteDesktopFriendlyName})
            End If
        End Function

        Public Async Function GetAppGroupUsers(wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, appGroupName As String) As Task(Of List(Of AppGroupUser))
            ' Looks the users up in the default tenant group.
            Return Await GetHostPoolAppGroupUsers(wvdAccessToken, tenantName, defaultTenantGroup, hostPoolName, appGroupName)
        End Function

        ''' <summary>The tenant's diagnostic activities between two dates, with their errors.</summary>
        Public Async Function GetDiagnosticActivities(wvdAccessToken As String, tenantName As String, tenantGroupName As String, startDate As Date, endDate As Date, nextPage As String) As Task(Of List(Of DiagnosticActivity))
            ' Both dates are written into the query with the custom format yyyy-MM-ddTHH:mm:ss.
            ' Detailed=True asks the broker to include each activity's errors, and the reply is
            ' deserialized as a JSON array.
            Return JsonConvert.DeserializeObject(Of List(Of DiagnosticActivity))(Await rdsSend("GET", wvdAccessToken,
                $"/DiagnosticActivities/TenantGroups/{tenantGroupName}/Tenants/{tenantName}?StartDate={startDate:yyyy-MM-ddTHH:mm:ss}&EndDate={endDate:yyyy-MM-ddTHH:mm:ss}&Detailed=True"))
        End Function

        '--- session host provisioning
        Public Class WVDUser
            Public Property UserName As String
            Public Property Email As String
        End Class

        ''' <summary>The partner's contact, named in the activity history of the session hosts made for it.</summary>
        Public Function GetWVDUser(partnerId As Integer) As WVDUser
            Using db As New Data.RalmeVanDbContext
                ' First throws when no reseller row has this id. The contact's first and last
                ' names are joined with one space.
                Dim reseller = db.dradario_Reseller.AsNoTracking.Where(Function(t) t.ID = partnerId).First()
                Return New WVDUser With {.UserName = $"{reseller.ContactFirstName} {reseller.ContactLastName}", .Email = reseller.ContactEmailAddress}
            End Using
        End Function

        ''' <summary>The gallery image of the data centre's templates for a session host of this size and storage in the location (JSON: template, location, storageType, cpuCores, memoryMB).</summary>
        Public Function GetVMProvisionerGalleryInfo(companyCode As String, wvdAccessToken As String, partnerId As Integer, location As String, storageType As String, cpuCores As Integer, memoryMB As Integer) As String
            ' The first template of the company's data centre that lists the storage type is used.
            ' When there is none, "template" is written as null.
            Dim template = Hypervisor.GetTemplates(Utilities.GetCompanyDataCenter(companyCode)).FirstOrDefault(Function(t) t.StorageTypes IsNot Nothing AndAlso t.StorageTypes.Contains(storageType))
            ' The anonymous object gives the JSON property names template, location, storageType,
            ' cpuCores and memoryMB.
            Return JsonConvert.SerializeObject(New With {.template = template?.Name, location, storageType, cpuCores, memoryMB})
        End Function

        ''' <summary>The local administrator that the gallery information names (Nothing when it names none).</summary>
        Public Sub GetVMProvisionerHostAdminInfo(vmInfo As String, ByRef adminUsername As String, ByRef adminPassword As String)
            ' Text that is not a JSON object makes Parse throw.
            Dim info = Newtonsoft.Json.Linq.JObject.Parse(vmInfo)
            ' A missing property gives Nothing, so the output of GetVMProvisionerGalleryInfo,
            ' which has neither property, sets both values to Nothing.
            adminUsername = CStr(info("adminUsername"))
            adminPassword = CStr(info("adminPassword"))
        End Sub

        ''' <summary>Takes the session host out of the pool (and, unless told otherwise, deletes its machine) for the partner.</summary>
        Public Async Function DeleteSessionHost(partnerId As Integer, wvdAccessToken As String, companyCode As String, tenantName As String, hostPoolName As String, sessionHostName As String, removeFromHostPoolOnly As Boolean) As Task
            ' Forwards to DeleteHostPoolSessionHost, which runs the pool removal and the machine
            ' deletion.
            Await DeleteHostPoolSessionHost(wvdAccessToken, companyCode, tenantName, hostPoolName, sessionHostName, removeFromHostPoolOnly)
        End Function

    End Class
End Namespace
