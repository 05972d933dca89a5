' Web API actions for master partners, which are stored as rows of the dradario_Reseller set:
' updating one partner, reading partner details for a sub partner, a distributor or an admin, and
' creating a partner under a distributor. Each action that reads the "Token" request header turns
' it into a partner id or distributor id through TokenServices. Partner-scoped actions then check
' the requested code against that id with Validators.Partner.isValidPartner before doing anything
' else. Reads go through Utilities.GetPartnerDetails(id, code), and writes go through
' RalmeVanDbContext or Helpers.Partner. Actions marked OverrideActionFilters run only their own
' listed filters, dropping any set at controller or global level.
Imports RalmeVan.Data
Imports RalmeVan.Models.Partners
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http
Imports System.Net
Imports System.Net.Http

Namespace Controllers
Partial Public Class PartnerController
    Inherits System.Web.Http.ApiController


#Region "PUT requests"

    ''' <summary>
    ''' Update partner
    ''' </summary>
    ''' <param name="PartnerCode">Partner (reseller) code</param>
    ''' <param name="UpdatedPartner">UpdatedPartner model</param>
    ''' <returns>HTTP 200 (OK)</returns>
    ''' <remarks>The partner code cannot be changed.</remarks>
    ''' <response code="200">OK</response>
    ''' <response code="404">Not Found. The requested partner code is not valid.</response>
    <MasterPartnerAccess>
    <ReadWriteAccess>
    <Route("{PartnerCode}")>
    Public Function PutPartner(<FromUri> ByVal PartnerCode As String, <FromBody> ByVal UpdatedPartner As UpdatedMasterPartner)

        Dim authService As New authServices.TokenServices
        ' GetValues throws when the Token header is absent, and Single throws when it carries more
        ' than one value, so a request must send exactly one token.
        Dim partnerId As Integer = authService.GetPartnerId(Request.Headers.GetValues("Token").Single)

        'Check if partner code is valid for this token's Partner
        If Not Validators.Partner.isValidPartner(partnerId, PartnerCode) Then
            'throw Not Found error
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
        End If

        'Validate required fields are set
        If String.IsNullOrWhiteSpace(UpdatedPartner.Address1) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "Address1 is required."})
        ' Required fields are checked in a fixed order and only the first blank one is reported,
        ' so a body missing both City and Zip gets back only "City is required."
        If String.IsNullOrWhiteSpace(UpdatedPartner.City) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "City is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.CompanyName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "CompanyName is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.ContactEmailAddress) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "ContactEmailAddress is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.ContactFirstName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "ContactFirstName is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.ContactLastName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "ContactLastName is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.Country) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "Country is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.UpdatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "UpdatedBy is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.Phone) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "Phone is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.State) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "State is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.WebSite) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "WebSite is required."})
        If String.IsNullOrWhiteSpace(UpdatedPartner.Zip) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "Zip is required."})

        ' The billing address lists are optional and are length-checked only when not blank; a
        ' 101-character value is rejected with 400.
        If Not String.IsNullOrWhiteSpace(UpdatedPartner.BillingEmailAddresses) Then
            If UpdatedPartner.BillingEmailAddresses.Length > 100 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "BillingEmailAddresses max length is 100 characters."})
        End If

        If Not String.IsNullOrWhiteSpace(UpdatedPartner.BillingEmailAddressesCC) Then
            If UpdatedPartner.BillingEmailAddressesCC.Length > 100 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "BillingEmailAddressesCC max length is 100 characters."})
        End If

        ' Every request with ShowDefaultAppList set to true stops here, so the later
        ' ShowDefaultAppList assignments in this method can only store 0.
        If UpdatedPartner.ShowDefaultAppList Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "Enabling the standard app catalog is no longer supported."})


        Using db = New RalmeVanDbContext
            ' Single throws if no reseller, or more than one, matches the code.
            Dim reseller = (From t In db.dradario_Reseller Where t.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase)).Single()
            'ok now check if azure id change and is unique
            If Not String.IsNullOrWhiteSpace(UpdatedPartner.AzureADTenantId) Then
                ' The tenant id must be unique among non-deleted partners other than this one, so
                ' sending the partner's current tenant id again passes. AsNoTracking keeps the
                ' matched row out of the context's change tracking.
                Dim validTenant = db.dradario_Reseller.AsNoTracking().FirstOrDefault(Function(t) t.AzureTenantId.Equals(UpdatedPartner.AzureADTenantId, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0 And t.ID <> reseller.ID)
                If validTenant IsNot Nothing Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = "The supplied azure tenant id is already in use."})
                End If
            End If
            ' Every column below is overwritten from the body, so a PUT acts as a full
            ' replacement. An omitted optional field, such as AzureADTenantId, Address2 or Logo,
            ' clears the stored value.
            reseller.AzureTenantId = UpdatedPartner.AzureADTenantId
            reseller.Address1 = UpdatedPartner.Address1
            reseller.Address2 = UpdatedPartner.Address2
            reseller.BillingPaymentToken = UpdatedPartner.BillingPaymentToken
            reseller.BillingContactFirstName = UpdatedPartner.BillingContactFirstName
            reseller.BillingContactLastName = UpdatedPartner.BillingContactLastName
            reseller.BillingEmailAddresses = UpdatedPartner.BillingEmailAddresses
            reseller.BillingEmailAddressesCC = UpdatedPartner.BillingEmailAddressesCC
            reseller.City = UpdatedPartner.City
            reseller.ClientCreateDisabled = UpdatedPartner.ClientCreateDisabled
            reseller.CompanyName = UpdatedPartner.CompanyName
            reseller.ContactEmailAddress = UpdatedPartner.ContactEmailAddress
            reseller.ContactFirstName = UpdatedPartner.ContactFirstName
            reseller.ContactLastName = UpdatedPartner.ContactLastName
            reseller.Country = UpdatedPartner.Country
            reseller.Logo = UpdatedPartner.Logo
            reseller.LogoMimeType = UpdatedPartner.LogoMimeType
            reseller.CWClientLogo = UpdatedPartner.CWClientLogo
            reseller.CWClientLogoMimeType = UpdatedPartner.CWClientLogoMimeType
            reseller.ModifiedBy = UpdatedPartner.UpdatedBy
            ' The modification time is taken from the server clock in UTC, not from the request.
            reseller.ModifiedDateTime = DateTime.UtcNow
            reseller.Phone = UpdatedPartner.Phone
            ' IIf returns Object, so the 1 or 0 is converted to the column's type on assignment.
            reseller.ShowDefaultAppList = IIf(UpdatedPartner.ShowDefaultAppList, 1, 0)
            reseller.State = UpdatedPartner.State
            reseller.Website = UpdatedPartner.WebSite
            reseller.Zip = UpdatedPartner.Zip
            ' This first save commits the partner's own changes before its sub partners are
            ' touched. If the second save fails, the partner update still stands.
            db.SaveChanges()
            Dim resellerid As Integer = reseller.ID


            ' Each reseller whose MasterPartner is this partner's ID gets the same flag. The query
            ' is enumerated while its tracked rows are edited, and all of them are written by the
            ' single SaveChanges after the loop.
            For Each item In db.dradario_Reseller.Where(Function(t) t.MasterPartner = resellerid)
                item.ShowDefaultAppList = IIf(UpdatedPartner.ShowDefaultAppList, 1, 0)
            Next

            db.SaveChanges()

            ' The response body echoes the submitted model, not the stored row, so server-set
            ' values such as ModifiedDateTime are not returned.
            Return Request.CreateResponse(HttpStatusCode.OK, UpdatedPartner)
        End Using

    End Function

#End Region

#Region "GET requests"

    ''' <summary>
    ''' Get partner details by sub partner (optional)
    ''' </summary>
    ''' <param name="PartnerCode">Sub Partner Code</param>
    ''' <returns>Partner object</returns>
    <Route("SubPartner/{PartnerCode}")>
    Public Function GetSubPartner(<FromUri()> PartnerCode As String) As Models.Partners.Partner


        Dim authService As New authServices.TokenServices
        ' The token's partner id is used only to validate the requested code; the lookup below is
        ' by code alone.
        Dim partnerId As Integer = authService.GetPartnerId(Request.Headers.GetValues("Token").Single)
        'Check if partner code is valid for this token's Partner
        If Not Validators.Partner.isValidPartner(partnerId, PartnerCode) Then
            'throw Not Found error
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
        End If

        ' GetPartnerDetails is called with id 0 and the sub partner's code. First throws if that
        ' call returns an empty list.
        Return Utilities.GetPartnerDetails(0, PartnerCode).First

    End Function

    ''' <summary>
    ''' Get partner details 
    ''' </summary>
    ''' <returns>Partner object</returns>
    <Route("SubPartner")>
    Public Function GetSubPartner() As List(Of Models.Partners.Partner)


        Dim authService As New authServices.TokenServices
        Dim partnerId As Integer = authService.GetPartnerId(Request.Headers.GetValues("Token").Single)

        ' Here the lookup uses the token's own partner id with an empty code, and the list is
        ' returned as GetPartnerDetails builds it.
        Return Utilities.GetPartnerDetails(partnerId, "")

    End Function

    ''' <summary>
    ''' Get partner details for distributor
    ''' </summary>
    ''' <returns>list of partner objects</returns>
    <AuthorizationRequiredCustomAuth()>
    <DistributorAccess()>
    <OverrideActionFilters>
    <Route("Distributor")>
    Public Function GetDistributorMasterPartners() As List(Of Partner)

        Dim authService As New authServices.TokenServices
        ' This action resolves a distributor id from the token, not a partner id; its own
        ' DistributorAccess filter governs access.
        Dim DistributorId As Integer = authService.GetDistributorId(Request.Headers.GetValues("Token").Single)
        Dim returnValue As New List(Of Partner)

        Using db = New RalmeVanDbContext
            Dim newPartner As New Partner
            ' Only the codes of this distributor's non-deleted resellers are loaded, read-only,
            ' and details are then fetched with one GetPartnerDetails call per code.
            Dim resellerList = (From t In db.dradario_Reseller.AsNoTracking() Where t.DistributorId = DistributorId And t.Deleted = 0).Select(Function(t) t.ResellerCode).ToList

            For Each reseller In resellerList
                Dim tt = Utilities.GetPartnerDetails(0, reseller)
                ' A code whose lookup yields nothing is skipped rather than failing the whole
                ' list, unlike the First call in the single-partner GET.
                If tt.Count() > 0 Then
                    returnValue.Add(tt.First)
                End If

            Next

        End Using

        ' A distributor with no partners gets Nothing, not an empty list.
        If returnValue.Count > 0 Then
            Return returnValue
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Get Master Partners
    ''' </summary>
    ''' <returns>List of Partner objects</returns>
    <AuthorizationRequiredCustomAuth()>
    <AdminRoleAccess()>
    <OverrideActionFilters()>
    <Route("")>
    Public Function GetMasterPartners() As List(Of Partner)

        Dim authService As New authServices.TokenServices
        Dim returnValue As New List(Of Partner)

        ' No token is read and neither an id nor a code narrows the lookup; the AdminRoleAccess
        ' filter is the only gate on this action.
        Return Utilities.GetPartnerDetails(0, "")

    End Function

    ''' <summary>
    ''' Create master partner
    ''' </summary>
    ''' <param name="NewMasterPartner">NewMasterPartner object</param>
    ''' <returns>HTTP 201 (Created)</returns>
    <AuthorizationRequiredCustomAuth()>
    <DistributorAccess()>
    <OverrideActionFilters()>
    <Route("")>
    Public Function PostMasterPartner(NewMasterPartner As NewDistributorMasterPartner)

        Dim authService As New authServices.TokenServices
        ' The new partner is attached to the distributor resolved from the token. This action
        ' shares the empty route with GetMasterPartners, and the Post prefix selects it for POST
        ' requests.
        Dim DistributorId As Integer = authService.GetDistributorId(Request.Headers.GetValues("Token").Single)
        Dim helper As New Helpers.Partner
        Dim result As Helpers.Partner.CreateMasterPartnerResult = helper.CreateDistributorMasterPartner(NewMasterPartner, DistributorId)
        ' On failure, the helper's ErrorMessage is passed back unchanged as a 400 message.
        If Not result.Success Then
            'error occured
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError With {.Message = result.ErrorMessage})
        Else
            'no error, return new partner
            Dim returnObject = Utilities.GetPartnerDetails(0, result.PartnerCode).First
            ' On success, the partner is reloaded by the code the helper returned, so the 201 body
            ' has the same shape as the GET actions' results.
            Return Request.CreateResponse(HttpStatusCode.Created, returnObject)
        End If

    End Function

#End Region

End Class
End Namespace
