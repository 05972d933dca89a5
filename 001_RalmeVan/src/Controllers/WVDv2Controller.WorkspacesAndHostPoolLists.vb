Imports System.Net
Imports System.Web.Http
Imports RalmeVan.authServices
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Web.Script.Serialization
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http.Description
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers.WVDv2
Imports AzureAuthenticate = RalmeVan.Helpers.AzureAuthenticate
Imports RalmeVan.Utilities

Namespace Controllers

    Partial Public Class WVDv2Controller
        Inherits ApiController


        ''' <summary>
        ''' This call will create or update the given workspace entity within WVD control plane
        ''' </summary>
        ''' <param name="CompanyCode">The CompanyCode parameter refers to individual customer association</param>
        ''' <param name="SiteName">The SiteName parameter specifies the site which the subscription is attached to</param>
        ''' <param name="WorkSpaceName">The WorkSpaceName parameter specifies workspace name to be created/updated or fetched</param>
        ''' <param name="workspace">Workspace object must be sent in request body containing workspace details</param>
        ''' <returns>Returns the workspace entity created/updated</returns>
        <Route("{companyCode}/sites/{siteName}/workspaces/{workspaceName}")>
        <ReadWriteAccess>
        Public Async Function PostWorkspace(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal workspaceName As String, <FromBody> ByVal workspace As newWorkspace) As Task(Of workspace)
            'Validate BradeZa token and fetch the partnerId
            Dim authToken As New TokenServices
            ' Exactly one Token header is required: GetValues throws when the header is absent,
            ' and Single throws when it is sent more than once.
            Dim partnerId = authToken.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Make sure this request is only coming from the company code partner
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim WVDHelper As New Helpers.WVDv2
            ' Site names match case-insensitively under the invariant culture. Only sites returned
            ' for this company can match, so a site of another company is never found here.
            Dim site = WVDHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            Dim azAuth As New AzureAuthenticate
            ' The management-scope token is issued for the company's own data center. Every call
            ' below that reaches the site's subscription uses it.
            Dim accessToken = azAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            ' This name check runs before provider registration, so a name already in use fails
            ' with 400 without touching the subscription.
            Dim existing = Await WVDHelper.getWorkspaces(accessToken, companyCode, site, workspaceName)
            ' A workspace that already exists is rejected rather than overwritten, so this call
            ' only creates; changes go through PutWorkspace.
            If existing IsNot Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested workspace name is already in use."))
            ' The Microsoft.DesktopVirtualization provider has to be registered in the site's
            ' subscription before the workspace is posted. The call waits for registration and
            ' returns False if it does not complete.
            Dim enabled = Await WVDHelper.registerProviderAndWait(accessToken, site.subscriptionId, "Microsoft.DesktopVirtualization")
            If Not enabled Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "There was an error registerting the Microsoft.DesktopVirtualization provider in the subscription."))
            Dim result = Await WVDHelper.postWorkspace(accessToken, site, companyCode, workspaceName, workspace)
            Return result
        End Function

        ''' <summary>
        ''' This call will update an existing workspace within the control plane
        ''' </summary>
        ''' <param name="CompanyCode">The CompanyCode parameter refers to individual customer association</param>
        ''' <param name="SiteName">The SiteName parameter specifies the site which the subscription is attached to</param>
        ''' <param name="WorkSpaceName">The WorkSpaceName parameter specifies workspace name to be created/updated or fetched</param>
        ''' <param name="workspace">Workspace object must be sent in request body containing workspace details</param>
        ''' <returns>Returns the workspace entity created/updated</returns>
        <Route("{companyCode}/sites/{siteName}/workspaces/{workspaceName}")>
        <ReadWriteAccess>
        Public Async Function PutWorkspace(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal workspaceName As String, <FromBody> ByVal workspace As updateRMWorkspace) As Task(Of workspace)
            'Validate BradeZa token and fetch the partnerId
            Dim authToken As New TokenServices
            ' Same single Token header rule as in PostWorkspace.
            Dim partnerId = authToken.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Make sure this request is only coming from the company code partner
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim WVDHelper As New Helpers.WVDv2
            Dim site = WVDHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            Dim azAuth As New AzureAuthenticate
            Dim accessToken = azAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            ' This is the reverse of PostWorkspace: the workspace must already exist, and a
            ' missing one gives 404 before any patch is sent.
            Dim existing = Await WVDHelper.getWorkspaces(accessToken, companyCode, site, workspaceName)
            If existing Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested workspace is not found."))
            Dim result = Await WVDHelper.patchWorkspace(accessToken, site, companyCode, workspaceName, workspace)
            Return result
        End Function

        ''' <summary>
        ''' This call will fetch the host pools
        ''' </summary>
        ''' <param name="CompanyCode">The CompanyCode parameter refers to individual customer association</param>
        <Route("{companyCode}/hostpools")>
        Public Async Function GetHostPools(<FromUri> ByVal companyCode As String) As Task(Of List(Of hostpool))
            'Validate BradeZa token and fetch the partnerId
            Dim authToken As New TokenServices
            ' Unlike the workspace calls, the host pool overloads carry no ReadWriteAccess
            ' attribute.
            Dim partnerId = authToken.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Make sure this request is only coming from the company code partner
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim azAuth As New AzureAuthenticate
            Dim accessToken = azAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            Dim WVDHelper As New Helpers.WVDv2
            ' No site is passed, unlike the per-site overload, which resolves and passes a site.
            Dim result = Await WVDHelper.getHostPools(accessToken, companyCode, Nothing, "")
            Return result
        End Function

        ''' <summary>
        ''' This call will fetch the host pools of the given site
        ''' </summary>
        ''' <param name="CompanyCode">The CompanyCode parameter refers to individual customer association</param>
        ''' <param name="SiteName">The SiteName parameter specifies the site which the subscription is attached to</param>
        <Route("{companyCode}/sites/{siteName}/hostpools")>
        Public Async Function GetHostPools(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String) As Task(Of List(Of hostpool))
            'Validate BradeZa token and fetch the partnerId
            Dim authToken As New TokenServices
            Dim partnerId = authToken.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Make sure this request is only coming from the company code partner
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim azAuth As New AzureAuthenticate
            Dim accessToken = azAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, GetCompanyDataCenter(companyCode))

            Dim WVDHelper As New Helpers.WVDv2
            ' The access token is obtained before this lookup, so a token is requested even when
            ' the site name then turns out to be unknown.
            Dim site = WVDHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            Dim result = Await WVDHelper.getHostPools(accessToken, companyCode, site, "")
            Return result
        End Function

    End Class

End Namespace
