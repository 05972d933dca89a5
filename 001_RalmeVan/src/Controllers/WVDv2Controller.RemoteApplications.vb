' Two Web API actions that manage and read the contents of a RemoteApp application group. Both run
' the same validation chain in the same order: they resolve the partner from the Token header,
' check the company, find the site, get a management token, check the host pool, get a graph
' token, and check the application group. Each step needs what the step before it produced, so the
' order cannot be changed freely. Every rejection is thrown as an HttpResponseException with
' status NotFound. After the checks, the PUT action submits the new application list and re-reads
' the group, while the GET action returns its start menu items.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.authServices
Imports RalmeVan.Helpers
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Validators
Imports RalmeVan.Validators.Client
Imports RalmeVan.Utilities
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers

    Partial Public Class WVDv2Controller
        Inherits ApiController

#Region "remote applications"

        ''' <summary>
        ''' Update remote applications assigned to an application group
        ''' </summary>
        ''' <param name="companyCode">BradeZa company code to act against</param>
        ''' <param name="siteName">site name to act against</param>
        ''' <param name="hostPoolName">host pool name within site name to act against</param>
        ''' <param name="applicationgroupname">application group within host pool to act against</param>
        ''' <param name="remoteApplications">updated list of applications to be assigned to the application group. Existing remote applications not included in this list will be deleted from the application group</param>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}/applications")>
        Public Async Function PutApplicationGroupApplications(<FromUri> companyCode As String,
                                                              <FromUri> siteName As String,
                                                              <FromUri> hostPoolName As String,
                                                              <FromUri> applicationGroupName As String,
                                                              <FromBody> remoteApplications As List(Of String)) As Task(Of List(Of remoteApplication))

            Dim tokenServices As New TokenServices()
            ' GetValues throws if the Token header is absent, and Single throws if the header has
            ' more than one value, so either case raises an exception instead of one of the
            ' NotFound responses below.
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' A company that does not belong to the partner gets NotFound, not a forbidden status,
            ' so callers cannot tell an unknown company from one they may not use.
            If Not isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim wvDv2 As New Helpers.WVDv2
            ' Find returns Nothing when no supported site matches. The comparison ignores case, so
            ' "WestEurope" matches a site named "westeurope".
            Dim site As site = wvDv2.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))

            Dim azureAuthenticate As New Helpers.AzureAuthenticate
            ' This management-scope token, issued for the company's data center, is reused for
            ' every following call to the host pool, application group and remote application
            ' helpers.
            Dim accessToken As String = azureAuthenticate.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            ' Nothing from getHostPools means the named pool was not found. Only the first
            ' returned entry is inspected afterwards.
            Dim hostPools As List(Of hostpool) = Await wvDv2.getHostPools(accessToken, companyCode, site, hostPoolName)
            If hostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            ' Only the exact value "Personal" is rejected, so a pool typed "Pooled", or any other
            ' value, continues.
            If hostPools.First().properties.hostPoolType = "Personal" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Remote applications can only be managed for a RemoteApp application group in a pooled host pool."))

            ' A second token with the graph scope is fetched here because getApplicationGroups is
            ' the only call that takes it.
            Dim accessTokenGraph As String = azureAuthenticate.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, GetCompanyDataCenter(companyCode))

            Dim applicationGroups As List(Of applicationGroup) = Await wvDv2.getApplicationGroups(accessToken, accessTokenGraph, companyCode, site, hostPoolName, applicationGroupName)
            If applicationGroups Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))
            ' The type check is case-sensitive string inequality, so anything other than exactly
            ' "RemoteApp", such as "Desktop", is refused.
            If applicationGroups.First().properties.applicationGroupType <> "RemoteApp" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Remote applications can only be managed for a RemoteApp application group."))

            ' The helper reports failure through a returned string rather than an exception. An
            ' empty, blank or Nothing result counts as success.
            Dim [error] As String = Await wvDv2.updateRMRemoteApplications(accessToken, site, applicationGroupName, remoteApplications)

            ' Any non-blank error text from the update is passed back to the caller verbatim,
            ' still under status NotFound.
            If Not String.IsNullOrWhiteSpace([error]) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, [error]))

            ' The group is read again after the update, so the response shows the applications the
            ' service now holds, not the list that was sent in.
            Dim remoteApps As List(Of remoteApplication) = Await wvDv2.getRemoteApplications(accessToken, site, applicationGroupName)

            Return remoteApps

        End Function

        ''' <summary>
        ''' Get complete list of start menu controls from a RemoteApp application group
        ''' </summary>
        ''' <param name="companyCode">BradeZa company code to act against</param>
        ''' <param name="siteName">site name to act against</param>
        ''' <param name="hostPoolName">host pool name within site name to act against</param>
        ''' <param name="applicationgroupname">application group within host pool to act against</param>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}/startmenuitems")>
        Public Async Function GetStartMenuApplications(<FromUri> companyCode As String,
                                                       <FromUri> siteName As String,
                                                       <FromUri> hostPoolName As String,
                                                       <FromUri> applicationGroupName As String) As Task(Of List(Of rmStartMenuApplication))

            Dim tokenServices As New TokenServices()
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' The same partner-to-company check as in the PUT action, so an unrelated company is
            ' reported as not found.
            If Not isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim wvDv2 As New Helpers.WVDv2
            ' Case-insensitive lookup, so the site name in the route does not need to match the
            ' stored casing.
            Dim site As site = wvDv2.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))

            Dim azureAuthenticate As New Helpers.AzureAuthenticate
            Dim accessToken As String = azureAuthenticate.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            Dim hostPools As List(Of hostpool) = Await wvDv2.getHostPools(accessToken, companyCode, site, hostPoolName)
            If hostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            ' Personal pools are refused with the same message as the PUT action, even though this
            ' action lists start menu items.
            If hostPools.First().properties.hostPoolType = "Personal" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Remote applications can only be managed for a RemoteApp application group in a pooled host pool."))

            ' The graph-scope token is needed only by getApplicationGroups on the next line.
            Dim accessTokenGraph As String = azureAuthenticate.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, GetCompanyDataCenter(companyCode))

            Dim applicationGroups As List(Of applicationGroup) = Await wvDv2.getApplicationGroups(accessToken, accessTokenGraph, companyCode, site, hostPoolName, applicationGroupName)
            If applicationGroups Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group name is not found."))
            ' Start menu items are only listed for groups whose type is exactly "RemoteApp".
            If applicationGroups.First().properties.applicationGroupType <> "RemoteApp" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Start menu items are only supported for RemoteApp application groups."))

            ' The helper's result is returned unchanged, with no filtering or sorting in this
            ' action.
            Dim applications As List(Of rmStartMenuApplication) = Await wvDv2.getRMStartMenuApplications(accessToken, site, applicationGroupName, "")

            Return applications

        End Function

#End Region

    End Class

End Namespace
