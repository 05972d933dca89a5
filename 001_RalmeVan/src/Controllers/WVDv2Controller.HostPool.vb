' Host pool endpoints on the shared Web API controller, each running the same gate before acting:
' the partner id is read from the Token header, the partner must own the company code, the site is
' matched by name among the company's supported sites, and a management-scope token is fetched for
' the company's data center. Each endpoint then confirms the host pool exists through
' getHostPools, where a Nothing result means not found. Deletion then removes dependents in order:
' application groups first, then session hosts with their underlying VMs, and the pool last.
' Updating checks the payload against the existing pool's type and may set a profile share path
' through the web service before patching the pool.
Imports System.Net
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.Web.Http
Imports RalmeVan.Helpers
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.WebApi
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.ResourceManagment

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

#Region "Pools"

        '--------------------------------------------------------------------------------------------------
        '-- GET Endpoints                                                                                --
        '--------------------------------------------------------------------------------------------------

        ''' <summary>
        ''' Get a Host Pool
        ''' </summary>
        ''' <param name="companyCode">Partner Company Code</param>
        ''' <param name="siteName">The Site name to which the Host Pool belongs</param>
        ''' <param name="hostPoolName">The name of the Host Pool</param>
        ''' <returns>A hostpool object</returns>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}")>
        Async Function GetHostPool(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String) As Task(Of hostpool)
            ' The token service only turns the request's Token header into a partner id; what the
            ' caller may access is decided by the company check that follows.
            Dim authSvc = New authServices.TokenServices
            ' GetValues throws if the Token header is absent, and Single throws if it carries more
            ' than one value, so either case fails before any lookup.
            Dim partnerId As Integer = authSvc.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' A company code the partner doesn't own answers NotFound, the same status used for a
            ' missing site or host pool.
            If (Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid.")))

            ' One helper instance serves every later site and host pool call in this request.
            Dim wvdsvc = New Helpers.WVDv2
            ' Find returns Nothing when no name matches; the comparison ignores case, so
            ' "WestSite" and "westsite" select the same site.
            Dim site = wvdsvc.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If (site Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found.")))

            'Get a management plane access token
            Dim azureToken = New AzureAuthenticate().getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            ' The lookup is filtered by hostPoolName, and the result is handled as a collection
            ' whose first element is the pool.
            Dim hostPools = Await wvdsvc.getHostPools(azureToken, companyCode, site, hostPoolName)

            ' Nothing from getHostPools is the not-found signal for this endpoint.
            If (hostPools Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found.")))

            ' First is the single pool that matched the requested name.
            Return (hostPools.First)

        End Function

        '------------------------------------------------------------------------------------------------------------------------------- '
        ''' <summary> 
        ''' Delete Host Pool
        ''' </summary>
        ''' <param name="companyCode">Partner Company Code</param>
        ''' <param name="siteName">The Site name to which the Host Pool belongs</param>
        ''' <param name="hostPoolName">The name of the Host Pool</param>
        ''' <returns>HTTP Status Code 204 on success</returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}")>
        Async Function DeleteHostPool(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String) As Task(Of HttpResponseMessage)

            ' Same company gate as the read endpoint; nothing is removed until the company, site
            ' and pool checks all pass.
            Dim authSvc = New authServices.TokenServices
            Dim partnerId As Integer = authSvc.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If (Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid.")))

            ' This helper instance carries every Azure call in the deletion sequence below.
            Dim wvdsvc = New Helpers.WVDv2
            Dim site = wvdsvc.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If (site Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found.")))

            'Get a management plane access token
            Dim azureToken = New AzureAuthenticate().getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            'Confirm that specified Host pool exists
            Dim hostPools = Await wvdsvc.getHostPools(azureToken, companyCode, site, hostPoolName)
            ' Checking existence first means a wrong pool name returns 404 before any application
            ' group or session host is touched.
            If (hostPools Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found.")))
            'Get all application groups on the target host pool
            Dim appGroups = Await wvdsvc.getApplicationGroups(azureToken, companyCode, site, hostPoolName)

            ' A Nothing or empty list skips the loop, so a pool with no application groups goes
            ' straight to the session host step.
            If (Not appGroups Is Nothing AndAlso 0 < appGroups.Count) Then
                ' Groups are deleted one at a time, each call awaited before the next, and all
                ' before the session hosts and the pool itself.
                For Each appGroup In appGroups
                    'Delete App Group
                    Await wvdsvc.deleteApplicationGroups(azureToken, companyCode, site, hostPoolName, appGroup.name)
                Next
            End If

            'Get all registered session host VMs on the target host pool
            Dim sessionHostVMs = Await wvdsvc.getSessionHosts(azureToken, companyCode, site, hostPoolName)
            ' As with application groups, Nothing or an empty list skips straight to deleting the
            ' pool.
            If (Not sessionHostVMs Is Nothing AndAlso 0 < sessionHostVMs.Count) Then
                ' For each host, the registration is removed from the pool first, and then the VM
                ' named in its properties is handled through the web service.
                For Each sessionHostVM In sessionHostVMs
                    'Delete all registered session hosts
                    Await wvdsvc.deleteSessionHost(azureToken, companyCode, site, hostPoolName, sessionHostVM.name)

                    'Shutdown & deallocate BradeZa underlaying VM
                    Dim cwsvc = QuadaRixWS.CWManager(companyCode) '- WS
                    Dim cwtoken = QuadaRixWS.GetAuthToken(companyCode) '- WS
                    Dim pwr As Boolean
                    ' The Finally closes the manager even when PowerOFFVM throws; the exception
                    ' then ends the request with later hosts and the pool still in place.
                    Try
                        pwr = cwsvc.PowerOFFVM(cwtoken, companyCode, sessionHostVM.properties.VMName)
                    Finally
                        cwsvc.Close()
                    End Try

                    ' The VM is deleted only when power-off returned True; otherwise it is left as
                    ' is, the loop continues, and the pool is still deleted at the end.
                    If (pwr) Then
                        'Delete BradeZa Underlaying VM
                        cwsvc = QuadaRixWS.CWManager(companyCode) '- WS
                        cwtoken = QuadaRixWS.GetAuthToken(companyCode) '- WS
                        Try
                            Dim notifemail As Boolean = cwsvc.DeleteVM(cwtoken, companyCode, sessionHostVM.properties.VMName)
                        Finally
                            cwsvc.Close()
                        End Try
                    End If

                Next
            End If

            ' The pool is deleted last, once its application groups and session hosts have been
            ' removed.
            Await wvdsvc.deleteHostPool(azureToken, companyCode, site, hostPoolName)

            ' 204 carries no body; success is signalled by the status alone.
            Return (Request.CreateResponse(HttpStatusCode.NoContent))

        End Function

        '--------------------------------------------------------------------------------------------------
        '-- PUT Endpoints                                                                                --
        '--------------------------------------------------------------------------------------------------
        ''' <summary> 
        ''' Update Host Pool Tags
        ''' </summary>
        ''' <param name="companyCode">Partner Company Code</param>
        ''' <param name="siteName">The Site name to which the Host Pool belongs</param>
        ''' <param name="hostPoolName">The name of the Host Pool</param>
        ''' <returns>HTTP Status Code 200 on success</returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/manage")>
        Async Function PutHostPoolManagement(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String) As Task(Of HttpResponseMessage)
            ' Same company gate as the other endpoints.
            Dim authSvc = New authServices.TokenServices
            Dim partnerId As Integer = authSvc.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If (Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid.")))

            Dim wvdsvc = New Helpers.WVDv2
            Dim site = wvdsvc.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If (site Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found.")))

            'Get a management plane access token
            Dim azureToken = New AzureAuthenticate().getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            ' The pool is only looked up here; no property of it is read or changed.
            Dim hostPools = Await wvdsvc.getHostPools(azureToken, companyCode, site, hostPoolName)

            If (hostPools Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found.")))

            ' Reached only when the company, site and pool lookups all succeed; the request body
            ' is not read.
            Return (New HttpResponseMessage(HttpStatusCode.OK))

        End Function

        '------------------------------------------------------------------------------------------------------------------------------- '
        ''' <summary> 
        ''' Update Host Pool Configuration
        ''' </summary>
        ''' <param name="companyCode">Partner Company Code</param>
        ''' <param name="siteName">The Site name to which the Host Pool belongs</param>
        ''' <param name="hostPoolName">The name of the Host Pool</param>
        ''' <returns>A hostpool object</returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}")>
        Async Function PutHostPool(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String, <FromBody> hostPool As updateHostPool) As Task(Of hostpool)
            ' Same company gate as the other endpoints, run before the payload is examined.
            Dim authSvc = New authServices.TokenServices
            Dim partnerId As Integer = authSvc.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If (Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid.")))

            Dim wvdsvc = New Helpers.WVDv2
            Dim site = wvdsvc.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If (site Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found.")))

            'Get a management plane access token
            Dim azureToken = New AzureAuthenticate().getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            ' The existing pool is needed both for the 404 check and for its hostPoolType, which
            ' decides how the payload is validated.
            Dim hostPools = Await wvdsvc.getHostPools(azureToken, companyCode, site, hostPoolName)

            If (hostPools Is Nothing) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found.")))

            'Validate payload
            If (hostPools.First.properties.hostPoolType = "Pooled") Then
                ' The payload's loadBalancerType must appear in the helper's list of load balancer
                ' types; a value outside it returns 400 before anything is changed.
                If (Not Helpers.WVDv2.getLoadBalancerTypes.Contains(hostPool.properties.loadBalancerType)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested loadBalancerType is not valid.")))
            Else
                ' Likewise, the personalDesktopAssignmentType must appear in the helper's list, or
                ' the request returns 400.
                If (Not Helpers.WVDv2.getPersonalDesktopAssignmentTypes.Contains(hostPool.properties.personalDesktopAssignmentType)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested personalDesktopAssignmentType is not valid.")))
            End If

            ' A blank or missing share path skips the web service entirely; only a non-blank path
            ' is sent.
            If (Not String.IsNullOrWhiteSpace(hostPool.properties.ProfileSharePath)) Then
                Dim cwsvc = QuadaRixWS.CWManager(companyCode) '- WS
                Dim cwtoken = QuadaRixWS.GetAuthToken(companyCode) '- WS
                Dim res As String
                Try
                    ' The share path is set before the Azure patch, so a rejected path stops the
                    ' request while the pool is still unchanged.
                    res = cwsvc.SetProfileSharePath(cwtoken, companyCode, hostPoolName, hostPool.properties.ProfileSharePath)
                Finally
                    ' Closing in Finally releases the manager even if SetProfileSharePath throws.
                    cwsvc.Close()
                End Try
                ' Any non-blank string returned is treated as an error message and becomes the 400
                ' body verbatim; Nothing or blank means the path was accepted.
                If (Not String.IsNullOrWhiteSpace(res)) Then Throw (New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, res)))
            End If

            ' The caller receives whatever the patch call returns as the updated pool.
            Return (Await wvdsvc.patchHostPool(azureToken, companyCode, site, hostPoolName, hostPool))

        End Function

#End Region

    End Class
End Namespace
