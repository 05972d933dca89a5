' Exposes a REST controller over the WVD helper for a partner's company: tenants, host pools,
' session hosts, application groups, remote apps, users, diagnostics and Graph administrators.
' Every company-scoped action follows the same order: read the partner id from the "Token" header,
' check that the company belongs to that partner, get an access token for the company, then look
' up each named parent (tenant, then host pool, then session host or app group) before acting on
' the child. A new Helpers.WVD is built for each request, so nothing is shared between actions.
' All tenant lookups use the fixed group name "Default Tenant Group". Some actions queue work or
' add servers through the QuadaRix SOAP client instead of calling the helper.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Script.Serialization

Namespace Controllers
''' <summary>
''' These filter attributes sit on the class, so they apply to every action below; mutating actions
''' add ReadWriteAccess on top. RoutePrefix puts "WVD/" in front of every route template in the
''' class.
''' </summary>
<AuthorizationRequired>
<MasterPartnerAccess>
<RoutePrefix("WVD")>
Public Class WVDController
    Inherits ApiController

    Dim CWManagementAPIAppId As String = "00000000-0000-0000-0000-000000000000"

    ''' <summary>
    ''' The route is a literal segment, and attribute routing ranks literals ahead of parameters, so
    ''' "WVD/LoadBalancerTypes" reaches this action and not GetWVD's "{CompanyCode}" route. No
    ''' partner or company check runs here; only the class-level filters apply, and the helper is
    ''' used without a company code.
    ''' </summary>
    <Route("LoadBalancerTypes")>
    Function GetLoadBalancerTypes() As List(Of String)
        Dim WVD As New Helpers.WVD
        Return WVD.GetLoadBalancerTypes
    End Function

    ''' <summary>
    ''' Same pattern as GetLoadBalancerTypes: a literal route that outranks "{CompanyCode}" and
    ''' returns the helper's list with no company check.
    ''' </summary>
    <Route("HostPoolTypes")>
    Function GetHostPoolTypes() As List(Of String)
        Dim WVD As New Helpers.WVD
        Return WVD.GetHostPoolTypes
    End Function

#Region "WVD"

    ''' <summary>
    ''' Returns the helper's summary for one company after the partner check; no access token is
    ''' requested here, so GetWVDInfo gets only the company code.
    ''' </summary>
    <Route("{CompanyCode}")>
    Async Function GetWVD(<FromUri> CompanyCode As String) As Task(Of Models.WVD.WVDInfo)

        Dim TokenServices As New authServices.TokenServices
        ' The request must carry exactly one "Token" header value: GetValues throws when the
        ' header is absent and Single throws when it has more than one value, and either exception
        ' ends the request before any check.
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        ' A company that does not belong to the token's partner gets 404 rather than 403, so the
        ' answer looks the same as for a company code that does not exist.
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim WVDInfo As Models.WVD.WVDInfo = Await WVD.GetWVDInfo(CompanyCode)
        Return WVDInfo

    End Function

#End Region

#Region "Tenants"

    ''' <summary>
    ''' Lists the company's tenants in "Default Tenant Group".
    ''' </summary>
    <Route("{CompanyCode}/Tenant")>
    Async Function GetTenants(<FromUri> CompanyCode As String) As Task(Of List(Of Models.WVD.TenantInfo))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        ' The WVD scope token serves every tenant, host pool and session host call in this
        ' controller; only GetGlobalAdministrators asks for the Graph scope.
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        ' When no token can be obtained for the company, the action returns no list at all instead
        ' of an error, and no tenant call is made.
        If String.IsNullOrWhiteSpace(AccessToken) Then
            Return Nothing
        End If

        ' The group name is fixed, so tenants in any other tenant group are never listed by this
        ' controller.
        Dim Tenants As List(Of Models.WVD.TenantInfo) = Await WVD.GetTenants(AccessToken, "Default Tenant Group", "")

        Return Tenants

    End Function

    ''' <summary>
    ''' Returns one tenant by name, or 400 when GetTenant finds none.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}")>
    Async Function GetTenant(<FromUri> CompanyCode As String, <FromUri> TenantName As String) As Task(Of Models.WVD.TenantInfo)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Return Tenant

    End Function

    ''' <summary>
    ''' Web API picks the HTTP verb from the "Patch" prefix of the method name because no verb
    ''' attribute is set; the same applies to every Get, Post, Put and Delete action here.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}")>
    Async Function PatchTenant(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromBody> Tenant As Models.WVD.UpdateTenant) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim TenantWVD As Models.WVD.TenantWVD = WVD.GetTenantWVD(AccessToken, CompanyCode)
        ' The URL names the tenant, but PatchTenant addresses it by Id, so the lookup must succeed
        ' first; a missing tenant gives 400 and nothing is sent.
        Dim CurrentTenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If CurrentTenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not found."))
        End If

        ' The body's UpdateTenant is passed on unchanged; any field checks happen inside the
        ' helper.
        Await WVD.PatchTenant(AccessToken, CurrentTenant.Id, Tenant)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Deletes a tenant in three stages: refuse if any of its host pools still has session hosts,
    ''' delete all of the tenant's application groups, then delete the tenant.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}")>
    Async Function DeleteTenant(<FromUri> CompanyCode As String, <FromUri> TenantName As String) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim CurrentTenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If CurrentTenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not found."))
        End If

        'make sure there are no SessionHosts in the tenant's HostPools before deleting it.
        For Each hp As Models.WVD.TenantHostPool In CurrentTenant.HostPools
            ' Each host pool listed on the tenant is checked by name; a tenant with no host pools
            ' skips this check entirely and goes straight to deleting app groups.
            Dim remainingHostPools As List(Of Models.WVD.HostPoolSessionHost) =
                            Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", hp.HostPoolName, "")
            ' Throwing a plain Exception, not HttpResponseException, lets Web API turn it into a
            ' server error response; because the check runs before any delete, a refused request
            ' leaves every app group and the tenant in place.
            If remainingHostPools.Count > 0 Then
                Dim ex As New Exception("Please remove all SessionHosts from HostPool before deleting it.")
                Throw ex
            End If
        Next

        ' Application groups are listed by tenant Id and removed one at a time before the tenant;
        ' if one delete fails, the ones already removed stay removed and the tenant is kept.
        For Each apg As Models.WVD.AppGroup In Await WVD.GetTenantAppGroups(AccessToken, CurrentTenant.Id)
            Await WVD.DeleteTenantApplicationGroup(AccessToken, CurrentTenant.Id, apg.Id)
        Next

        ' Reached only after every session-host check passed and every app group delete returned.
        Await WVD.DeleteTenant(AccessToken, CurrentTenant.Id)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

