' Exposes WVDv2 lookups as Web API actions under the "WVDv2" route prefix. Each company-scoped
' action first turns the request's "Token" header into a partner id. It then checks that the
' company code belongs to that partner, and answers 404 if it does not. Only after that check
' passes does it hand off to a newly created WVDv2 instance. Workspace actions also get an Azure
' management-scope access token for the company's data center. Site routes resolve the site name
' against the company's supported sites.
Imports System.Net
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.Web.Http
Imports RalmeVan.AutoMapper
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.WebApi
Imports RalmeVan.WebApi.ActionFilters
Imports System.Linq.Dynamic
Imports RalmeVan.Validators

Namespace Controllers
    <AuthorizationRequired>
    <MasterPartnerAccess>
    <RoutePrefix("WVDv2")>
    Partial Public Class WVDv2Controller
        Inherits ApiController

        <Route("{companyCode}/sites")>
        Public Function GetSites(<FromUri()> ByVal companyCode As String) As List(Of site)
            'Authenticate Group Admin
            Dim TokenServices As New authServices.TokenServices()
            ' GetValues throws when the "Token" header is absent, and Single throws when the
            ' header carries more than one value, so a request must send exactly one token.
            Dim partnerid = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Validate Client Company
            If Not Validators.Client.isValidPartnerCompany(partnerid, companyCode, False) Then
                ' An unknown company code and a code owned by another partner both get the same
                ' 404 with the same message.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If
            ' The site list is built by a per-request WVDv2 instance, and no Azure token is
            ' fetched for this route.
            Dim wvdHost As New WVDv2
            Return wvdHost.getWVDSupportedSites(companyCode)
        End Function

        <Route("hostpooltypes")>
        Public Function GetHostPoolTypes() As List(Of String)
            ' The four type-list routes take no company code and call shared WVDv2 members
            ' directly, so only the class-level attributes guard them.
            Return WVDv2.getHostPoolTypes()
        End Function

        <Route("loadbalancertypes")>
        Public Function GetLoadBalancerTypes() As List(Of String)
            Return WVDv2.getLoadBalancerTypes()
        End Function

        <Route("applicationgrouptypes")>
        Public Function GetApplicationGroupTypes() As List(Of String)
            Return WVDv2.getApplicationGroupTypes()
        End Function

        <Route("personalDesktopAssignmentTypes")>
        Public Function GetPersonalDesktopAssignmentTypes() As List(Of String)
            Return WVDv2.getPersonalDesktopAssignmentTypes()
        End Function

        <Route("{companyCode}")>
        Public Async Function GetWVD(<FromUri()> ByVal companyCode As String) As Task(Of tenantInfo)
            'Authenticate Group Admin
            Dim TokenServices As New authServices.TokenServices()
            Dim partnerid = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Validate Client Company
            If Not Validators.Client.isValidPartnerCompany(partnerid, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim WVDInfo = New WVDv2
            ' The async tenant lookup is awaited here, so a failure inside GetWVDInfo surfaces
            ' from this action.
            Return Await WVDInfo.GetWVDInfo(companyCode)

        End Function

        <Route("{companyCode}/workspaces")>
        Public Async Function GetWorkspaces(<FromUri()> ByVal companyCode As String) As Task(Of List(Of workspace))
            'Authenticate Group Admin
            Dim TokenServices As New authServices.TokenServices()
            Dim partnerid = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Validate Client Company
            If Not Validators.Client.isValidPartnerCompany(partnerid, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If
            Dim AzureAuthenticate = New AzureAuthenticate()
            ' The token is scoped to the data center that Utilities reports for this company, so
            ' each company's calls go to its own region.
            Dim authToken = AzureAuthenticate.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim wvdHost = New WVDv2
            ' Passes Nothing for the site and an empty workspace name, unlike the site route
            ' below, which passes a resolved site.
            Return Await wvdHost.getWorkspaces(authToken, companyCode, Nothing, "")


        End Function

        <Route("{companyCode}/sites/{siteName}/workspaces")>
        Public Async Function GetWorkspaces(<FromUri()> ByVal companyCode As String, <FromUri> ByVal siteName As String) As Task(Of List(Of workspace))
            'Authenticate Group Admin
            Dim TokenServices As New authServices.TokenServices()
            Dim partnerid = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Validate Client Company
            If Not Validators.Client.isValidPartnerCompany(partnerid, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If
            Dim AzureAuthenticate = New AzureAuthenticate()
            ' Here the token is requested before the site is resolved, so an unknown site name
            ' still costs a token request.
            Dim authToken = AzureAuthenticate.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim wvdHost = New WVDv2
            ' Find yields Nothing when no site matches. The comparison ignores case, so a request
            ' for "WestEurope" matches a site named "westeurope".
            Dim site As site = wvdHost.getWVDSupportedSites(companyCode).Find(Function(x) x.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            Else
                ' The same empty workspace name is passed as in the company-wide route; only the
                ' site argument differs.
                Return Await wvdHost.getWorkspaces(authToken, companyCode, site, "")
            End If



        End Function

        <Route("{companyCode}/sites/{siteName}/workspaces/{workspaceName}")>
        Public Async Function GetWorkspace(<FromUri()> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal workspaceName As String) As Task(Of workspace)
            'Authenticate Group Admin
            Dim TokenServices As New authServices.TokenServices()
            Dim partnerid = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            'Validate Client Company
            If Not Validators.Client.isValidPartnerCompany(partnerid, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If
            Dim wvdHost = New WVDv2
            ' Resolving the site first means a bad site name returns 404 without requesting an
            ' Azure token.
            Dim site As site = wvdHost.getWVDSupportedSites(companyCode).Find(Function(x) x.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            Else
                Dim AzureAuthenticate = New AzureAuthenticate()
                ' This is the only route that asks for a token after the site check has passed.
                Dim authToken = AzureAuthenticate.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
                ' The requested workspace name is handed to getWorkspaces, which still returns a
                ' list rather than a single workspace.
                Dim workspaces = Await wvdHost.getWorkspaces(authToken, companyCode, site, workspaceName)
                ' Only a Nothing result maps to the workspace-not-found 404.
                If workspaces Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested workspace is not found."))
                End If
                ' When the list holds several entries, only the first is returned to the caller.
                Return workspaces.First
            End If
        End Function

    End Class

End Namespace
