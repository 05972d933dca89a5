' Three endpoints that act on one host pool of a company: issue a registration token, list user
' sessions, and list members. Each runs the same chain in order: take the partner ID from the
' Token header, check that the partner may act for the company code, pick the site by name from
' the company's supported sites, get an Azure management access token for the company's data
' center, confirm the host pool through getHostPools, then call the Helpers.WVDv2 method that
' builds the result. The site object and access token found early are passed to every later helper
' call, and each failed check ends the request with 404 Not Found.
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports Dapper
Imports RalmeVan.Data
Imports RalmeVan.Models.WVDv2
Imports System.Web.Http
Imports System.Net.Http
Imports System.Net
Imports System.Net.Http.Headers
Imports System.Web.Http.Results
Imports System.Security.Cryptography
Imports RalmeVan.Models
Imports System.Linq.Dynamic
Imports RalmeVan.Validators
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web
Imports System.Threading.Tasks
Imports RalmeVan.Models.WVDv2.Deployment

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

        ''' <summary>
        ''' The route value hostpoolName binds to the parameter hostPoolName because Web API matches
        ''' route values to parameter names without regard to case.
        ''' </summary>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/registrationtoken")>
        <ReadWriteAccess>
        Public Async Function PuHostPoolRegistrationToken(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String) As Task(Of registrationInfo)
            Dim ts As New authServices.TokenServices
            ' GetValues throws when no Token header is present, and Single throws when the header
            ' carries more than one value, so either case fails before any company check runs.
            Dim intPartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            'Partner Company exists
            If Not Client.isValidPartnerCompany(intPartnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim auth As New Helpers.WVDv2
            ' Site names match ignoring case, so "WestSite" and "westsite" pick the same site;
            ' Find returns the first match, or Nothing when none match, which the next check turns
            ' into 404.
            Dim l As Models.WVDv2.site = auth.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If l Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If
            Dim sat As New Helpers.AzureAuthenticate()
            Dim strDataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
            ' The token is requested with the Management scope for the company's own data center;
            ' this one token is then passed to every Azure helper call below.
            Dim strAzureAccessToken As String = sat.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, strDataCenter)

            Dim objHostPools As List(Of Models.WVDv2.hostpool) = Await auth.getHostPools(strAzureAccessToken, companyCode, l, hostPoolName)
            ' Only a Nothing result gives 404 here; an empty list passes, and the list is not used
            ' afterwards, so this call serves only as an existence check before the token is
            ' issued.
            If objHostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))

            ' putRegistrationInfo gets the site and host pool name but not the company code; the
            ' company reaches it only through the site resolved above.
            Dim token As registrationInfo = Await auth.putRegistrationInfo(strAzureAccessToken, l, hostPoolName)

            Return token
        End Function

        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/usersessions")>
        Public Async Function GetHostPoolUserSessions(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String) As Task(Of List(Of userSession))
            Dim ts As New authServices.TokenServices
            Dim intPartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            'Partner Company exists
            If Not Client.isValidPartnerCompany(intPartnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim auth As New Helpers.WVDv2
            Dim l As Models.WVDv2.site = auth.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If l Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If
            Dim sat As New Helpers.AzureAuthenticate()
            Dim strDataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
            Dim strAzureAccessToken As String = sat.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, strDataCenter)

            Dim objHostPools As List(Of Models.WVDv2.hostpool) = Await auth.getHostPools(strAzureAccessToken, companyCode, l, hostPoolName)
            If objHostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            ' Sessions are fetched with the same management token and site, and the list is
            ' returned as given, with no further filtering here.
            Dim objSessions As List(Of Models.WVDv2.userSession) = Await auth.getUserSessions(strAzureAccessToken, l, hostPoolName)

            Return objSessions
        End Function

        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/members")>
        Public Async Function GetHostPoolMembers(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String) As Task(Of Models.WVDv2.applicationGroupMembers)
            Dim ts As New authServices.TokenServices
            Dim intPartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            'Partner Company exists
            If Not Client.isValidPartnerCompany(intPartnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim auth As New Helpers.WVDv2
            Dim l As Models.WVDv2.site = auth.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If l Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim sat As New Helpers.AzureAuthenticate()
            Dim strDataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
            Dim strAzureAccessToken As String = sat.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, strDataCenter)
            ' Member lookup needs a second token with the GraphWindows scope, from the same data
            ' center, alongside the management token.
            Dim strGraphWinAccessToken As String = sat.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, strDataCenter)

            Dim objHostPools As List(Of Models.WVDv2.hostpool) = Await auth.getHostPools(strAzureAccessToken, companyCode, l, hostPoolName)
            If objHostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))

            ' getHostPoolUsers is the only helper here that takes both tokens and the company code
            ' together; its result is returned unchanged.
            Dim o As Models.WVDv2.applicationGroupMembers = Await auth.getHostPoolUsers(strAzureAccessToken, strGraphWinAccessToken, companyCode, l, hostPoolName)

            Return o
        End Function


    End Class
End Namespace
