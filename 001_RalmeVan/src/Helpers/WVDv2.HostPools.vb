' Converts Azure Resource Manager host pool records into the app's hostpool model, and applies
' updates to a host pool through the management API. formatRMHostPoolsAsync copies each pool's
' properties, then adds data from three places: diagnostic settings, the Desktop application group
' that links the pool to a workspace, and the matching resource-management pool that supplies the
' VM template and the session host count. patchHostPool sends a PATCH and turns diagnostics on or
' off to match the request. It then runs the returned pool back through formatRMHostPoolsAsync, so
' callers get the same shape whether they list pools or update one.
Imports RalmeVan.Data
Imports Swashbuckle.Swagger.Annotations
Imports System.Net.Http
Imports System.Web.Http
Imports System.IO
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin
Imports System.Security.Claims
Imports Microsoft.Owin.Security.OAuth
Imports Microsoft.Owin.Security.Cookies
Imports Dapper
Imports Microsoft.Owin.Security
Imports System.Security.Cryptography
Imports System.Web
Imports System.Net
Imports System.Web.Http.Cors
Imports System.IdentityModel.Tokens.Jwt
Imports System.Web.Hosting
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports RalmeVan.ResourceManagment
Imports RalmeVan.QuadaRix
Imports RalmeVan.Helpers
Imports RalmeVan.DatabaseLib.CacheDB
Imports System.Threading.Tasks
Imports System.ServiceModel
Imports System.Security
Imports System.Web.Script.Serialization
Imports RalmeVan.Models.WVDv2
Namespace Helpers