#End Region

#Region "HostPools"

#Region "Gets"

    ''' <summary>
    ''' Company-wide host pool list: it fetches all tenants, then each tenant's pools, and
    ''' concatenates them.
    ''' </summary>
    <Route("{CompanyCode}/HostPool")>
    Async Function GetHostPools(<FromUri> CompanyCode As String) As Task(Of List(Of Models.WVD.HostPool))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim Tenants As List(Of Models.WVD.TenantInfo) = Await WVD.GetTenants(AccessToken, "Default Tenant Group", "")

        Dim HostPools As New List(Of Models.WVD.HostPool)

        For Each t As Models.WVD.TenantInfo In Tenants
            ' Pools are appended in tenant order; for example tenants A with pools p1, p2 and B
            ' with pool p3 give [p1, p2, p3]. No tenant field is added, so same-named pools from
            ' two tenants both appear.
            HostPools.AddRange(Await WVD.GetHostPools(AccessToken, CompanyCode, t.TenantName, "Default Tenant Group", ""))
        Next

        Return HostPools

    End Function

    ''' <summary>
    ''' Overload of GetHostPools told apart by its route; this one is limited to one tenant and
    ''' checks that the tenant exists first.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool")>
    Async Function GetHostPools(<FromUri> CompanyCode As String, <FromUri> TenantName As String) As Task(Of List(Of Models.WVD.HostPool))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        ' The helper gets the tenant name from the URL, not Tenant.TenantName, so lookups rely on
        ' the helper matching the same name again.
        Dim HostPools = Await WVD.GetHostPools(AccessToken, CompanyCode, TenantName, "Default Tenant Group", "")

        Return HostPools

    End Function

    ''' <summary>
    ''' Returns one host pool; 400 distinguishes a bad tenant name from a bad host pool name by
    ''' message only.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}")>
    Async Function GetHostPool(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of Models.WVD.HostPool)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        ' GetHostPool returns Nothing for an unknown pool name, which is turned into 400 here and
        ' in every later action that needs a pool.
        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Return HostPool

    End Function

    ''' <summary>
    ''' Returns users with active sessions in one host pool after the tenant and pool checks.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/ActiveUsers")>
    Async Function GetHostPoolActiveUsers(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of List(Of Models.WVD.HostPoolActiveUser))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' Unlike GetHostPool, this helper call takes no company code; the tenant and pool are
        ' named only by the URL values.
        Dim HostPoolActiveUsers = Await WVD.GetHostPoolActiveUsers(AccessToken, TenantName, "Default Tenant Group", HostPoolName, "")

        Return HostPoolActiveUsers

    End Function

    ''' <summary>
    ''' Returns the users assigned to a host pool; the helper call gets only the tenant and pool
    ''' names, not the tenant group.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/Users")>
    Async Function GetHostPoolUsers(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of Models.WVD.HostPoolUsers)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim HostPoolUsers = Await WVD.GetHostPoolUsers(AccessToken, TenantName, HostPoolName)

        Return HostPoolUsers

    End Function

    ''' <summary>
    ''' Although this is a GET, it changes state on the service side, which is why it also carries
    ''' ReadWriteAccess.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/RegistrationToken")>
    Async Function GetHostPoolRegistrationToken(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of String)

        Dim tokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        'delete and re-create the HostPool registration to renew its expiration.
        Await WVD.DeleteHostPoolRegistrationInfo(AccessToken, TenantName, "Default Tenant Group", HostPoolName)

        ' The token string from the new registration is the response body; if the delete succeeded
        ' and the post fails, the pool is left without a registration.
        Return Await WVD.PostHostPoolRegistrationInfo(AccessToken, TenantName, "Default Tenant Group", HostPoolName)

    End Function

