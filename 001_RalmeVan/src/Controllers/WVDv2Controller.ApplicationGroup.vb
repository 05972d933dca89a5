' Handles reading and deleting one application group that sits under a company's site and host
' pool. Both endpoints run the same checks in order. They resolve the partner from the "Token"
' header and confirm the partner may use the company code. They then match the site name against
' the company's supported sites and get management and Graph tokens for the company's data center.
' Last, they look up the host pool and then the application group. A failure at any step ends the
' request with a 404 carrying its own message. Delete also requires ReadWriteAccess and targets
' the group found by that lookup.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers
Imports RalmeVan.authServices
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Data

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

#Region "Get Methods"

        ''' <summary>
        ''' Get a WVD Application Group
        ''' </summary>
        ''' <param name="companyCode">BradeZaManage Company Code</param>
        ''' <param name="siteName">WVD Site Name</param>
        ''' <param name="hostPoolName">WVD Host Pool Name</param>
        ''' <param name="applicationGroupName">WVD Application Group Name</param>
        ''' <returns></returns>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}")>
        Public Async Function GetHostPoolApplicationGroup(<FromUri> ByVal companyCode As String,
                                                          <FromUri> ByVal siteName As String,
                                                          <FromUri> ByVal hostPoolName As String,
                                                          <FromUri> ByVal applicationGroupName As String) As Task(Of applicationGroup)

            Dim tokenServices As New TokenServices()
            ' GetValues throws if the "Token" header is absent, and Single throws if the header
            ' appears more than once, so either case fails before any validation.
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' A company that does not belong to this partner gets the same 404 status as a missing
            ' site, pool or group.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvdHelper As New Helpers.WVDv2()
            ' Find returns Nothing when no supported site matches, and the match ignores case, so
            ' "EastSite" finds a site stored as "eastsite".
            Dim wvdSiteCheck = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(f As site) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If wvdSiteCheck Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim wvdAuthHelper As New Helpers.AzureAuthenticate()

            Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
            ' Two tokens are needed: the management token drives every host pool and group call,
            ' while the Graph token goes only to the group lookup.
            Dim azureMgmtToken = wvdAuthHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, dataCenter)
            Dim azureCoreToken = wvdAuthHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

            ' Only a Nothing result is treated as missing, and the pool detail itself is not used
            ' further; this call serves as an existence check.
            Dim hostPoolDetail = Await wvdHelper.getHostPools(azureMgmtToken, companyCode, wvdSiteCheck, hostPoolName)
            'Get the Host Pool
            If hostPoolDetail Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If

            ' Only Nothing becomes a 404; the code relies on a non-null result holding at least
            ' one group, because First needs one.
            Dim applicationGroupDetail = Await wvdHelper.getApplicationGroups(azureMgmtToken, azureCoreToken, companyCode, wvdSiteCheck, hostPoolName, applicationGroupName)
            If applicationGroupDetail Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))
            End If

            ' Only the first group in the returned collection is sent back, even if the helper
            ' returned several.
            Return applicationGroupDetail.First()
        End Function


#End Region

#Region "Delete Methods"

        ''' <summary>
        ''' Delete a WVD Application Group
        ''' </summary>
        ''' <param name="companyCode">BradeZaManage Company Code</param>
        ''' <param name="siteName">WVD Site Name</param>
        ''' <param name="hostpoolName">WVD Host Pool Name</param>
        ''' <param name="applicationgroupname">WVD Application Group Name</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}")>
        Public Async Function DeleteApplicationGroup(<FromUri> ByVal companyCode As String,
                                                     <FromUri> ByVal siteName As String,
                                                     <FromUri> ByVal hostPoolName As String,
                                                     <FromUri> ByVal applicationGroupName As String) As Task(Of System.Net.Http.HttpResponseMessage)

            ' This repeats the read endpoint's checks so that a delete is only attempted against a
            ' pool and group that were just found.
            Dim tokenServices As New TokenServices()
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvdHelper As New Helpers.WVDv2()
            Dim wvdSiteCheck = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(f As site) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If wvdSiteCheck Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
            End If

            Dim wvdAuthHelper As New Helpers.AzureAuthenticate()

            Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
            Dim azureMgmtToken = wvdAuthHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, dataCenter)
            ' The Graph token here serves only the existence lookup below; the delete call itself
            ' receives just the management token.
            Dim azureCoreToken = wvdAuthHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

            Dim hostPoolDetail = Await wvdHelper.getHostPools(azureMgmtToken, companyCode, wvdSiteCheck, hostPoolName)
            'Get the Host Pool
            If hostPoolDetail Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
            End If

            Dim applicationGroupDetail = Await wvdHelper.getApplicationGroups(azureMgmtToken, azureCoreToken, companyCode, wvdSiteCheck, hostPoolName, applicationGroupName)
            If applicationGroupDetail Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))
            End If
            ' The name comes from the fetched group rather than the URL value, so the delete uses
            ' the name as the helper returned it. The partner id is also passed to the helper.
            Await wvdHelper.deleteApplicationGroup(azureMgmtToken, partnerId, companyCode, wvdSiteCheck, hostPoolName, applicationGroupDetail.First().name)

            ' A bare 200 with no body is returned only after the delete call completes; any
            ' exception it raises propagates instead.
            Return New System.Net.Http.HttpResponseMessage(HttpStatusCode.OK)
        End Function
#End Region

    End Class
End Namespace
