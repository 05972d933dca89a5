' Exposes Web API actions that end user sessions in a host pool and list application groups for a
' partner's company, optionally narrowed to a site and then a host pool. Every action runs the
' same chain: read the partner id from the "Token" request header, confirm the company belongs to
' that partner, find the site by case-insensitive name, get Azure access tokens for the company's
' data center, and hand the work to the WVDv2 helper. Each failed check throws an
' HttpResponseException with 404, so later calls run only after every earlier lookup has
' succeeded.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Net
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports RalmeVan.Models.WVDv2
Imports AzureAuthenticate = RalmeVan.Helpers.AzureAuthenticate
Imports RalmeVan.WebApi.ActionFilters
Imports Newtonsoft.Json
Imports Swashbuckle

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

#Region "HostPool User Sessions"
        ''' <summary>
        ''' Of the actions shown, this is the only one carrying ReadWriteAccess; the listing actions
        ''' below have no such filter.
        ''' </summary>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/usersessions")>
        Public Async Function DeleteHostPoolUserSessions(<FromUri> ByVal companyCode As String,
                                                        <FromUri> ByVal siteName As String,
                                                        <FromUri> ByVal hostPoolName As String,
                                                        <FromBody> ByVal sessionIds As List(Of String)) As Task(Of List(Of userSession))
            Dim tServices As New authServices.TokenServices
            ' GetValues throws when the "Token" header is absent, and Single throws when it is
            ' sent more than once, so either case ends the request before validation.
            Dim partnerId As Integer = tServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' A company outside the partner's scope gets 404, the same status used for a missing
            ' site or host pool.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            Else
                Dim wvdHelper As New Helpers.WVDv2
                ' Find returns Nothing when no site name matches, which the check below turns into
                ' a 404.
                Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(s) s.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
                If IsNothing(site) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
                Else
                    Dim azureAuth As New AzureAuthenticate
                    Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
                    ' The Management-scope token is the one reused for the host pool lookup, the
                    ' session reads and the deletes.
                    Dim accessToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenter)

                    ' The returned list serves only as an existence check: a Nothing result means
                    ' not found, while an empty list is allowed through.
                    Dim hostpools As List(Of hostpool) = Await wvdHelper.getHostPools(accessToken, companyCode, site, hostPoolName)
                    If IsNothing(hostpools) Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
                    Else
                        ' Sessions are read once before the loop, and each requested id is matched
                        ' against this snapshot.
                        Dim filteredUserSessions As List(Of userSession) = Await wvdHelper.getUserSessions(accessToken, site, hostPoolName)
                        ' An empty or missing id list deletes nothing and just returns the current sessions.
                        For Each sessionId In If(sessionIds, New List(Of String))
                            ' Ids are compared case-insensitively to the id taken from each
                            ' session's link; with ids "3" and "7" where only "3" matches, one
                            ' delete runs and "7" is skipped without error.
                            Dim userSession As userSession = filteredUserSessions.Find(Function(session) session.getSessionIdFromLink.Equals(sessionId, StringComparison.InvariantCultureIgnoreCase))
                            If Not IsNothing(userSession) Then
                                ' The delete uses the host name of the matched session plus the id
                                ' converted with CInt, so a matched id that is not numeric throws
                                ' here; deletes are awaited one at a time, in request order.
                                Await wvdHelper.deleteRMUserSession(accessToken, site, hostPoolName, userSession.sessionHostName, CInt(sessionId))
                            End If
                        Next
                        ' Reading again after the deletes makes the response show what remains,
                        ' not the list from before the loop.
                        filteredUserSessions = Await wvdHelper.getUserSessions(accessToken, site, hostPoolName)
                        Return filteredUserSessions
                    End If
                End If
            End If

        End Function
#End Region

#Region "Application Groups"

        ''' <summary>
        ''' The company-wide listing skips the site lookup and passes Nothing for the site and empty
        ''' strings for the host pool and the last filter.
        ''' </summary>
        <Route("{companyCode}/applicationgroups")>
        Public Async Function GetApplicationGroups(<FromUri> ByVal companyCode As String) As Task(Of List(Of applicationGroup))
            Dim tServices As New authServices.TokenServices
            Dim partnerId As Integer = tServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            Else
                Dim wvdHelper As New Helpers.WVDv2
                Dim azureAuth As New AzureAuthenticate
                Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
                Dim accessToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenter)
                ' A second token with the GraphWindows scope is requested next to the Management
                ' one, and both go to the helper together.
                Dim accessToken2 As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

                Dim appGroups As List(Of applicationGroup) = Await wvdHelper.getApplicationGroups(accessToken, accessToken2, companyCode, Nothing, "", "")
                Return appGroups
            End If

        End Function
        ''' <summary>
        ''' This overload adds a site segment to the route and narrows the listing to that site.
        ''' </summary>
        <Route("{companyCode}/sites/{siteName}/applicationgroups")>
        Public Async Function GetApplicationGroups(<FromUri> ByVal companyCode As String,
                                                   <FromUri> ByVal siteName As String) As Task(Of List(Of applicationGroup))
            Dim tServices As New authServices.TokenServices
            Dim partnerId As Integer = tServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            Else
                Dim wvdHelper As New Helpers.WVDv2
                Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(s) s.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
                If IsNothing(site) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
                Else
                    Dim azureAuth As New AzureAuthenticate
                    Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
                    Dim accessToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenter)
                    Dim accessToken2 As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

                    ' The resolved site is passed while the host pool filter stays empty, so
                    ' groups from every host pool in the site are requested.
                    Dim appGroups As List(Of applicationGroup) = Await wvdHelper.getApplicationGroups(accessToken, accessToken2, companyCode, site, "", "")
                    Return appGroups
                End If
            End If

        End Function
        ''' <summary>
        ''' This action repeats the host pool existence check from the delete action before listing
        ''' that pool's application groups.
        ''' </summary>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups")>
        Public Async Function GetHostPoolApplicationGroups(<FromUri> ByVal companyCode As String,
                                                           <FromUri> ByVal siteName As String,
                                                           <FromUri> ByVal hostPoolName As String) As Task(Of List(Of applicationGroup))
            Dim tServices As New authServices.TokenServices
            Dim partnerId As Integer = tServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            Else
                Dim wvdHelper As New Helpers.WVDv2
                Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(s) s.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
                If IsNothing(site) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
                Else
                    Dim azureAuth As New AzureAuthenticate
                    Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
                    Dim accessToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenter)
                    Dim accessToken2 As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

                    ' As in the delete action, only a Nothing result counts as a missing host
                    ' pool.
                    Dim hostpools As List(Of hostpool) = Await wvdHelper.getHostPools(accessToken, companyCode, site, hostPoolName)
                    If IsNothing(hostpools) Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
                    Else
                        ' The host pool name is passed as the filter, and the last argument stays
                        ' an empty string as in the other two listings.
                        Dim appGroups As List(Of applicationGroup) = Await wvdHelper.getApplicationGroups(accessToken, accessToken2, companyCode, site, hostPoolName, "")
                        Return appGroups
                    End If
                End If
            End If
        End Function

#End Region


    End Class

End Namespace