#End Region

#Region "Patch Posts"

    ''' <summary>
    ''' Creates a host pool in the named tenant from the NewHostPool body and answers 201 Created
    ''' with no body.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool")>
    Async Function PostHostPool(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromBody> HostPool As Models.WVD.NewHostPool) As Task(Of HttpResponseMessage)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim TenantWVD As Models.WVD.HostPoolWVD = WVD.GetHostPoolWVD(AccessToken, CompanyCode, TenantName)
        Dim Tenants As List(Of Models.WVD.TenantInfo) = Await WVD.GetTenants(AccessToken, "Default Tenant Group", "")
        Dim HostPools As New List(Of Models.WVD.HostPool)

        For Each t As Models.WVD.TenantInfo In Tenants
            HostPools.AddRange(Await WVD.GetHostPools(AccessToken, CompanyCode, t.TenantName, "Default Tenant Group", ""))
        Next

        ' The target is built from the company, the URL tenant name and the pool name taken from
        ' the body, so the new pool's name comes only from HostPool.HostPoolName.
        Dim HostPoolWVD As Models.WVD.HostPoolWVD = WVD.GetHostPoolWVD(AccessToken, CompanyCode, TenantName, HostPool.HostPoolName)

        'create a New hostpool.
        Await WVD.PostHostPool(AccessToken, HostPoolWVD, HostPool)

        ' The 201 answer carries no Location header and no content.
        Return New HttpResponseMessage() With
            {
                .StatusCode = HttpStatusCode.Created
            }

    End Function

    ''' <summary>
    ''' Updates a host pool's settings from the UpdateHostPool body.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}")>
    Async Function PatchHostPool(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromBody> HostPool As Models.WVD.UpdateHostPool) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If


        ' The pool is addressed by Id for the patch, so the name must resolve first; an unknown
        ' name gives 400 and no patch is sent.
        Dim CurrentHostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If CurrentHostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim AppGroupsUsers As List(Of String)

        ' The body is passed through unchanged; field rules are enforced by the helper, if at all.
        Await WVD.PatchHostPool(AccessToken, CurrentHostPool.Id, HostPool)

        Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Deletes a host pool in the same order as DeleteTenant: refuse while it has session hosts,
    ''' remove its application groups, then remove the pool.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}")>
    Async Function DeleteHostPool(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim CurrentHostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If CurrentHostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        'make sure there are no sessionhosts in the hostpool.
        Dim remainingSessionHosts As List(Of Models.WVD.HostPoolSessionHost) =
                            Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", CurrentHostPool.HostPoolName, "")
        ' A plain Exception here becomes a server error; the check comes before any delete so a
        ' refused request changes nothing.
        If remainingSessionHosts.Count > 0 Then
            Dim ex As New Exception("Please remove all SessionHosts from HostPool before deleting it.")
            Throw ex
        End If

        ' Application groups are found by tenant Id and pool Id, and each is deleted by its own Id
        ' before the pool itself.
        For Each apg As Models.WVD.AppGroup In Await WVD.GetHostPoolApplicationGroups(AccessToken, Tenant.Id, CurrentHostPool.Id)
            Await WVD.DeleteApplicationGroup(AccessToken, Tenant.Id, CurrentHostPool.Id, apg.Id)
        Next

        ' Deletion uses the pool Id from the lookup, not the URL name.
        Await WVD.DeleteHostPool(AccessToken, CurrentHostPool.Id)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Queues one "WVDIntegrateSessionHost" item per session host now in the pool, through the
    ''' QuadaRix SOAP service. The pool itself is not changed here. With no session hosts nothing
    ''' is queued and the answer is still 200.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/Manage")>
    Async Function PutHostPoolManagement(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If


        Dim CurrentHostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If CurrentHostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' A new SOAP client is created per request; each queue call below is synchronous and is
        ' not awaited.
        Dim QuadaRix As New QuadaRix.QuadaRixSoapClient
        Dim Data As String
        'start SessionHost integrating
        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) =
                            Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", CurrentHostPool.HostPoolName, "")
        ' One queue item is inserted per session host; a failing InsertIntoQueue call stops the
        ' loop and leaves earlier items queued.
        For Each sh In sessionHosts
            ' The payload is a pipe-joined string; for host "sh1" in pool "hp1" the finished value
            ' is "sh1|hp1|0|0|ReadyForManagement".
            Data = sh.SessionHostName & "|" & CurrentHostPool.HostPoolName
            'insert location.
            Data = Data & "|" & 0 & "|" & 0

            'this should be handled at this point. (done at PowerShell Script on the host!)
            'state it can be NeedsIntegrated, NeedsReboot, ReadyForManagement,
            Data = Data & "|" & "ReadyForManagement"

            ' Arguments are the company code, the queue item type, the partner id, the payload,
            ' the number 6 and the name of the machine running this API from Dns.GetHostName.
            QuadaRix.InsertIntoQueue(CompanyCode, "WVDIntegrateSessionHost", PartnerId, Data, 6, System.Net.Dns.GetHostName, "")
        Next

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

#End Region

#End Region

#Region "SessionHosts"

    ''' <summary>
    ''' Lists session hosts of one host pool after the tenant and pool checks.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/SessionHosts")>
    Async Function GetHostPoolSessionHosts(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of List(Of Models.WVD.HostPoolSessionHost))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD

        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' The list goes back unfiltered; callers that need a single host search it by name as the
        ' later actions do.
        Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")

        Return SessionHosts

    End Function

    ''' <summary>
    ''' Returns one session host's detailed record; unlike the other lookups here, a missing session
    ''' host gives 404, not 400.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/SessionHosts/{SessionHostName}")>
    Async Function GetHostPoolSessionHost(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> SessionHostName As String) As Task(Of Models.WVD.HostPoolSessionHostWVD)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD

        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' The helper does the name lookup itself, so the name match rule is whatever
        ' GetHostPoolSessionHost applies.
        Dim SessionHost As Models.WVD.HostPoolSessionHostWVD = Await WVD.GetHostPoolSessionHost(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, SessionHostName, "")

        ' A Nothing result is the only case that yields the 404 below.
        If SessionHost IsNot Nothing Then
            Return SessionHost
        Else
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Session Host not found."))
        End If

    End Function

    ''' <summary>
    ''' Logs off one user session. SessionId is an Integer route value, so a non-numeric last
    ''' segment does not bind to this action.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/{SessionHostName}/{SessionId}")>
    Async Function PostHostPoolUserLogoff(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String,
                                                        <FromUri> SessionHostName As String, <FromUri> SessionId As Integer) As Task(Of HttpResponseMessage)

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD

        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        ' Membership is checked by a case-insensitive name match, so "SH-0" in the URL matches a
        ' host listed as "sh-0".
        Dim SessionHost As Models.WVD.HostPoolSessionHost = SessionHosts.Find(Function(f) f.SessionHostName.Equals(SessionHostName, StringComparison.InvariantCultureIgnoreCase))
        If SessionHost Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SessionHostName not a member of specified HostPool."))
        End If

        Dim UserSessions As List(Of Models.WVD.RDSUserSession) = Await WVD.GetHostPoolUserSessions(AccessToken, CompanyCode, TenantName, HostPoolName)
        ' Both conditions must hold: for host "sh-0" and id 3, a session with host name "SH-0" and
        ' id 3 matches, while id 3 on another host does not; the session id alone is not treated
        ' as unique across hosts.
        Dim UserSession As Models.WVD.RDSUserSession = UserSessions.Find(Function(f) f.sessionHostName.Equals(SessionHostName, StringComparison.InvariantCultureIgnoreCase) And f.sessionId = SessionId)
        If UserSession Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SessionId is not valid for this Session Host."))
        End If

        ' The URL's SessionHostName is sent as typed, not the spelling found in the list.
        Await WVD.PostHostPoolUserLogoff(AccessToken, CompanyCode, TenantName, HostPoolName, SessionHostName, SessionId)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Sets whether a session host accepts new sessions; AllowNewSession is not in the route
    ''' template, so it comes from the query string, for example "?AllowNewSession=false".
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/{SessionHostName}")>
    Async Function PatchHostPoolSessionHost(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> SessionHostName As String, <FromUri> AllowNewSession As Boolean) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        ' Same case-insensitive membership check as the logoff action; a miss gives 400 before any
        ' change.
        Dim CurrentSessionHost As Models.WVD.HostPoolSessionHost = SessionHosts.Find(Function(f) f.SessionHostName.Equals(SessionHostName, StringComparison.InvariantCultureIgnoreCase))
        If CurrentSessionHost Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SessionHostName not a member of specified HostPool."))
        End If

        ' The host is passed by the URL spelling, and AllowNewSession goes through as given.
        Await WVD.PatchHostPoolSessionHost(AccessToken, CompanyCode, TenantName, HostPoolName, SessionHostName, AllowNewSession)

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Queues the management item for one session host, the single-host form of
    ''' PutHostPoolManagement.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/{SessionHostName}/Manage")>
    Async Function PutHostPoolSessionHostManagement(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> SessionHostName As String) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        'start SessionHost integrating
        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) =
                            Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPool.HostPoolName, "")
        ' Finding the host in the pool's list is the only check that it belongs to this pool; a
        ' miss gives 400 and nothing is queued.
        Dim CurrentSessionHost As Models.WVD.HostPoolSessionHost = sessionHosts.Find(Function(f) f.SessionHostName.Equals(SessionHostName, StringComparison.InvariantCultureIgnoreCase))
        If CurrentSessionHost Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SessionHostName not a member of specified HostPool."))
        End If

        Dim QuadaRix As New QuadaRix.QuadaRixSoapClient
        Dim Data As String

        ' The stored name CurrentSessionHost.SessionHostName is used, so "SH-0" in the URL is
        ' queued as the listed spelling, for example "sh-0|hp1|0|0|ReadyForManagement".
        Data = CurrentSessionHost.SessionHostName & "|" & HostPool.HostPoolName
        'insert location.
        Data = Data & "|" & 0 & "|" & 0

        'this should be handled at this point. (done at PowerShell Script on the host!)
        'state it can be NeedsIntegrated, NeedsReboot, ReadyForManagement,
        Data = Data & "|" & "ReadyForManagement"

        ' Same queue item type and arguments as the pool-wide action, so one host queued here and
        ' the same host queued there look identical in the queue.
        QuadaRix.InsertIntoQueue(CompanyCode, "WVDIntegrateSessionHost", PartnerId, Data, 6, System.Net.Dns.GetHostName, "")

        Return New HttpResponseMessage(HttpStatusCode.OK)

    End Function

    ''' <summary>
    ''' Deletes a session host; RemoveFromHostPoolOnly comes from the query string and defaults to
    ''' False when absent, and is passed straight to the helper.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/{SessionHostName}")>
    Async Function DeleteHostPoolSessionHost(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> SessionHostName As String, <FromUri> Optional RemoveFromHostPoolOnly As Boolean = False) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        ' The case-insensitive lookup decides between deleting and the 400 below.
        Dim CurrentSessionHost As Models.WVD.HostPoolSessionHost = SessionHosts.Find(Function(f) f.SessionHostName.Equals(SessionHostName, StringComparison.InvariantCultureIgnoreCase))

        ' Only a host found in this pool's list reaches the delete call.
        If Not CurrentSessionHost Is Nothing Then

            ' The URL spelling of the name is sent, not the listed one.
            Await WVD.DeleteHostPoolSessionHost(AccessToken, CompanyCode, TenantName, HostPoolName, SessionHostName, RemoveFromHostPoolOnly)

            Return New HttpResponseMessage(HttpStatusCode.OK)

        Else
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SessionHostName not a member of specified HostPool."))
        End If

    End Function

    ''' <summary>
    ''' A POST on the host pool route adds a session host, while PATCH and DELETE on the same
    ''' template act on the pool; the verb prefix of each method keeps them apart.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}")>
    Async Function PostHostPoolSessionHost(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromBody> SessionHostServer As Models.WVD.SessionHostServer) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")

        'get the HostPoolTemplate the AdminUsername and password is taken from.
        Dim Templates As List(Of Hypervisors.Template)
        ' The gallery lookup below takes the tenant's location and the body's storage type, CPU
        ' cores and memory, and its result vmInfo is handed to GetVMProvisionerHostAdminInfo
        ' together with these two variables.
        Dim Template As Hypervisors.Template = Nothing
        Dim vmAdminUsername As String = Nothing
        Dim vmPassword As String = Nothing

        'get the VM provisioning gallery info.

        Dim vmInfo As String =
                WVD.GetVMProvisionerGalleryInfo(CompanyCode, AccessToken, PartnerId, Tenant.Location,
                                                                SessionHostServer.StorageType, SessionHostServer.CpuCores, SessionHostServer.MemoryMB)

        'get the LocalAdmin username and password.
        WVD.GetVMProvisionerHostAdminInfo(vmInfo, vmAdminUsername, vmPassword)

        ' The server is added through QuadaRix with the tenant location alongside the requested
        ' location and zone.
        Dim QuadaRix As New QuadaRix.QuadaRixSoapClient
        ' The tenant and pool names sent are the ones found by the lookups, not the URL text,
        ' while server name, location, storage, CPU, memory and zone come straight from the body.
        Dim j As Integer = QuadaRix.AddWVDSessionHostServer(CompanyCode, PartnerId, Tenant.TenantName, HostPool.HostPoolName, SessionHostServer.Name, SessionHostServer.Location,
                                                             SessionHostServer.StorageType, SessionHostServer.CpuCores, SessionHostServer.MemoryMB, Tenant.Location, SessionHostServer.Zone)

        ' The activity entry is written after the add call. It names the new session host.
        ActivityHistories.WriteActivityHistory(New ActivityHistories.ActivityHistoryRecord With {.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateServer,
            .PartnerID = PartnerId, .ClientID = Utilities.GetClientId(CompanyCode), .ServerName = SessionHostServer.Name, .RequestedBy = WVD.GetWVDUser(PartnerId).Email})
        ' 201 is returned once the activity record has been written; the add call's Integer result
        ' is not passed back to the caller.
        Return New HttpResponseMessage(HttpStatusCode.Created)

    End Function

