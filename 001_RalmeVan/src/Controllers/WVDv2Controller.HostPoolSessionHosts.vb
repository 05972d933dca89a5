' Serves three routes for session hosts in a host pool: listing them, fetching one, and deleting
' one. Each action runs the same chain. It reads a partner id from the "Token" header and checks
' that the partner may use the company code. It then finds the named site, gets an Azure
' management token for the company's data center, and loads the host pool and then the session
' hosts through one WVDv2 instance. Each lookup that fails ends the request with a 404 and a
' message naming the missing item.
Imports System.Threading.Tasks
Imports System.Web.Http
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports System.Web.Http.Description
Imports RalmeVan.Models.WVDv2
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports RalmeVan.Helpers


Namespace Controllers

    Partial Public Class WVDv2Controller
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Passes an empty session host name where the single-host routes pass the route value, and
        ''' returns the list as getSessionHosts gives it, without a Nothing check.
        ''' </summary>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts")>
        Public Async Function GetHostPoolSessionHosts(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String) As Task(Of List(Of sessionHost))
            Dim tokenServices As New authServices.TokenServices
            ' GetValues throws when no "Token" header is present, and Single throws unless the
            ' header carries exactly one value, so either case ends the request before any
            ' validation.
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' A company the partner may not use gets a 404, not a 403, so the caller cannot tell a
            ' foreign company from an unknown one.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim oWVD As New WVDv2
            ' Find returns Nothing when no site matches. The comparison ignores case under the
            ' invariant culture, so a route value of "SITEA" matches a site named "siteA".
            Dim oSite As site = oWVD.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

            If oSite Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim oAzureToken As New AzureAuthenticate
            ' The token is scoped to the company's data center and is reused for the host pool and
            ' session host calls below, so it must be obtained first.
            Dim azToken As String = oAzureToken.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim hostpools As List(Of hostpool) = Await oWVD.getHostPools(azToken, companyCode, oSite, hostPoolName)

            ' Only a Nothing result counts as not found here; an empty list passes this check.
            If hostpools Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If
            ' hostpools is only checked and not passed on; the session hosts are looked up by the
            ' route's host pool name.
            Dim sessionHosts As List(Of sessionHost) = Await oWVD.getSessionHosts(azToken, companyCode, oSite, hostPoolName, "")


            Return sessionHosts

        End Function


        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts/{sessionhostName}")>
        Public Async Function GetHostPoolSessionHost(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String, <FromUri> ByVal sessionHostName As String) As Task(Of sessionHost)
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' Repeats the list route's checks in the same order, so the error messages and status
            ' codes match across all three routes.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim oWVD As New WVDv2
            Dim oSite As site = oWVD.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

            If oSite Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim oAzureToken As New AzureAuthenticate
            Dim azToken As String = oAzureToken.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim hostpools As List(Of hostpool) = Await oWVD.getHostPools(azToken, companyCode, oSite, hostPoolName)

            If hostpools Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If
            Dim sessionHosts As List(Of sessionHost) = Await oWVD.getSessionHosts(azToken, companyCode, oSite, hostPoolName, sessionHostName)

            If sessionHosts Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested session host is not found."))
            End If

            ' Only the first match is returned. First needs at least one element, and the Nothing
            ' check above is the only guard before it.
            Return sessionHosts.First

        End Function

        ''' <summary>
        ''' Only the delete route carries the ReadWriteAccess filter; the two read routes have no
        ''' such attribute.
        ''' </summary>
        <RalmeVan.WebApi.ActionFilters.ReadWriteAccess()>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts/{sessionhostName}")>
        Public Async Function DeleteHostPoolSessionHost(<FromUri> ByVal companyCode As String,
                                                        <FromUri> ByVal siteName As String,
                                                        <FromUri> ByVal hostPoolName As String,
                                                        <FromUri> ByVal sessionHostName As String,
                                                        <FromUri> Optional removeFromHostPoolOnly As Boolean = False) As Task(Of HttpResponseMessage)

            Dim tokenServices As New authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim oWVD As New WVDv2
            Dim oSite As site = oWVD.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

            If oSite Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim oAzureToken As New AzureAuthenticate
            Dim azToken As String = oAzureToken.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
            Dim hostpools As List(Of hostpool) = Await oWVD.getHostPools(azToken, companyCode, oSite, hostPoolName)

            If hostpools Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If
            Dim sessionHosts As List(Of sessionHost) = Await oWVD.getSessionHosts(azToken, companyCode, oSite, hostPoolName, sessionHostName)

            If sessionHosts Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested session host is not found."))
            End If

            ' Deregistration uses the first host pool and the first session host returned. It is
            ' awaited, so it completes before any VM deletion starts, and an exception here stops
            ' the VM from being deleted.
            Await oWVD.deregisterSessionHost(azToken, companyCode, oSite, hostpools(0), sessionHosts(0))

            ' removeFromHostPoolOnly defaults to False, so a plain DELETE both deregisters the
            ' host and deletes its machine. Passing true leaves the machine in place.
            If removeFromHostPoolOnly = False Then
                'remove vm from cloud
                deleteWVDSessionHostVM(oSite, hostpools(0), sessionHostName) 'Delete the machines
            End If

            ' A 200 with no body is returned only once deregistration, and the VM deletion when
            ' requested, have returned without throwing.
            Return Request.CreateResponse(HttpStatusCode.OK)

        End Function

    End Class

End Namespace