Partial Public Class WVDv2

    Public Async Function formatRMHostPoolsAsync(companyCode As String, managementAccessToken As String, rmHostPoolList As List(Of rmHostPool), Optional site As site = Nothing) As Task(Of List(Of hostpool))
        ' Fetched once before the loop; each host pool is then matched against this list by name.
        Dim resourceManagementPools = Await ResourceManagement.GetResourcePools(companyCode, "", Utilities.GetCompanyPartnerId(companyCode), False)
        Dim hpList As New List(Of hostpool)
        Dim rmApplicationGroups As List(Of rmApplicationGroup) = Nothing
        ' With a site, application groups come from that site only; otherwise every supported site
        ' is queried and the results are merged, skipping sites that return Nothing.
        If Not IsNothing(site) Then
            rmApplicationGroups = Await getRMApplicationGroups(managementAccessToken, site, "")
        Else
            Dim siteList = getWVDSupportedSites(companyCode)
            rmApplicationGroups = New List(Of rmApplicationGroup)
            For Each supportedSite In siteList
                Dim rmAG = Await getRMApplicationGroups(managementAccessToken, supportedSite, "")
                If Not IsNothing(rmAG) Then rmApplicationGroups.AddRange(rmAG)
            Next
        End If

        ' The manager opened here is closed in the Finally block, so it is released even if
        ' formatting a pool throws.
        Dim cwMa = QuadaRixWS.CWManager(companyCode)
        Dim cwToken = QuadaRixWS.GetAuthToken(companyCode)
        Try

        For Each hp In rmHostPoolList
            Dim HostPool = New hostpool
            HostPool.name = hp.name
            HostPool.properties = New hostPoolProperties
            HostPool.properties.customRDPProperty = getCustomRDPProperty(hp.properties.customRdpProperty)
            HostPool.properties.description = hp.properties.description
            HostPool.properties.friendlyName = hp.properties.friendlyName
            HostPool.properties.hostPoolType = hp.properties.hostPoolType
            HostPool.properties.loadBalancerType = hp.properties.loadBalancerType

            ' Personal pools always report a session limit of 1, whatever value Azure stored.
            If hp.properties.hostPoolType = "Personal" Then
                HostPool.properties.maxSessionLimit = 1
            Else
                HostPool.properties.maxSessionLimit = hp.properties.maxSessionLimit
            End If

            HostPool.properties.personalDesktopAssignmentType = hp.properties.personalDesktopAssignmentType
            HostPool.properties.registrationInfo = hp.properties.registrationInfo
            ' A missing validationEnvironment value is reported as False.
            HostPool.properties.validationEnvironment = If(hp.properties.validationEnvironment, False)
            If Not IsNothing(site) Then
                HostPool.site = site
            Else
                ' The pool's ARM id has the form
                ' /subscriptions/{sub}/resourceGroups/{rg}/providers/..., so splitting on "/"
                ' gives "" at index 0, the subscription at index 2 and the resource group at index
                ' 4; for example /subscriptions/abc/resourceGroups/rg1/... yields abc and rg1.
                Dim rgName = Split(hp.id, "/")(4)
                Dim subscriptionId = Split(hp.id, "/")(2)
                HostPool.site = getSite(companyCode, subscriptionId, rgName)
            End If

            Dim hostPoolSettings = Await GetDiagnosticSettings(managementAccessToken, HostPool.site, hp.type, hp.name)
            ' Only ever set to True here; a pool with no diagnostic settings keeps the model's
            ' default.
            If hostPoolSettings.value.Count > 0 Then HostPool.properties.diagnosticsEnabled = True
            If Not IsNothing(rmApplicationGroups) Then
                ' Takes the first Desktop application group whose host pool path equals this
                ' pool's full ARM id.
                Dim rmAppGroup = rmApplicationGroups.Find(Function(ag) ag.properties.hostPoolArmPath = hp.id And ag.properties.applicationGroupType = "Desktop")
                If Not IsNothing(rmAppGroup) Then
                    ' Keeps only the last path segment, so .../workspaces/ws1 becomes ws1.
                    If Not String.IsNullOrWhiteSpace(rmAppGroup.properties.workspaceArmPath) Then HostPool.properties.workspace = rmAppGroup.properties.workspaceArmPath.Split("/"c).Last
                End If
            End If

            ' If the resource pool lookup returned Nothing, managed, vmTemplate and
            ' sessionHostsCount are all left unset.
            If Not IsNothing(resourceManagementPools) Then
                Dim resourcePool = resourceManagementPools.Find(Function(rp) rp.ResourcePoolHostPoolName = hp.name)
                If Not IsNothing(resourcePool) Then
                    If Not IsNothing(resourcePool.FixedResourceAllocationTypeSettings) Then
                        HostPool.vmTemplate = New vmTemplate
                        HostPool.vmTemplate.EphemeralDisk = resourcePool.FixedResourceAllocationTypeSettings.EphemeralDisk
                        HostPool.vmTemplate.TemplateName = resourcePool.FixedResourceAllocationTypeSettings.TemplateName
                        HostPool.vmTemplate.MachineSize = resourcePool.FixedResourceAllocationTypeSettings.MachineSize
                        ' Pools built from the fixed allocation settings are always reported with
                        ' spot instances off.
                        HostPool.vmTemplate.SpotInstance = False
                        HostPool.vmTemplate.maxSpotCostPercent = 0
                    End If

                    ' A name match alone marks the pool as managed, even when it has no fixed
                    ' allocation settings and so no vmTemplate.
                    HostPool.managed = True
                    HostPool.properties.ProfileSharePath = resourcePool.ProfileSharePath
                    HostPool.sessionHostsCount = resourcePool.Servers.Count
                Else
                    HostPool.managed = False
                End If
            End If

            hpList.Add(HostPool)
        Next

        Finally
            cwMa.Close()
        End Try
        Return hpList
    End Function

    Public Async Function patchHostPool(managementAccessToken As String, companyCode As String, site As site, hostPoolName As String, hostPool As updateHostPool) As Task(Of hostpool)
        ' Only the editable fields are copied into the PATCH body; the host pool type and the
        ' other properties are not sent.
        Dim rmUpdateHostPool As New rmUpdateHostPool
        rmUpdateHostPool.properties = New rmUpdateHostPoolProperties
        rmUpdateHostPool.properties.customRDPProperty = getCustomRDPProperty(hostPool.properties.customRDPProperty)
        rmUpdateHostPool.properties.description = hostPool.properties.description
        rmUpdateHostPool.properties.friendlyName = hostPool.properties.friendlyName
        rmUpdateHostPool.properties.loadBalancerType = hostPool.properties.loadBalancerType
        rmUpdateHostPool.properties.maxSessionLimit = hostPool.properties.maxSessionLimit
        rmUpdateHostPool.properties.validationEnvironment = hostPool.properties.validationEnvironment


        Dim url As Uri = New Uri($"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostPools/{hostPoolName}?api-version={wvdRMAPIVersion}")

        Dim httpRequest As System.Net.HttpWebRequest = WebRequest.Create(url)
        httpRequest.Method = "PATCH"
        httpRequest.ContentType = "application/json"

        httpRequest.Headers.Add("Authorization", $"{"Bearer"} {managementAccessToken}")

        ' The request stream must be written and closed before GetResponseAsync sends the request.
        Using streamWriter As New StreamWriter(httpRequest.GetRequestStream())
            Dim json = New JavaScriptSerializer().Serialize(rmUpdateHostPool)
            streamWriter.Write(json)
        End Using

        ' A non-success status raises a WebException here, so the diagnostics calls below run only
        ' after a successful patch.
        Dim response As System.Net.WebResponse = Await httpRequest.GetResponseAsync()

        Dim rmHostPool As rmHostPool = Nothing

        Using stream As Stream = response.GetResponseStream()

            Using reader As StreamReader = New StreamReader(stream)

                Dim data As String = reader.ReadToEnd()
                rmHostPool = JsonConvert.DeserializeObject(Of rmHostPool)(data)
            End Using

        End Using

        ' Diagnostics are set from the requested flag, using the type and name from Azure's
        ' response rather than the input.
        If hostPool.properties.diagnosticsEnabled Then
            Await PutDiagnosticSettings(managementAccessToken, site, rmHostPool.type, rmHostPool.name)
        Else
            Await DeleteDiagnosticSettings(managementAccessToken, site, rmHostPool.type, rmHostPool.name)
        End If

        Dim rmHostPoolList = New List(Of rmHostPool)
        rmHostPoolList.Add(rmHostPool)

        ' Passing Nothing for site makes the formatter work out the site from the returned pool's
        ' ARM id, instead of using the site argument.
        Dim hplist = Await formatRMHostPoolsAsync(companyCode, managementAccessToken, rmHostPoolList, Nothing)


        ' The list holds exactly the one patched pool, so First returns its formatted form.
        Return hplist.First()

    End Function


End Class
End Namespace