#End Region

#Region "AppGroups"

    ''' <summary>
    ''' Lists application groups of one host pool.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup")>
    Async Function GetHostPoolAppGroups(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of List(Of Models.WVD.AppGroup))

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' The helper is called with the tenant and pool names and the fixed group name, not with
        ' the Ids found above.
        Dim AppGroups As List(Of Models.WVD.AppGroup) = Await WVD.GetHostPoolAppGroups(AccessToken, TenantName, "Default Tenant Group", HostPoolName, "")

        Return AppGroups

    End Function

    ''' <summary>
    ''' Returns one application group by name; a missing group gives 404, while bad tenant or pool
    ''' names give 400.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/{AppGroupName}")>
    Async Function GetHostPoolAppGroup(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> AppGroupName As String) As Task(Of Models.WVD.AppGroup)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' Name matching is left to the helper here, unlike the patch actions below that match
        ' case-insensitively themselves.
        Dim AppGroup As Models.WVD.AppGroup = Await WVD.GetHostPoolAppGroup(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName)
        If AppGroup Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "AppGroupName is not found."))
        End If

        Return AppGroup

    End Function

    ''' <summary>
    ''' Creates an application group in one host pool from the NewAppGroup body and answers 201 with
    ''' no body.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup")>
    Async Function PostHostPoolAppGroup(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromBody> AppGroup As Models.WVD.NewAppGroup) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the Tenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim HypervisorExists As Boolean = False

        ' The body goes to the helper unchanged; whether the group name already exists is not
        ' checked in this action.
        Await WVD.PostHostPoolAppGroup(AccessToken, CompanyCode, TenantName, HostPoolName, AppGroup)

        Return New HttpResponseMessage() With {
            .StatusCode = HttpStatusCode.Created
            }

    End Function

    ''' <summary>
    ''' Updates an application group's settings; there is no lookup of the group before the patch,
    ''' so an unknown AppGroupName is reported only by whatever the helper does.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/{AppGroupName}")>
    Async Function PatchHostPoolAppGroup(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> AppGroupName As String, <FromBody> AppGroup As Models.WVD.UpdateAppGroup) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' Passes names rather than Ids, so the helper must resolve the group itself.
        Await WVD.PatchHostPoolAppGroup(AccessToken, CompanyCode, TenantName, HostPoolName, AppGroupName, AppGroup)

        Return New HttpResponseMessage() With {
            .StatusCode = HttpStatusCode.OK
            }

    End Function

    ''' <summary>
    ''' Web API still maps this to DELETE because the method name begins with "Delete", even though
    ''' it is spelled "Deletes".
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/{AppGroupName}")>
    Async Function DeletesHostPoolAppGroup(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> AppGroupName As String) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")
        Dim HostPoolWVD As New Models.WVD.HostPoolWVD

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        ' The group is looked up first because deletion needs its Id together with the tenant and
        ' pool Ids.
        Dim AppGroup As Models.WVD.AppGroup = Await WVD.GetHostPoolAppGroup(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName)
        If AppGroup IsNot Nothing Then

            ' The same DeleteApplicationGroup call is used by DeleteHostPool for each of a pool's
            ' groups.
            Await WVD.DeleteApplicationGroup(AccessToken, Tenant.Id, HostPool.Id, AppGroup.Id)
            Return New HttpResponseMessage(HttpStatusCode.OK)

        Else
            ' A missing group gives 400 here, whereas the GET for a single group gives 404.
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "AppGroupName not found."))
        End If

    End Function

    ''' <summary>
    ''' Makes the group's published remote apps equal the list of friendly names in the body: apps
    ''' not yet published are added, and published apps whose alias is not in the request are
    ''' removed.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/{AppGroupName}/RemoteApp")>
    Async Function PatchHostPoolAppGroupRemoteApps(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String, <FromUri> AppGroupName As String, <FromBody> RemoteAppNames As List(Of String)) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        Dim appGroups As List(Of Models.WVD.AppGroup) = Await WVD.GetHostPoolAppGroups(AccessToken, TenantName, "Default Tenant Group", HostPoolName, "")
        ' Group names are compared after ToLower, so "Desktop" matches "desktop".
        Dim CurrentAppGroup As Models.WVD.AppGroup = appGroups.Find(Function(f) f.AppGroupName.ToLower = AppGroupName.ToLower)
        If CurrentAppGroup Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "App Group not a member of specified HostPool."))
        End If

        'find current remote apps.
        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        Dim AppsAndAliases As New Dictionary(Of String, String)

        ' The start menu apps for this group are the source of aliases; each requested name is
        ' matched against them.
        Dim StartMenuApps As List(Of Models.WVD.RDSStartMenuApp) = Await WVD.GetRDSStartMenuApps(AccessToken, TenantName, "Default Tenant Group", HostPoolName, CurrentAppGroup.AppGroupName)
        For Each app In RemoteAppNames
            ' FriendlyName is compared with "=", which is case-sensitive, so "excel" will not
            ' match an app listed as "Excel".
            Dim CurrentApp As Models.WVD.RDSStartMenuApp = StartMenuApps.Find(Function(f) f.FriendlyName = app)
            ' The request names must be distinct, because Dictionary.Add throws on a repeated key.
            AppsAndAliases.Add(app, CurrentApp.AppAlias)
        Next

        Dim CurrentApps As List(Of Models.WVD.AppGroupRemoteApps) = Await WVD.GetAppGroupRemoteApps(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName)
        For Each kvp In AppsAndAliases
            ' Published apps are matched by alias with a case-sensitive Equals, not by name.
            Dim CurrentApp As Models.WVD.AppGroupRemoteApps = CurrentApps.Find(Function(f) f.AppAlias.Equals(kvp.Value))
            ' For example, request ["Word", "Excel"] with aliases "word" and "excel" and published
            ' aliases ["excel", "paint"]: only "Word" is posted here, since "excel" is already
            ' present.
            If CurrentApp Is Nothing Then Await WVD.PostRDSRemoteApp(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName, kvp.Key, kvp.Value)
        Next
        ' Continuing the example, "paint" is not among the requested aliases and is deleted by its
        ' RemoteAppName; additions run before deletions, so an error in this loop leaves the group
        ' with extra apps rather than missing ones.
        For Each CurrentApp In CurrentApps.Where(Function(f) Not AppsAndAliases.ContainsValue(f.AppAlias))
            Await WVD.DeleteRDSRemoteApp(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName, CurrentApp.RemoteAppName)
        Next

        Return New HttpResponseMessage() With
            {
                .StatusCode = HttpStatusCode.OK
                }

    End Function

    ''' <summary>
    ''' Makes the group's user list equal the body's list of user principal names: users not
    ''' requested are removed, requested users not present are added.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/{AppGroupName}/User")>
    Async Function PatchHostPoolAppGroupUsers(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String,
                                              <FromUri> AppGroupName As String, <FromBody> Usernames As List(Of String)) As Task(Of HttpResponseMessage)

        'check company code.
        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        'get the WVDTenant.
        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        'get current app group.
        Dim appgroups As List(Of Models.WVD.AppGroup) = Await WVD.GetHostPoolAppGroups(AccessToken, TenantName, "Default Tenant Group", HostPoolName, "")
        ' Same ToLower match on the group name as in the remote app action.
        Dim CurrentAppGroup As Models.WVD.AppGroup = appgroups.Find(Function(f) f.AppGroupName.ToLower = AppGroupName.ToLower)
        If CurrentAppGroup Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "App Group not a member of specified HostPool."))
        End If

        ' CurrentUsers is read once; both loops below compare against this snapshot.
        Dim CurrentUsers As List(Of Models.WVD.AppGroupUser) = Await WVD.GetAppGroupUsers(AccessToken, CompanyCode, TenantName, HostPoolName, AppGroupName)

        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        ' Only UserPrincipalName is compared, so two entries differing in other fields but sharing
        ' a name count as one user.
        Dim CurrentNames = CurrentUsers.Select(Function(u) u.UserPrincipalName).ToList()
        ' Except is case-insensitive and returns distinct values, so "Ann@x" and "ann@x" count as
        ' the same user and each removal happens once.
        For Each upn As String In CurrentNames.Except(Usernames, StringComparer.OrdinalIgnoreCase)
            Await WVD.DeleteHostPoolAppGroupUser(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName, upn)
        Next
        ' For example, current ["a@x", "B@x"] and request ["b@x", "c@x"] delete "a@x" above and
        ' add only "c@x" here; "B@x" stays since it matches "b@x" ignoring case. Removals run
        ' first.
        For Each upn As String In Usernames.Except(CurrentNames, StringComparer.OrdinalIgnoreCase)
            Await WVD.PostHostPoolAppGroupUser(AccessToken, TenantName, "Default Tenant Group", HostPoolName, AppGroupName, upn)
        Next

        Return New HttpResponseMessage() With {
            .StatusCode = HttpStatusCode.OK
            }

    End Function

#End Region

#Region "App Group StartMenuApps"

    ''' <summary>
    ''' A GET carrying ReadWriteAccess; its literal "StartMenuApps" segment outranks the
    ''' "{AppGroupName}" template, so a group named "StartMenuApps" cannot be fetched through
    ''' GetHostPoolAppGroup.
    ''' </summary>
    <ReadWriteAccess>
    <Route("{CompanyCode}/Tenant/{TenantName}/HostPool/{HostPoolName}/AppGroup/StartMenuApps")>
    Async Function GetHostPoolStartMenuApps(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> HostPoolName As String) As Task(Of List(Of Models.WVD.RDSStartMenuApp))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        Dim HostPool As Models.WVD.HostPool = Await WVD.GetHostPool(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)
        If HostPool Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "HostPoolName is not valid."))
        End If

        'if there are no RDSH then there cannot be any apps.
        Dim sessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await WVD.GetHostPoolSessionHosts(AccessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName, "")
        ' With no session hosts the action returns no list at all rather than an empty one, and
        ' the apps query is skipped.
        If sessionHosts.Count = 0 Then
            Return Nothing
        End If

        ' The apps are always read for the group named "Default App Group", whatever groups the
        ' pool actually has.
        Return Await WVD.GetRDSStartMenuApps(AccessToken, TenantName, "Default Tenant Group", HostPoolName, "Default App Group")

    End Function

