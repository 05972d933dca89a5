' Creates a WVD host pool for one company at one site. It first checks the caller's partner
' against the company, then the site, the pool type options and the VM template, and rejects names
' already used by a host pool or a resource pool. Every explicit rejection is thrown before the
' first create call. It then creates the workspace if it is missing, the host pool, and a
' "<pool>-DAG" desktop group linked into the workspace, and requests registration info. Finally it
' registers a resource pool, requests the VMs through the SOAP client, logs one activity record
' per server on success, and returns the pool with its template and registration info.
Imports System.Net
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Web.Http
Imports System.Web

Imports Newtonsoft.Json

Imports RalmeVan.authServices
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers
Imports RalmeVan.Helpers.Utils
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Validators
Imports RalmeVan.QuadaRix
Imports RalmeVan.ResourceManagment
Imports RalmeVan.Hypervisors
Imports ResourcePool = RalmeVan.ResourceManagment.ResourcePool
Imports LiveScalingSettings = RalmeVan.QuadaRix.LiveScalingSettings

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

        ' POST: WVDv2/<CompanyCode>/sites/<Sitename>/hostpools/<HostPoolName>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}")>
        <ReadWriteAccess>
        Public Async Function PostHostPool(<FromUri> companyCode As String,
                                           <FromUri> siteName As String,
                                           <FromUri> workspaceName As String,
                                           <FromUri> hostPoolName As String,
                                           <FromBody> hostPool As newHostPool) As Task(Of hostpool)

            Dim tokenSvr As New TokenServices
            ' The partner ID comes from the "Token" header, which must carry exactly one value
            ' because Single throws on zero or several; that partner then scopes the company check
            ' below.
            Dim partnerID As Integer = tokenSvr.GetPartnerId(Request.Headers.GetValues("Token").[Single]())

            ' Validate the requested company code
            If Not Validators.Client.isValidPartnerCompany(partnerID, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' Validate the requested siteName
            Dim wvdHost As New WVDv2
            Dim requestedSite As site

            ' Site names match case-insensitively. Find returns Nothing when no supported site
            ' matches, which the next check turns into a 404.
            requestedSite = wvdHost.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

            If requestedSite Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            ' Validate the requested hostPool.properties.hostPoolType
            If Not WVDv2.getHostPoolTypes().Contains(hostPool.properties.hostPoolType) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested hostPoolType is not valid."))
            End If

            ' Validate the requested hostPool.properties.loadBalancerType
            If hostPool.properties.hostPoolType = "Pooled" Then
                If Not WVDv2.getLoadBalancerTypes().Contains(hostPool.properties.loadBalancerType) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested loadBalancerType is not valid."))
                End If
            Else ' Pesonal Host Pool
                ' Any type other than "Pooled" that passed the type check is handled as personal
                ' here. Ephemeral disks are refused, and the assignment type must be one of the
                ' allowed values.
                If hostPool.vmTemplate.EphemeralDisk Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Ephemeral disk is only supported when creating a Pooled Host Pool."))
                End If
                If Not WVDv2.getPersonalDesktopAssignmentTypes().Contains(hostPool.properties.personalDesktopAssignmentType) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested personalDesktopAssignmentType is not valid."))
                End If
            End If

            ' Get a list of existing WVD Host Pools within the site
            Dim azureAuthHlpr As New AzureAuthenticate
            Dim dataCenterID As String = Utilities.GetCompanyDataCenter(companyCode)
            ' This management-scope token for the company's datacenter is reused for every Azure
            ' call in the method, including the creates further down.
            Dim accessToken As String = azureAuthHlpr.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenterID)

            ' The lookup is filtered to the requested name. Any non-Nothing result is treated as
            ' the name being taken, so the empty case must come back as Nothing.
            Dim hostPools As List(Of hostpool) = Await wvdHost.getHostPools(accessToken, companyCode, requestedSite, hostPoolName)

            If hostPools IsNot Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "The requested host pool name is already in use."))
            End If

            ' Get a list of resource pools and check if the requested host pool name is already in use for a resourcePool
            Dim resourcePools As List(Of ResourcePool) = Await ResourceManagement.GetResourcePools(companyCode, "", Utilities.GetCompanyPartnerId(companyCode), False)

            ' The comparison ignores case because the host pool is later registered as a resource
            ' pool under this same name at the resource-pool step.
            If resourcePools.Find(Function(f) f.ResourcePoolName.Equals(hostPoolName, StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "The requested host pool name is already in use."))
            End If

            ' Verify or create the WVDv2 workspace.
            Dim workspaces As List(Of workspace) = Await wvdHost.getWorkspaces(accessToken, companyCode, requestedSite, workspaceName)

            ' getWorkspaces also returns Nothing for a missing workspace. An existing workspace is
            ' reused as is, and the new desktop group is added to it further down.
            ' Additional hostPool.vmTemplate.* validations
            If hostPool.vmTemplate.Quantity < 1 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There must be at least one session host server."))
            End If


            ' The datacenter resolved above selects the template list, and the requested template
            ' name is matched case-insensitively.
            Dim hyperVisorTemplates As List(Of Template) = Hypervisor.GetTemplates(dataCenterID)
            Dim requestedHyperVisorTemplate As Template = hyperVisorTemplates.Find(Function(f)
                                                                                       Return f.Name.Equals(hostPool.vmTemplate.TemplateName, StringComparison.InvariantCultureIgnoreCase)
                                                                                   End Function)

            If requestedHyperVisorTemplate Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested HyperVisorTemplateName is not valid."))
            End If

            ' Storage type only matters for non-ephemeral disks, so it is checked against the
            ' template's StorageTypes list only in that case.
            If hostPool.vmTemplate.EphemeralDisk = False Then
                Dim requestedStorageType As String = requestedHyperVisorTemplate.StorageTypes.Find(Function(f)
                                                                                                       Return f.Equals(hostPool.vmTemplate.StorageType, StringComparison.InvariantCultureIgnoreCase)
                                                                                                   End Function)
                If requestedStorageType Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested StorageType is not valid."))
                End If
            End If

            ' An empty or whitespace message means the size is acceptable. Any other text is
            ' returned to the caller as the 400 body unchanged.
            Dim validMachineSeriesSizeMsg As String = Hypervisor.isValidMachineSeriesSize("", hostPool.vmTemplate.MachineSize, hostPool.vmTemplate.StorageType, dataCenterID, hostPool.vmTemplate.EphemeralDisk, requestedHyperVisorTemplate.SizeGB, hostPool.vmTemplate.SpotInstance) ' No serverID is provided
            If Not String.IsNullOrWhiteSpace(validMachineSeriesSizeMsg) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, validMachineSeriesSizeMsg))
            End If

            If hostPool.vmTemplate.SpotInstance Then
                If DataCenter.GetHypervisor(dataCenterID) <> "Azure" Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Spot instances are currently only supported when user Azure."))
                End If
                ' The bounds are inclusive, so 1 and 100 pass while 0 or 101 are rejected. The
                ' check runs only for spot instances.
                If hostPool.vmTemplate.maxSpotCostPercent < 1 Or hostPool.vmTemplate.maxSpotCostPercent > 100 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "maxSpotCostPercent must be between 1 and 100."))
                End If
            End If

            ' The workspace is created before the host pool so that the desktop group reference
            ' can be added to it further down. An existing workspace is left untouched.
            If workspaces Is Nothing Then
                ' The requested workspace does not exist, create it.
                Dim newWksp As New newWorkspace
                Await wvdHost.postWorkspace(accessToken, requestedSite, companyCode, workspaceName, newWksp)
            End If

            Dim cwMgrSvc As QuadaRixSoapClient = QuadaRixWS.CWManager(companyCode)
            ' Finally passes the SOAP client to CloseClient whether or not a later step throws,
            ' including failures from the Azure calls inside the block.
            Try
            Dim authToken As String = QuadaRixWS.GetAuthToken(companyCode)

            ' Check if LiveScaling is enabled for Pooled WVD Host Pools
            Dim maxSessionLimit As Integer = 99999
            ' 99999 is the session limit unless a pooled pool has live scaling enabled with a
            ' positive per-server maximum. For example, enabled with MaxSharedUsersPerServer 20
            ' gives 20, while 0 or no value keeps 99999. Personal pools always get 99999.
            If hostPool.properties.hostPoolType = "Pooled" Then
                Dim liveScalingSettings As LiveScalingSettings = cwMgrSvc.GetLiveScaling(authToken, companyCode)
                If liveScalingSettings.Enabled Then
                    If liveScalingSettings.MaxSharedUsersPerServer > 0 Then
                        maxSessionLimit = liveScalingSettings.MaxSharedUsersPerServer.Value
                    End If
                End If
            End If

            ' Create a new WVDv2 Host Pool
            Dim newHp As hostpool = Await wvdHost.postHostPool(accessToken, companyCode, requestedSite, hostPoolName, hostPool, maxSessionLimit)

            ' Create a new default WVDv2 Desktop Application Group and add it as a reference to the WVDv2 workspace
            Dim appGrp As New newApplicationGroup
            appGrp.properties = New newApplicationGroupProperties
            appGrp.properties.applicationGroupType = "Desktop"
            ' The group is named hostPoolName & "-DAG". The friendly-name patch and the workspace
            ' reference below build the same string, so all three must stay in step.
            Await wvdHost.postApplicationGroup(accessToken, requestedSite, workspaceName, hostPoolName, hostPoolName & "-DAG", appGrp)

            'Set the apllication groups friendlyname.
            Dim appGrpDesktop As New updateRMSessionDesktop
            appGrpDesktop.properties = New updateRMSessionDesktopProperties
            appGrpDesktop.properties.friendlyName = hostPoolName & " Desktop"
            Await wvdHost.patchrmSessionDesktop(accessToken, requestedSite, hostPoolName & "-DAG", appGrpDesktop)

            ' Add the Desktop Application Group ID into the Workspace Desktop Application Group ID array
            Await wvdHost.putWorkspaceApplicationGroupReference(accessToken, requestedSite, workspaceName, hostPoolName & "-DAG")

            ' Request registration information
            Dim regInfo As registrationInfo = Await wvdHost.putRegistrationInfo(accessToken, requestedSite, hostPoolName)

            ' Create/request new virtual machines
            Dim serverRole As String = ""
            ' Both branches set "ts", so pooled and personal pools get the same server role in the
            ' VM request and the activity records.
            If hostPool.properties.hostPoolType = "Pooled" Then
                serverRole = "ts"
            Else ' Personal Desktop AutoPool
                serverRole = "ts"
            End If


            ' The resource pool takes the host pool name, matching the collision check against
            ' resource pools made earlier.
            cwMgrSvc.PostWVDResourcePool(authToken, companyCode, hostPoolName, "", hostPool.vmTemplate.EphemeralDisk, hostPool.vmTemplate.TemplateName, "", hostPool.vmTemplate.MachineSize, siteName, True, hostPool.vmTemplate.SpotInstance, hostPool.vmTemplate.maxSpotCostPercent, hostPool.properties.ProfileSharePath)

            ' This asks for Quantity machines in a single call. Quantity was already checked to be
            ' at least 1, and the result's CommandSuccessful flag decides whether activity records
            ' are written.
            Dim reqVmActionResult As GeneralCommandReturnValues = cwMgrSvc.RequestVirtualMachineAction(authToken, companyCode, "Allocating", hostPool.vmTemplate.TemplateName, hostPool.vmTemplate.StorageType, serverRole, hostPool.vmTemplate.MachineSize,
                                                                                                        "Create", "WVD Host Pool", False, 0, Nothing, hostPoolName, "", hostPool.vmTemplate.Quantity, hostPool.vmTemplate.EphemeralDisk, requestedSite.name, hostPool.vmTemplate.SpotInstance, hostPool.vmTemplate.maxSpotCostPercent)

            cwMgrSvc.Close()

            ' If the VM request fails, no activity records are written, but the method still goes
            ' on to return the created host pool.
            If reqVmActionResult.CommandSuccessful Then
                ' Write WVDv2 Create Server Request to the Activity Log
                Dim crtHpCmd As ActivityHistories.ActivityHistoryRecord = New ActivityHistories.ActivityHistoryRecord()
                crtHpCmd.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateServerRequest
                crtHpCmd.PartnerID = partnerID

                ' A client ID of 0 means the company has no client record, so the record is tied
                ' to the application service ID instead.
                If Utilities.GetClientId(companyCode) = 0 Then
                    crtHpCmd.ApplicationServiceId = Utilities.GetApplicationServiceId(companyCode)
                Else
                    crtHpCmd.ClientID = Utilities.GetClientId(companyCode)
                End If

                crtHpCmd.HyperVisorTemplateName = hostPool.vmTemplate.TemplateName
                crtHpCmd.ServerRole = serverRole
                crtHpCmd.StorageType = hostPool.vmTemplate.StorageType
                crtHpCmd.MachineType = hostPool.vmTemplate.MachineSize

                crtHpCmd.RequestedBy = "WVD Host Pool"


                ' One identical record is written per requested server. For example, Quantity 3
                ' writes the same CreateServerRequest record three times.
                Dim serverCount As Integer = 0
                Do While serverCount < hostPool.vmTemplate.Quantity
                    ActivityHistories.WriteActivityHistory(crtHpCmd)
                    serverCount += 1
                Loop
            End If

            ' These fields mark the returned pool as managed and copy back the disk, size and
            ' template name from the request.
            newHp.managed = True
            newHp.vmTemplate = New vmTemplate
            newHp.vmTemplate.EphemeralDisk = hostPool.vmTemplate.EphemeralDisk
            newHp.vmTemplate.MachineSize = hostPool.vmTemplate.MachineSize
            newHp.vmTemplate.TemplateName = hostPool.vmTemplate.TemplateName

            ' This attaches the registration info obtained from putRegistrationInfo to the
            ' returned host pool.
            newHp.properties.registrationInfo = regInfo

            Return newHp
            Finally
                QuadaRixWS.CloseClient(cwMgrSvc)
            End Try
        End Function
    End Class
End Namespace
