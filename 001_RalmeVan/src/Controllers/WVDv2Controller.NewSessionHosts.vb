' Two Web API actions act on the session hosts of one WVD host pool: the POST asks the QuadaRix
' service to create session host servers, and the PUT sets whether the named hosts accept new
' sessions. Both first run the same checks in the same order: partner token, partner-company
' match, a case-insensitive site lookup, an Azure management access token for the company's data
' center, and the host pool lookup, each failing with 404. The POST then checks the request body
' and logs activity history, while the PUT checks each host name before it patches that host. Both
' answer with the host pool's session host list, fetched again after the changes.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers
Imports System.Security.Claims
Imports RalmeVan.WebApi.ActionFilters
Imports System.Threading.Tasks
Imports RalmeVan.authServices
Imports System.Net.Http.Formatting


Namespace Controllers
Partial Public Class WVDv2Controller
    Inherits System.Web.Http.ApiController
    '-----POST-----
    <ReadWriteAccess>
    <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts")>
    Public Async Function PostHostPoolSessionHost(
        <FromUri> ByVal companyCode As String,
        <FromUri> ByVal siteName As String,
        <FromUri> ByVal hostPoolName As String,
        <FromBody> ByVal vmTemplate As newVmTemplate) As Task(Of List(Of sessionHost))
        Dim ts As New TokenServices()
        ' GetValues throws when the Token header is absent, and Single throws when the header
        ' holds more than one value, so a request needs exactly one token.
        Dim partnerId As Integer = ts.GetPartnerId(Me.Request.Headers.GetValues("Token").[Single]())
        ' A company that does not belong to the partner is reported as not found.
        If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If
        Dim wvdHelper As New WVDv2
        ' Find returns Nothing when no supported site name matches, and the check below turns that
        ' into a 404.
        Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
        If site Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
        End If
        Dim aa As New AzureAuthenticate()
        ' This one data center value is reused for the access token, the template list, the
        ' machine size check and the hypervisor check.
        Dim azureDc As String = Utilities.GetCompanyDataCenter(companyCode)
        Dim accessToken As String = aa.getAccessToken(AzureAuthenticate.AzureScope.Management, azureDc)
        Dim myHostPoolList As List(Of hostpool) = Await wvdHelper.getHostPools(accessToken, companyCode, site, hostPoolName)
        ' Only a Nothing result counts as a missing host pool; the pool type is later read from
        ' the first list entry.
        If myHostPoolList Is Nothing Then
            throw new HttpResponseException(request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
        End If
        ' Zero or negative server counts are rejected before any template or size checks.
        If vmTemplate.Quantity <= 0 Then
            throw new HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There must be at least one session host server."))
        End If
        ' Templates are looked up per data center, so a template name that is valid elsewhere can
        ' still be rejected here.
        Dim templates As List(Of Hypervisors.Template) = Hypervisor.GetTemplates(azureDc)
        Dim selectedTemplate As Hypervisors.Template = templates.Find(Function(f) f.Name.Equals(vmTemplate.TemplateName, StringComparison.InvariantCultureIgnoreCase))
        If selectedTemplate Is Nothing Then
            throw new HttpResponseException(request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested HyperVisorTemplateName is not valid."))
        End If
        Dim selectedStorageType As String
        ' With an ephemeral disk the storage type is not checked against the template, but the
        ' request still sends vmTemplate.StorageType unchanged.
        If Not vmTemplate.EphemeralDisk Then
            selectedStorageType = selectedTemplate.StorageTypes.Find(Function(f) f.Equals(vmTemplate.StorageType, StringComparison.InvariantCultureIgnoreCase))
            If selectedStorageType Is Nothing Then
                throw new HttpResponseException(request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested StorageType is not valid."))
            End If
        End If
        ' An empty or whitespace return means the size is accepted; any other text is passed back
        ' to the caller as the 400 message.
        Dim err As String = Hypervisor.isValidMachineSeriesSize("", vmTemplate.MachineSize, vmTemplate.StorageType, azureDc, vmTemplate.EphemeralDisk, selectedTemplate.SizeGB, vmTemplate.SpotInstance)
        If Not String.IsNullOrWhiteSpace(err) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, err))
        End If

        If vmTemplate.SpotInstance Then
            If RalmeVan.Helpers.DataCenter.GetHypervisor(azureDc) <> "Azure" Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Spot instances are currently only supported when user Azure."))
            End If
            ' The allowed range is 1 to 100 inclusive, so 0 and 101 are both rejected; the percent
            ' is checked only for spot requests.
            If vmTemplate.maxSpotCostPercent < 1 Or vmTemplate.maxSpotCostPercent > 100 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "maxSpotCostPercent must be between 1 and 100."))
            End If
        End If

        ' The client is created before the Try so that the Finally block can close it whether the
        ' request succeeds or throws.
        Dim ws As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(companyCode)
        Dim serverRole As String = ""
        Dim vmRequest As QuadaRix.GeneralCommandReturnValues = Nothing
        Try
        Dim authenticatedToken As String = QuadaRixWS.GetAuthToken(companyCode)
        'ServerLimit is required in case user creates multiple session host servers at once
        Dim concurrentSessionHostLimit As Integer = 99999
        If myHostPoolList.First.properties.hostPoolType = "Pooled" Then
            Dim liveScalingSettings As QuadaRix.LiveScalingSettings = ws.GetLiveScaling(authenticatedToken, companyCode)
            If liveScalingSettings.Enabled AndAlso liveScalingSettings.MaxSharedUsersPerServer > 0 Then
                concurrentSessionHostLimit = liveScalingSettings.MaxSharedUsersPerServer.Value
            End If
        End If
        If myHostPoolList.First.properties.hostPoolType = "Pooled" Then
            serverRole = "ts"
        Else
            serverRole = "ts"
        End If
        ' A single call covers every server, since the whole Quantity and the site name go to the
        ' service together with the fixed "Allocating", "Create" and "WVD Host Pool" values.
        vmRequest = ws.RequestVirtualMachineAction(authenticatedToken, companyCode, "Allocating", vmTemplate.TemplateName, vmTemplate.StorageType, serverRole,
                                                               vmTemplate.MachineSize, "Create", "WVD Host Pool", False, 0, Nothing, hostPoolName, "", vmTemplate.Quantity, vmTemplate.EphemeralDisk,
                                                               site.name, vmTemplate.SpotInstance, vmTemplate.maxSpotCostPercent)
        Finally
        ' The service client is closed once the request is made or fails; nothing after this line uses it.
        ws.Close()
        End Try
        ' If the service call threw, the exception has already propagated, so vmRequest is set
        ' whenever this line runs.
        If vmRequest.CommandSuccessful Then
            Dim ac As New ActivityHistories.ActivityHistoryRecord With {
        .ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateServerRequest,
        .PartnerID = partnerId
    }
            ' A client id of 0 makes the record point at the application service instead of at a
            ' client.
            If Utilities.GetClientId(companyCode) = 0 Then
                ac.ApplicationServiceId = Utilities.GetApplicationServiceId(companyCode)
            Else
                ac.ClientID = Utilities.GetClientId(companyCode)
            End If

            ac.HyperVisorTemplateName = vmTemplate.TemplateName
            ac.ServerRole = serverRole
            ac.StorageType = vmTemplate.StorageType
            ac.MachineType = vmTemplate.MachineSize
            ac.RequestedBy = "WVD Host Pool"
            ' One history record is written per requested server, and the same record object is
            ' reused; for Quantity 3 the loop runs i = 0, 1, 2 and writes three identical records.
            For i = 0 To vmTemplate.Quantity - 1
                ActivityHistories.WriteActivityHistory(ac)
            Next
        Else
            ' A request the service reports as unsuccessful becomes a 500, and no history is
            ' written.
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "The session host server request failed."))
        End If
        ' The session host list is returned only when the server request succeeded.
        Return Await wvdHelper.getSessionHosts(accessToken, companyCode, site, hostPoolName, "")
    End Function

    '-----PUT-----
    <ReadWriteAccess>
    <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts/allownewsession")>
    Public Async Function PutHostPoolSessionHostsAllowNewSession(
                               <FromUri> ByVal companyCode As String,
                               <FromUri> ByVal siteName As String,
                               <FromUri> ByVal hostPoolName As String,
                               <FromUri> ByVal allowNewSession As Boolean,
                               <FromBody> ByVal sessionHosts As List(Of String)) As Task(Of List(Of sessionHost))
        Dim ts As New TokenServices()
        Dim partnerId As Integer = ts.GetPartnerId(Me.Request.Headers.GetValues("Token").[Single]())
        If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If
        Dim wvdHelper As New WVDv2
        Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
        If site Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))
        End If
        Dim aa As New AzureAuthenticate()
        Dim accessToken As String = aa.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
        Dim myHostPoolList As List(Of hostpool) = Await wvdHelper.getHostPools(accessToken, companyCode, site, hostPoolName)
        If myHostPoolList Is Nothing Then
            Throw New HttpResponseException(request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))
        End If
        ' The host list is fetched once and every requested name is checked against this snapshot.
        Dim mySessionHostList As List(Of sessionHost) = Await wvdHelper.getSessionHosts(accessToken, companyCode, site, hostPoolName, "")
        ' A missing body is treated as an empty list, and blank names are skipped, so the action
        ' can return the list without changing anything.
        For Each s As String In If(sessionHosts, New List(Of String))
            If Not String.IsNullOrWhiteSpace(s) Then
                'If valid, s contains hostPool name too
                If mySessionHostList.Find(Function(f) f.name.Equals(s, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
                    ' Each name is checked and patched inside the loop, so names earlier in the
                    ' list are already patched when a later unknown one throws; for ["a",
                    ' "missing", "b"], host a is changed, the response is 404, and b is left as it
                    ' was.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Session host " & s & " is not found."))
                End If
                ' The same allowNewSession value from the query string is applied to every listed
                ' host.
                Await wvdHelper.patchRMSessionHost(accessToken, companyCode, site, hostPoolName, s, allowNewSession)
            End If
        Next
        ' The list is fetched again so the response shows the patched state rather than the
        ' snapshot taken before the loop.
        Return Await wvdHelper.getSessionHosts(accessToken, companyCode, site, hostPoolName, "")
    End Function

End Class
End Namespace