#End Region

#Region "Reports"

    ''' <summary>
    ''' Returns diagnostic activities for one tenant; StartDate and EndDate are query string values.
    ''' </summary>
    <Route("{CompanyCode}/Tenant/{TenantName}/DiagnosticActivities")>
    Async Function GetDiagnosticActivities(<FromUri> CompanyCode As String, <FromUri> TenantName As String, <FromUri> StartDate As String, <FromUri> EndDate As String) As Task(Of List(Of Models.WVD.DiagnosticActivity))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.WVD, False, "")

        Dim Tenant As Models.WVD.TenantInfo = Await WVD.GetTenant(AccessToken, TenantName, "Default Tenant Group", "")
        If Tenant Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TenantName is not valid."))
        End If

        ' The dates are passed on as strings without any parsing here, so format and range rules
        ' are the helper's.
        Return Await WVD.GetDiagnosticActivities(AccessToken, TenantName, "Default Tenant Group", StartDate, EndDate, "")

    End Function

#End Region

#Region "Global Administrators"

    ''' <summary>
    ''' The literal "GlobalAdministrators" first segment keeps this route apart from the
    ''' "{CompanyCode}/..." templates.
    ''' </summary>
    <Route("GlobalAdministrators/{CompanyCode}")>
    Async Function GetGlobalAdministrators(<FromUri> CompanyCode As String) As Task(Of List(Of String))

        Dim TokenServices As New authServices.TokenServices
        Dim PartnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
        If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
        End If

        Dim WVD As New Helpers.WVD
        ' The only request for a Graph scope token in this controller; the WVD token would not
        ' serve this call.
        Dim AccessToken As String = WVD.GetAccessToken(CompanyCode, Helpers.WVD.AzureScope.Graph, False, "")

        ' Returns the administrators the helper finds with the Graph token; the company code is
        ' used only for the partner check and the token, not passed to the query.
        Return Await WVD.GetCompanyAdministratorUsers(AccessToken)

    End Function

#End Region

End Class
End Namespace
