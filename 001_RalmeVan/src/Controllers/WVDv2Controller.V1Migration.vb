' Moves a host pool from the older tenant-based virtual desktop API to the newer management API
' for one partner company, exposed as a PUT endpoint. The caller's token is checked first. The old
' pool is then found across all tenants, and every old session host must be online before anything
' changes. A "-v2" pool is created, plus the workspace if needed. Registered VMs are removed from
' the old pool and re-pointed through the QuadaRix SOAP client with a fresh registration token,
' and their registration in the new pool is polled. Each old app group is then recreated,
' published, populated and deleted, after which the old pool is removed and the new pool is
' returned.
Imports System.Threading
Imports System.Web.Http
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers
Imports RalmeVan.QuadaRix
Imports RalmeVan.authServices
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net
Imports System.Net.Http
Imports System.Threading.Tasks
Imports RalmeVan.Models.WVD
Imports newHostPool = RalmeVan.Models.WVDv2.newHostPool

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Two tokens are used throughout: accessToken from Helpers.WVD for the old API and
        ''' mgmtAccessToken from AzureAuthenticate for the new one, and each call below takes the
        ''' token of the API it targets. workspaceName has no route segment, so it arrives from the
        ''' query string.
        ''' </summary>
        <ReadWriteAccess>
        <Route("v1migration/{companyCode}/{hostPoolName}")>
        Public Async Function PutWVDmigration(<FromUri> ByVal CompanyCode As String, <FromUri> ByVal hostPoolName As String, <FromUri> ByVal workspaceName As String) As Task(Of RalmeVan.Models.WVDv2.hostpool)

            Dim tokenServices As TokenServices = New TokenServices()
            ' Single requires exactly one Token header value, so a request with several values
            ' throws before any company check runs.
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").[Single]())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                ' A company the partner may not use is reported as not found, so the response does
                ' not separate unknown companies from ones the partner cannot use.
                Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvdUser = New Helpers.WVD()
            ' This old-API token is reused for the tenant, pool, session host, app group and
            ' delete calls further down.
            Dim accessToken As String = wvdUser.GetAccessToken(CompanyCode, RalmeVan.Helpers.WVD.AzureScope.WVD, False, "")


            Dim tenants As List(Of RalmeVan.Models.WVD.TenantInfo) = Await wvdUser.GetTenants(accessToken, "Default Tenant Group", "")
            Dim hostPools As List(Of RalmeVan.Models.WVD.HostPool) = New List(Of RalmeVan.Models.WVD.HostPool)()

            For Each tenant As RalmeVan.Models.WVD.TenantInfo In tenants
                ' Pools from every tenant are gathered into one list because the request names
                ' only the pool, not its tenant; the tenant is later taken from the matching
                ' pool's TenantName.
                hostPools.AddRange(Await wvdUser.GetHostPools(accessToken, CompanyCode, tenant.TenantName, "Default Tenant Group", ""))
            Next

            ' get the v1 HostPool information, so that we an locate it in the new array


            Dim v1Hostpool As RalmeVan.Models.WVD.HostPool = hostPools.Find(Function(f) f.HostPoolName = hostPoolName)

            ' Find returns the first match, so if two tenants hold a pool with the same name, the
            ' one from the earlier tenant in the list is migrated.
            If v1Hostpool Is Nothing Then
                Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If

            'get the session hosts for pool and check that they are online
            Dim v1SessionHosts As List(Of RalmeVan.Models.WVD.HostPoolSessionHost) = Await wvdUser.GetHostPoolSessionHosts(accessToken, CompanyCode, v1Hostpool.TenantName, "Default Tenant Group", hostPoolName, "")

            ' A single offline host blocks the migration. Only reads have run so far, so this
            ' rejection changes nothing in either API.
            If v1SessionHosts.Find(Function(f) f.Online = False) IsNot Nothing Then
                Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Ensure all host pool session hosts are online before migrating."))
            End If

            '1. Get site information for company 
            Dim wvd As New WVDv2
            Dim azureAuth As New AzureAuthenticate
            ' Management-scope token for the company's data centre, used for every call to the new
            ' API.
            Dim mgmtAccessToken = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(CompanyCode))

            'there is generally only 1 site returned. use the one flagged default
            Dim site = wvd.getWVDSupportedSites(CompanyCode).Find(Function(f) f.isDefault = True)

            '2. Get information /create WVD workspace
            Dim workspaces = Await wvd.getWorkspaces(mgmtAccessToken, CompanyCode, site, workspaceName)

            '3. Get information /create WVD hostpool
            Dim hostPoolNameV2 As String = v1Hostpool.HostPoolName & "-v2"

            ' The new pool name is the old name plus "-v2", e.g. "Sales" becomes "Sales-v2". Any
            ' lookup result other than Nothing is treated as an earlier migration. This check runs
            ' before the workspace or pool is created, so a rejected repeat request creates
            ' nothing.
            Dim hp = Await wvd.getHostPools(mgmtAccessToken, CompanyCode, site, hostPoolNameV2)
            If hp IsNot Nothing Then
                Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.Conflict, "The requested host pool has already been migrated."))
            End If

            ' Only a Nothing result from the workspace lookup leads to creating the workspace,
            ' using a freshly constructed newWorkspace.
            If workspaces Is Nothing Then
                'create workspace
                Dim newWorkspace As New newWorkspace
                Await wvd.postWorkspace(mgmtAccessToken, site, CompanyCode, workspaceName, newWorkspace)
            End If

            'create host pool
            Dim newHostPoolRequest As New newHostPool
            newHostPoolRequest.properties = New newHostPoolProperties

            ' hostPoolRequest is the same object as newHostPoolRequest, so the assignments below
            ' fill the request sent to postHostPool.
            Dim hostPoolRequest As newHostPool = newHostPoolRequest
            hostPoolRequest.properties.description = v1Hostpool.FriendlyName
            hostPoolRequest.properties.friendlyName = v1Hostpool.FriendlyName

            ' A non-persistent old pool becomes "Pooled"; a persistent one becomes "Personal" and
            ' also gets an "Automatic" desktop assignment type.
            If v1Hostpool.Persistent <> True Then
                hostPoolRequest.properties.hostPoolType = "Pooled"
            Else
                hostPoolRequest.properties.hostPoolType = "Personal"
                hostPoolRequest.properties.personalDesktopAssignmentType = "Automatic"
            End If

            hostPoolRequest.properties.loadBalancerType = v1Hostpool.LoadBalancerType
            hostPoolRequest.properties.validationEnvironment = False

            ' The old MaxSessionLimit is passed as a separate argument rather than on the request
            ' properties.
            Dim newHostpool As RalmeVan.Models.WVDv2.hostpool = Await wvd.postHostPool(mgmtAccessToken, CompanyCode, site, hostPoolNameV2, hostPoolRequest, v1Hostpool.MaxSessionLimit)

            '4. Migrate VMs
            'Set the v1sessiohosts with registrationtokens with v2 hostpool name
            Dim v1Commander As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            ' The SOAP client and its auth token are created before the host step because the
            ' client is closed on each later error path and after the robot update.
            Dim v1AuthToken As String = QuadaRixWS.GetAuthToken(CompanyCode)

            ' With no old session hosts, the whole host step is skipped, including fetching a
            ' registration token and polling.
            If v1SessionHosts.Count > 0 Then
                'remove vms from the old host pool
                Dim vmList = New ArrayOfString()

                For Each vm As Models.WVD.HostPoolSessionHost In v1SessionHosts
                    ' Only hosts already registered are deleted from the old pool and listed for
                    ' re-registration. Unregistered ones are left alone and do not count toward
                    ' the wait below.
                    If vm.IsRegistered = True Then
                        Await wvdUser.DeleteSessionHost(partnerId, accessToken, CompanyCode, v1Hostpool.TenantName, hostPoolName, vm.SessionHostName, True)
                        vmList.Add(vm.SessionHostName)
                    End If
                Next

                'get the token and and the uri
                Dim registrationToken As registrationInfo = Await wvd.putRegistrationInfo(mgmtAccessToken, site, hostPoolNameV2)

                'set the token
                Dim migrateResponse As String = v1Commander.ApplyNewRegistrationToken(v1AuthToken, vmList, registrationToken.token)

                'Throw an exception in the event that set registration info fails
                If Not String.IsNullOrWhiteSpace(migrateResponse) Then
                    ' From here on, the SOAP client is closed before each throw; earlier throws
                    ' happen before it exists.
                    v1Commander.Close()
                    ' A non-blank reply from ApplyNewRegistrationToken is treated as an error
                    ' message and returned as the response body.
                    Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.InternalServerError, migrateResponse))
                End If

                'wait for the vms to reboot, then check to ensure session hosts are online and available
                Dim retryAttempt As Integer = 0
                Dim sessionHostOnline = False

                ' The poll makes at most four attempts, each after a 5000 ms pause, so it gives up
                ' after about 20 seconds. Success needs at least as many registered hosts in the
                ' new pool as names in vmList. For example, with 3 moved VMs, a list showing 2
                ' registered keeps waiting. If vmList is empty, the first non-Nothing list passes.
                While retryAttempt <> 4
                    Thread.Sleep(5000)
                    Dim sessionHosts As List(Of sessionHost) = Await wvd.getSessionHosts(mgmtAccessToken, CompanyCode, site, hostPoolNameV2, "")
                    If sessionHosts IsNot Nothing Then
                        If sessionHosts.FindAll(Function(f) f.properties.isRegistered = True).Count >= vmList.Count Then
                            sessionHostOnline = True
                            Exit While
                        End If
                    End If

                    retryAttempt += 1
                End While

                If sessionHostOnline = False Then
                    v1Commander.Close()
                    Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "There was an error re-registering the session host."))
                End If
            End If

            '5. check if there were app groups
            Dim graphAccessToken = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(CompanyCode))

            ' Each old app group is rebuilt under the new pool and then deleted from the old one
            ' at the end of its own loop pass. A throw midway therefore leaves the earlier groups
            ' already moved.
            Dim v1AppGroups As List(Of RalmeVan.Models.WVD.AppGroup) = Await wvdUser.GetHostPoolAppGroups(accessToken, v1Hostpool.TenantName, "Default Tenant Group", hostPoolName, "")
            For Each ag As RalmeVan.Models.WVD.AppGroup In v1AppGroups
                '6.3 create app group
                Dim newAppGroupRequest As New newApplicationGroup
                newAppGroupRequest.properties = New newApplicationGroupProperties

                Dim appGroupRequest As newApplicationGroup = newAppGroupRequest
                ' The old group's ResourceName becomes the new group type. The later comparison
                ' with "RemoteApp" chooses between adding apps and renaming the desktop.
                appGroupRequest.properties.applicationGroupType = ag.ResourceName
                appGroupRequest.properties.description = ag.FriendlyName
                appGroupRequest.properties.friendlyName = ag.FriendlyName
                ' The new group name uses the old pool name, not the "-v2" name. For example, pool
                ' "Sales" with group "Desktop" gives "Sales-Desktop".
                Dim appGroupName As String = String.Format("{0}-{1}", hostPoolName, ag.AppGroupName)

                ' The group must exist before it is referenced from the workspace and before
                ' members or apps are added to it.
                Await wvd.postApplicationGroup(mgmtAccessToken, site, workspaceName, hostPoolNameV2, appGroupName, appGroupRequest)

                '6.3 add to workspace references
                Await wvd.putWorkspaceApplicationGroupReference(mgmtAccessToken, site, workspaceName, appGroupName)

                '6.4 add group members
                If ag.Users IsNot Nothing Then
                    For Each user As AppGroupUser In ag.Users
                        ' Members are added by user principal name, and the Graph token is passed
                        ' alongside the management token for this call.
                        Await wvd.putApplicationGroupMember(mgmtAccessToken, graphAccessToken, site, appGroupName, user.UserPrincipalName)
                    Next
                End If

                If appGroupRequest.properties.applicationGroupType = "RemoteApp" Then
                    '6.5.1 Add remote applications
                    If ag.RemoteApps IsNot Nothing Then
                        Dim appList As List(Of String) = New List(Of String)()

                        For Each remoteapp As AppGroupRemoteApps In ag.RemoteApps
                            appList.Add(remoteapp.RemoteAppName)
                        Next

                        ' appList is empty when RemoteApps exists but has no entries; in that case
                        ' no update call is made.
                        If appList.Count > 0 Then
                            Dim appResponse As String = Await wvd.updateRMRemoteApplications(mgmtAccessToken, site, appGroupName, appList)

                            If Not String.IsNullOrWhiteSpace(appResponse) Then
                                v1Commander.Close()
                                ' A non-blank reply from updateRMRemoteApplications is returned
                                ' with status NotFound. When this throws, the current old app
                                ' group has not yet been deleted.
                                Throw New HttpResponseException(Me.Request.CreateErrorResponse(HttpStatusCode.NotFound, appResponse))
                            End If
                        End If
                    End If
                Else
                    '6.5.2 Update Remote desktop
                    Dim departmentDesktop As New updateRMSessionDesktop
                    departmentDesktop.properties = New updateRMSessionDesktopProperties
                    ' Desktop groups get their session desktop renamed to the old pool name plus "
                    ' Desktop", e.g. "Sales Desktop".
                    departmentDesktop.properties.friendlyName = hostPoolName & " Desktop"

                    Await wvd.patchrmSessionDesktop(mgmtAccessToken, site, appGroupName, departmentDesktop)
                End If

                'delete v1 app group
                Await wvdUser.DeleteHostPoolAppGroup(accessToken, v1Hostpool.TenantName, "Default Tenant Group", hostPoolName, ag.AppGroupName, ag.ResourceType)
            Next

            '6.6 Update CW robot so that it points to the new session hosts
            v1Commander.MigrateWVDv1ResourcePool(v1AuthToken, hostPoolName, hostPoolNameV2)
            ' The robot mapping from the old name to the "-v2" name changes only after every app
            ' group has moved. The client is then closed on the success path.
            v1Commander.Close()

            '7 delete the v1 hostpool
            If Not v1Hostpool.Persistent Then
                '7.1 Remove the Default Remote App group before deleting the host pool. For pooled hostpools it is created by default.
                Try
                    ' Failure to remove this default group is only logged, so deleting the old
                    ' pool still runs.
                    Await wvdUser.DeleteHostPoolAppGroup(accessToken, v1Hostpool.TenantName, "Default Tenant Group", hostPoolName, "Default Remote App Group", 0)
                Catch ex As Exception
                    GlobalExceptionLogger.LogManual(ex)
                End Try

            End If

            ' The old pool is deleted last, after the hosts, app groups and robot mapping have
            ' moved.
            Await wvdUser.DeleteHostPool(accessToken, CompanyCode, v1Hostpool.TenantName, "Default Tenant Group", hostPoolName)

            'GetResults
            Dim hostPoolResult As List(Of RalmeVan.Models.WVDv2.hostpool) = Await wvd.getHostPools(mgmtAccessToken, CompanyCode, site, hostPoolNameV2)

            ' The new pool is read back by its "-v2" name and the first entry is returned, so the
            ' response shows its state after all the changes above.
            Dim results As RalmeVan.Models.WVDv2.hostpool = hostPoolResult.First()
            Return results
        End Function

    End Class
End Namespace
