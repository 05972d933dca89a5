' Serves a site's diagnostic activity logs for one of a partner's companies. It resolves the
' partner from the request token and confirms the company belongs to that partner. It then finds
' the named site among the company's supported sites, gets two access tokens for the company's
' data center and passes both to the log query. A failed company or site check ends the request
' with a 404 before any access token is requested.
Imports System.Web.Http
Imports RalmeVan.WebApi
Imports System.Net
Imports System.Net.Http
Imports RalmeVan.Validators
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.Helpers
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Data
Imports Newtonsoft.Json
Imports System.Dynamic
Imports System.Web.Http.Cors
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Validators.Region
Imports System.Security.Claims
Imports System.Net.Http.Headers
Imports System.Data.Entity
Imports System.ServiceModel
Imports System.Web.Hosting
Imports RalmeVan.authServices

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

        <Route("{companyCode}/sites/{siteName}/diagnosticActivities")>
        Public Async Function GetDiagnosticActivities(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> startDate As String, <FromUri> endDate As String) As Task(Of logAnalyticsWorkspaceTable)
            Dim tokenService = New TokenServices()
            ' GetValues throws when the Token header is absent, and Single throws when it holds
            ' more than one value, so both cases fail before the company check.
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvd = New WVDv2()
            ' Site names match case-insensitively; Find returns Nothing when no site matches, and
            ' the next check turns that into a 404.
            Dim site = wvd.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim azureAuth = New AzureAuthenticate()
            Dim managementToken = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim logAnalyticsToken = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.LogAnalytics, Utilities.GetCompanyDataCenter(companyCode))
            ' CDate parses the query strings with the current culture and throws on text it cannot
            ' read as a date.
            Dim logAnalyticsWorkspaceLogs = Await wvd.GetLogAnalyticsWorkspaceLogs(managementToken, logAnalyticsToken, site, CDate(startDate), CDate(endDate))
            Return logAnalyticsWorkspaceLogs
        End Function

    End Class

End Namespace
