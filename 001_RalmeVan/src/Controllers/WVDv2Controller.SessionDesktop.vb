' Exposes two Web API endpoints that read and update the session desktop of a desktop application
' group, one site, host pool and application group at a time. Both methods run the same guard
' chain in the same order: resolve the partner from the Token header, check that the partner may
' use the company, find the site, get a management token, confirm the host pool, get a Graph
' token, confirm the application group and require its type to be Desktop. Any failed step ends
' the request with a 404 carrying its own message. Only after every check passes does the code
' call the WVDv2 helper to fetch the session desktop or patch its description and friendly name.
Imports System.Net
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Web.Http
Imports RalmeVan.Models
Imports System.Threading.Tasks
Imports RalmeVan.Models.WebApi
Imports RalmeVan.Helpers.ConnectorTypes
Imports RalmeVan.authServices
Imports RalmeVan.Validators
Imports RalmeVan.Helpers
Imports Newtonsoft.Json.Linq
Imports System.Web.Http.Description
Imports System.ServiceModel
Imports RalmeVan.WebApi.ActionFilters
Imports Newtonsoft.Json
Imports System.Web
Imports System.Net.Mail
Imports System.Net.Http.Headers
Imports RalmeVan.DO_Module
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits System.Web.Http.ApiController

#Region "SessionDesktop"
        ''' <summary>
        ''' Get session desktop
        ''' </summary>
        ''' <param name="companyCode">The company code whose session desktop will be retrieved.</param>
        ''' <param name="siteName">The name of the site where the session desktop will be retrieved from.</param>
        ''' <param name="hostPoolName">The name of the hostpool where the session desktop will be retrieved from.</param>
        ''' <param name="applicationGroupName">The name of the application group being retrieved.</param>
        ''' <returns>The session desktop.</returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}/sessiondesktop")>
        Public Async Function GetSessionDesktop(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String, <FromUri> applicationGroupName As String) As Task(Of Models.WVDv2.sessionDesktop)
            Dim tokenService As New TokenServices
            ' Single requires the Token header to carry exactly one value, so a repeated or empty
            ' header throws here rather than yielding a partner id.
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' A company that is not tied to the partner gets 404 instead of 403, so callers cannot
            ' tell an existing company they lack access to from a missing one.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvd As New Helpers.WVDv2

            ' Site names match without regard to case, so a route value of "prod" finds a site
            ' named "Prod"; Find yields Nothing when no site matches, which the next check turns
            ' into a 404.
            Dim site = wvd.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim azureAuth As New Helpers.AzureAuthenticate
            ' The management token is scoped to the company's own data center, and the same token
            ' is reused for the host pool, application group and session desktop calls below.
            Dim token = azureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            ' The returned host pools are only tested for Nothing; they act as an existence check
            ' and are not used later.
            Dim hostPools = Await wvd.getHostPools(token, companyCode, site, hostPoolName)

            If hostPools Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If

            ' The Graph token is requested only after the host pool is confirmed, and it is needed
            ' solely by the application group lookup.
            Dim graphToken = azureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(companyCode))

            Dim applicationGroups = Await wvd.getApplicationGroups(token, graphToken, companyCode, site, hostPoolName, applicationGroupName)
            If applicationGroups Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))
            End If

            ' Only the first group in the result is examined, so the check relies on the lookup by
            ' name returning the matching group first.
            If applicationGroups.First.properties.applicationGroupType <> "Desktop" Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Session desktop is only supported in a desktop application group."))
            End If

            ' The final call receives just the management token, the site and the group name,
            ' because the earlier checks have already tied the group to the company and host pool.
            Return Await wvd.getSessionDesktop(token, site, applicationGroupName)
        End Function
#End Region

#Region "patch"
        ''' <summary>
        ''' Update a session desktop
        ''' </summary>
        ''' <param name="companyCode">The company code whose session desktop will be updated.</param>
        ''' <param name="siteName">The name of the site where the session desktop exists.</param>
        ''' <param name="hostPoolName">The name of the hostpool where the session desktop exists.</param>
        ''' <param name="applicationGroupName">The name of the application group being updated.</param>
        ''' <param name="sessionDesktop">updated session desktop.</param>
        ''' <returns>An updated session desktop.</returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}/sessiondesktop")>
        Public Async Function PutSessionDesktop(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String,
                                                <FromUri> applicationGroupName As String, <FromBody> sessionDesktop As Models.WVDv2.sessionDesktop) As Task(Of Models.WVDv2.updateRMSessionDesktopProperties)

            ' From here to the Desktop type check, the steps mirror GetSessionDesktop, so a change
            ' to the validation order in one method should be made in both.
            Dim tokenService As New TokenServices
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvd As New Helpers.WVDv2

            Dim site = wvd.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim azureAuth As New Helpers.AzureAuthenticate
            Dim token = azureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            Dim hostPools = Await wvd.getHostPools(token, companyCode, site, hostPoolName)
            If hostPools Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If

            Dim graphToken = azureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(companyCode))

            Dim applicationGroups = Await wvd.getApplicationGroups(token, graphToken, companyCode, site, hostPoolName, applicationGroupName)
            If applicationGroups Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))
            End If

            If applicationGroups.First.properties.applicationGroupType <> "Desktop" Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Session desktop can only be updated for a desktop application group."))
            End If


            ''update rm session desktop properties
            Dim updaterMSessionDesktop = New Models.WVDv2.updateRMSessionDesktop

            ' Only description and friendlyName are copied from the request body, so any other
            ' field the client sends in the session desktop is ignored by the patch.
            updaterMSessionDesktop.properties = New Models.WVDv2.updateRMSessionDesktopProperties
            updaterMSessionDesktop.properties.description = sessionDesktop.description
            updaterMSessionDesktop.properties.friendlyName = sessionDesktop.friendlyName

            ' A failed patch surfaces as an exception from the helper, and the properties below
            ' are returned only after the awaited call completes.
            Await wvd.patchrmSessionDesktop(token, site, applicationGroupName, updaterMSessionDesktop)

            ' The response echoes the properties that were sent rather than re-reading the session
            ' desktop, so values the service may set or change are not reflected.
            Return updaterMSessionDesktop.properties
        End Function
#End Region

    End Class
End Namespace
