Imports RalmeVan.Validators
Imports RalmeVan.WebApi.ActionFilters
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers

    ''' <summary>
    ''' Exposes an admin-only Web API under the CWAzureRM route prefix that onboards an Azure tenant
    ''' as a partner account and starts a data center deployment for it. Every action reads
    ''' delegated tokens from request headers: graphAccessToken, and managementAccessToken where
    ''' subscriptions are involved. It passes them to Helpers.AzureRM, which supplies the tenant id,
    ''' account type, user, domain and subscription data. GETAccount reports what the database
    ''' already knows about the caller's tenant, and POSTAccount creates the reseller record
    ''' together with an Authorize.Net customer profile. POSTInitialize needs a reseller, found by
    ''' code or by tenant, before it records the partner-tenant mapping, a pending
    ''' DataCenterProvisioning and a pending enterprise client. GETSubscriptions and GETCSPTenants
    ''' supply the lists a caller picks from before POSTInitialize.
    ''' </summary>
    <AuthorizationRequiredCustomAuth>
    <AdminRoleAccess>
    <RoutePrefix("CWAzureRM")>
    Public Class CWAzureRMController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Fixed partner id passed to putAzManagementPartner in POSTInitialize for every new
        ''' tenant, whichever reseller owns the deployment; it is not the reseller's own ID.
        ''' </summary>
        Private TelbeDorPartnerId As Integer = 4776843

        ''' <summary>
        ''' Builds the caller's onboarding profile. It combines Graph user fields, the default
        ''' domain and the account type from GetAccountTypeAsync with company, partner code and
        ''' distributor flags when the tenant already maps to a reseller. Only the "Enterprise" and
        ''' "CSP" account types trigger database lookups; any other type returns just the Graph data
        ''' with both flags False. For a CSP with a reseller record it also makes sure the API app
        ''' exists and returns its id and secret. Nothing is written to the database here.
        ''' </summary>
        <Route("")>
        Public Async Function GETAccount() As Task(Of Models.CWAzureRM.UserInfo)
            'Typically, you will be sent a graphAccessToken in the request header field
            'to validate the account.
            If Not Request.Headers.Contains("graphAccessToken") Then
                ' Checking first turns a missing header into a readable 400; Single() below would
                ' otherwise throw, and it also throws when the header is sent more than once.
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing graphAccessToken in header."))
            End If
            Dim accessToken As String = Request.Headers.GetValues("graphAccessToken").Single()
            Dim azure As New Helpers.AzureRM
            Dim userInfo As New Models.CWAzureRM.UserInfo
            'Get user info
            Dim user As Models.CWAzureRM.GraphUser

            ' Only the two Graph calls are inside the Try. A WebException from them becomes 401
            ' when the remote replied Unauthorized and 400 with the exception text otherwise.
            ' Exceptions from GetAccountTypeAsync further down are not translated here.
            Try
                user = Await azure.GetUser(accessToken)
                userInfo.displayName = user.displayName
                userInfo.givenName = user.givenName
                userInfo.surname = user.surname
                userInfo.userPrincipalName = user.userPrincipalName
                'Get domain info
                Dim defaultDomain As Models.CWAzureRM.azureDomain = Await azure.GetDefaultDomainInfoAsync(accessToken)
                ' The domain's id is used as its name here, and POSTInitialize uses the same id as
                ' AzureDomain, DomainFQDN and Name.
                userInfo.defaultDomainName = defaultDomain.id
            Catch ex As Net.WebException
                ' ex.Response is Nothing when no HTTP reply came back. The null-conditional then
                ' yields a Nothing comparison, which If treats as not true, so the caller gets 400
                ' with the exception message.
                Using response As Net.HttpWebResponse = ex.Response
                    If response?.StatusCode = HttpStatusCode.Unauthorized Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, ""))
                    Else
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, ex.Message))
                    End If
                End Using
            End Try

            ' The flags are set to False before the lookups, so an unknown tenant, or a reseller
            ' without a distributor, reports False for both.
            userInfo.userType = Await azure.GetAccountTypeAsync(accessToken)
            userInfo.DistributorPartner = False
            userInfo.RequireOrderCode = False

            ' Now check if we have this account (tenant) in our db
            Dim tenantId As String = azure.GetTenantId(accessToken)
            ' One context serves every query in the Select. All of them use AsNoTracking because
            ' nothing is saved in this method.
            Using db As New Data.RalmeVanDbContext

                ' First find out if this is an Enterprise/CSP or other - dradario_reseller
                ' Find the reseller
                Select Case userInfo.userType
                    ' In the Enterprise branch the reseller match lowercases both tenant ids, so
                    ' case does not matter. A partner-tenant mapping found afterwards overrides
                    ' the company, code and contact set from that reseller.
                    Case "Enterprise"
                        ' Look for enterprise client - which will be the <partnerTenant> not the resellerTenant
                        Dim reseller = (From t In db.dradario_Reseller.AsNoTracking
                                Where t.AzureTenantId.ToLower = tenantId.ToLower And t.Deleted = 0
                                Select t.ResellerCode, t.CompanyName, t.DistributorId, t.TechnicalContactEmail).FirstOrDefault()
                        If reseller IsNot Nothing Then
                            userInfo.CompanyName = reseller.CompanyName
                            userInfo.partnerCode = reseller.ResellerCode
                            userInfo.TechnicalContactEmailAddress = reseller.TechnicalContactEmail
                            ' A DistributorId of Nothing or 0 means no distributor. Any other
                            ' value marks a distributor partner and takes RequireOrderCode from
                            ' that distributor, treating a null flag as False. Example:
                            ' DistributorId 12 with RequireOrderCode Nothing gives
                            ' DistributorPartner True and RequireOrderCode False.
                            If reseller.DistributorId.HasValue Then
                                If reseller.DistributorId = 0 Then
                                    userInfo.DistributorPartner = False
                                Else
                                    userInfo.DistributorPartner = True
                                    Dim distributor = (From t In db.Distributors.AsNoTracking
                                    Where t.DistributorId = reseller.DistributorId
                                    Select t).FirstOrDefault()
                                    userInfo.RequireOrderCode = distributor.RequireOrderCode.GetValueOrDefault(False)
                                End If
                            Else
                                userInfo.DistributorPartner = False
                            End If
                        End If
                        ' See if the tenant is listed in our partner tenant table
                        Dim ct = (From t In db.CWAzureRMPartnerTenants.AsNoTracking
                        Join tPartner In db.dradario_Reseller.AsNoTracking
                        On t.PartnerId Equals tPartner.ID
                        Where t.TenantId = tenantId
                        Select tPartner.ResellerCode, tPartner.CompanyName, t.DataCenterCode, t.SubscriptionId, tPartner.TechnicalContactEmail).FirstOrDefault()
                        ' The join reaches the reseller through CWAzureRMPartnerTenants.PartnerId,
                        ' a row that POSTInitialize writes when a deployment starts. When it
                        ' matches, the enterprise data center code and subscription are added, and
                        ' its reseller values replace the ones found by AzureTenantId above.
                        If ct IsNot Nothing Then
                            userInfo.enterpriseUserDataCenterCode = ct.DataCenterCode
                            userInfo.enterpriseUserSubscriptionId = ct.SubscriptionId
                            userInfo.CompanyName = ct.CompanyName
                            userInfo.partnerCode = ct.ResellerCode
                            userInfo.TechnicalContactEmailAddress = ct.TechnicalContactEmail
                        End If
                    ' In the CSP branch the tenant id is compared exactly as stored, unlike the
                    ' Enterprise branch, and the stored API app id and encrypted secret are also
                    ' read. When no reseller matches, only the Graph data is returned.
                    Case "CSP"
                        Dim reseller = (From t In db.dradario_Reseller.AsNoTracking
                                        Where t.AzureTenantId = tenantId And t.Deleted = 0
                                        Select t.ResellerCode, t.CompanyName, t.CSPAzureAppId, t.CSPAzureAppSecret, t.DistributorId, t.TechnicalContactEmail).FirstOrDefault()
                        If reseller IsNot Nothing Then
                            userInfo.CompanyName = reseller.CompanyName
                            userInfo.partnerCode = reseller.ResellerCode
                            userInfo.TechnicalContactEmailAddress = reseller.TechnicalContactEmail
                            ' Same distributor rule as the Enterprise branch: Nothing or 0 means
                            ' none, otherwise the distributor's RequireOrderCode applies.
                            If reseller.DistributorId.HasValue Then
                                If reseller.DistributorId = 0 Then
                                    userInfo.DistributorPartner = False
                                Else
                                    userInfo.DistributorPartner = True
                                    Dim distributor = (From t In db.Distributors.AsNoTracking
                                    Where t.DistributorId = reseller.DistributorId
                                    Select t).FirstOrDefault()
                                    userInfo.RequireOrderCode = distributor.RequireOrderCode.GetValueOrDefault(False)
                                End If
                            Else
                                userInfo.DistributorPartner = False
                            End If
                            ' The call passes empty management token and subscription arguments
                            ' with True as the last argument, the same call POSTAccount makes for
                            ' CSPs. A failed result aborts the whole request with 400 and the
                            ' helper's message.
                            Dim app = Await azure.CreateCWAPIApp(accessToken, "", tenantId, "", True)
                            If app.Success Then
                                ' When the app already existed, the id and secret come from the
                                ' reseller row rather than from the helper result, and the secret
                                ' is decrypted with encryptionHelper. A blank stored secret leaves
                                ' CSPAzureAppSecret unset.
                                If app.AppAlreadyExist Then
                                    userInfo.CSPAzureAppId = reseller.CSPAzureAppId
                                    Dim ec As New Helpers.encryptionHelper
                                    If Not String.IsNullOrWhiteSpace(reseller.CSPAzureAppSecret) Then
                                        userInfo.CSPAzureAppSecret = ec.DecryptData(reseller.CSPAzureAppSecret)
                                    End If

                                Else
                                    ' For a newly created app, the id and secret come straight
                                    ' from the helper result; this method does not write them back
                                    ' to the reseller row.
                                    userInfo.CSPAzureAppId = app.appId
                                    userInfo.CSPAzureAppSecret = app.appSecret
                                End If
                            Else
                                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, app.ErrorMessage))
                            End If
                        End If
                End Select
            End Using
            Return userInfo
        End Function

        ''' <summary>
        ''' Creates the partner account for the caller's tenant in a fixed order. The steps are:
        ''' validate the body, reject an existing tenant account, create the Authorize.Net customer
        ''' profile, create the partner through Helpers.Partner, then store the profile ids on the
        ''' new reseller row. If partner creation fails, the payment profile created just before is
        ''' deleted. Returns 201 with the new partner code.
        ''' </summary>
        <Route("")>
        Public Async Function POSTAccount(<FromBody()> Account As Models.Partners.NewMasterPartner) As Task(Of HttpResponseMessage)

            If Not Request.Headers.Contains("graphAccessToken") Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing graphAccessToken in header."))
            End If
            Dim accessToken As String = Request.Headers.GetValues("graphAccessToken").Single()
            Dim azure As New Helpers.AzureRM
            Dim tenantId As String = azure.GetTenantId(accessToken)
            Dim newMasterPartnerCode As String = ""
            Dim errorText As String = ""
            Dim success As Boolean = False

            ' Get the account type
            Dim accountType = Await azure.GetAccountTypeAsync(accessToken)

            'Get user info
            Dim user As Models.CWAzureRM.GraphUser
            ' Unlike GETAccount, a WebException from these Graph calls is not converted into a
            ' status code here.
            user = Await azure.GetUser(accessToken)

            Dim PartnerValidator As New Validators.Partner
            ' The signed-in user's principal name is written into TOSAcceptedBy before validation,
            ' replacing any value sent in the body.
            Account.TOSAcceptedBy = user.userPrincipalName
            ' ValidateAccount signals success with blank text; any non-blank text is returned as a
            ' 400 message.
            Dim validateError = PartnerValidator.ValidateAccount(Account)
            If Not String.IsNullOrWhiteSpace(validateError) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, validateError))
            End If
            ' If we are here, validation completed successfully, now check if account already exists
            Using db As New Data.RalmeVanDbContext
                ' The duplicate check looks only at non-deleted resellers with this tenant id. It
                ' runs before anything is created at Authorize.Net, so a repeated POST leaves no
                ' stray profile.
                Dim match = (From t In db.dradario_Reseller.AsNoTracking Where t.AzureTenantId = tenantId And t.Deleted = 0 Select t.ResellerCode).ToList()
                If match.Count > 0 Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An account already exist."))
                End If
            End Using
            ' Create the AuthorizeNet Profile
            Dim auth As New Helpers.AuthorizeNet
            ' Authorize.Net reports failure in messages.resultCode instead of throwing. A
            ' case-sensitive match on "Error" aborts with the text of the first message.
            Dim resultcustomerProfile = Await auth.CreateAccountAsync(Account)
            If String.Compare(resultcustomerProfile.messages.resultCode, "Error") = 0 Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, resultcustomerProfile.messages.message.ElementAt(0).text))
            End If

            ' If Authorize.net customer profile was created successfully, retrieve the customerPaymentProfileID and continue with API call
            Dim customerProfile = Await auth.GetCustomerPaymentProfileIDAsync(resultcustomerProfile.customerProfileID)
            ' The profile is read back to obtain its payment profile id; the first payment profile
            ' in the list is the one kept.
            If String.Compare(customerProfile.messages.resultCode, "Error") = 0 Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, resultcustomerProfile.messages.message.ElementAt(0).text))
            End If
            ' ElementAt(0) throws when the returned profile has no payment profiles.
            Dim customerPaymentProfileId As String = customerProfile.profile.paymentProfiles.ElementAt(0).customerPaymentProfileId

            If String.IsNullOrWhiteSpace(Account.State) Then
                Account.State = "NA" ' Dashboard has this field making optional.  Platform API is requiring a value though.
            End If
            ' Call Platform API to create account (partner record)
            Dim fcpartner As New Helpers.Partner
            ' CreateMasterPartner is not awaited. It reports through Success, ErrorMessage and
            ' PartnerCode, which the next lines copy into locals for the branches below.
            Dim r = fcpartner.CreateMasterPartner(Account, tenantId)
            errorText = r.ErrorMessage
            success = r.Success
            newMasterPartnerCode = r.PartnerCode

            ' On failure the payment profile is deleted so no billing profile remains without a
            ' partner. If that deletion also fails, the deletion message, a fixed note and the
            ' partner error are joined into one 400. Otherwise the partner error alone is returned
            ' as a 400 HttpError.
            If Not success Then
                'Delete the Authorize.NET profile
                Dim deleteCustomerProfileResp = Await auth.DeleteCustomerProfile(resultcustomerProfile.customerProfileID)
                If String.Compare(deleteCustomerProfileResp.messages.resultCode, "Error") = 0 Then
                    Dim errorText1 = " [AuthorizeNet account deletion failed, partner account not created] "
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, deleteCustomerProfileResp.messages.message.ElementAt(0).text & errorText1 & errorText))
                End If
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New Web.Http.HttpError(errorText))
            Else
                ' On success the payment profile is updated with the new partner code.
                Dim updateCustomerPaymentProfileResp = Await auth.UpdateCustomerProfile(resultcustomerProfile.customerProfileID, newMasterPartnerCode)
            End If

            ' A fresh context is opened because the earlier one was disposed before the external
            ' calls.
            Using db As New Data.RalmeVanDbContext

                ' Get the new master partner and update the AuthorizeNet profile ID and customerPaymentProfileID
                Dim r1 = (From t In db.dradario_Reseller Where t.ResellerCode.Equals(newMasterPartnerCode, System.StringComparison.InvariantCultureIgnoreCase) Select t).Single()
                ' This query is tracked (no AsNoTracking), so SaveChangesAsync writes both profile
                ' ids. Single() requires exactly one reseller whose code matches the returned
                ' partner code case-insensitively.
                r1.AuthorizeNetCustomerProfileId = resultcustomerProfile.customerProfileID
                r1.AuthorizeNetCustomerPaymentProfileId = customerPaymentProfileId
                Await db.SaveChangesAsync
            End Using

            ' If the enterprise or CSP add an app to their production tenant
            ' We're not creating this reseller (partner account) in the production environment unless this is a Enterprise/CSP
            Select Case accountType
                ' Enterprise matches and does nothing, and other types match no case, so only CSP
                ' accounts get the API app at sign-up. A failure here returns 400 even though the
                ' partner and payment profile already exist.
                Case "Enterprise"
                Case "CSP"
                    Dim app = Await azure.CreateCWAPIApp(accessToken, "", tenantId, "", True)
                    If Not app.Success Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, app.ErrorMessage))
                    End If
            End Select

            ' The response body is the partner code returned by CreateMasterPartner.
            Return Request.CreateResponse(HttpStatusCode.Created, newMasterPartnerCode)

        End Function

        ''' <summary>
        ''' Lists tenants for a CSP caller. The partner id comes from the custom Token header
        ''' through TokenServices, not from the Azure token. Account types other than CSP get 400,
        ''' and GetValidTenantsAsync receives both the Graph token and that partner id.
        ''' </summary>
        <Route("CSP/Tenant")>
        Public Async Function GETCSPTenants() As Task(Of List(Of Models.CWAzureRM.CSPTenants))
            'Typically, you will be sent a graphAccessToken in the request header field
            'to validate the account.
            If Not Request.Headers.Contains("graphAccessToken") Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing graphAccessToken In header."))
            End If
            Dim ts As New authServices.TokenServices
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim accessToken As String = Request.Headers.GetValues("graphAccessToken").Single()
            Dim azure As New Helpers.AzureRM
            ' The account needs to be a CSP
            Dim accountType = Await azure.GetAccountTypeAsync(accessToken)
            ' The empty Case "CSP" lets CSP pass through unchanged; every other value, Nothing
            ' included, reaches Case Else.
            Select Case accountType
                Case "CSP"
                Case Else
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "This method Is only valid For a CSP."))
            End Select


            Dim Tenants = Await azure.GetValidTenantsAsync(accessToken, partnerId)
            Return Tenants
        End Function

        ''' <summary>
        ''' Starts a deployment for one subscription of the caller's tenant. It rejects a
        ''' subscription or tenant already in use, finds the owning reseller, enforces the
        ''' distributor's order code and checks the subscription against the management token. It
        ''' then creates the API app and writes the partner-tenant row, a pending
        ''' DataCenterProvisioning and a pending enterprise client. Each SaveChangesAsync commits on
        ''' its own, so rows saved before a later exception stay in place. Returns 200 with the new
        ''' lowercase data center code.
        ''' </summary>
        <Route("DataCenter")>
        Public Async Function POSTInitialize(<FromUri()> ByVal subscriptionId As String,
                                             <FromUri()> Optional ByVal PartnerCode As String = Nothing,
                                             <FromUri()> Optional ByVal OrderCode As String = Nothing) As Task(Of HttpResponseMessage)

            ' distributorId stays 0 when the reseller has no distributor; it is read only when
            ' useOrderCode is True, which needs a distributor.
            Dim partnerId As Integer
            Dim distributorId As Integer

            If Not Request.Headers.Contains("graphAccessToken") Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing graphAccessToken In header."))
            End If
            If Not Request.Headers.Contains("managementAccessToken") Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing managementAccessToken In header."))
            End If

            Dim graphAccessToken As String = Request.Headers.GetValues("graphAccessToken").Single()
            Dim managementAccessToken As String = Request.Headers.GetValues("managementAccessToken").Single()

            Dim azure As New Helpers.AzureRM
            Dim tenantId As String = azure.GetTenantId(graphAccessToken)
            Dim partnerEmailAddress As String = ""
            Dim useOrderCode As Boolean = False
            Dim createDistributorManually As Boolean = False


            ' These duplicate checks run before any Azure call, so a repeated request fails with
            ' 400 before anything is created.
            Using db As New Data.RalmeVanDbContext
                ' Check to see if there's already a deployment with this subscriptionId
                Dim dup_dcp = (From t In db.DataCenterProvisionings.AsNoTracking Where t.AzureInfrastructureSubscriptionId = subscriptionId).FirstOrDefault
                If dup_dcp IsNot Nothing Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "A deployment has already been started For subscription " & subscriptionId & "."))
                End If

                ' One deployment per tenant: an existing partner-tenant mapping blocks a second
                ' one, even for a different subscription.
                Dim dup_t = (From t In db.CWAzureRMPartnerTenants.AsNoTracking Where t.TenantId = tenantId).FirstOrDefault
                If dup_t IsNot Nothing Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "A deployment has already been started For tenant " & tenantId & "."))
                End If

                ' A supplied PartnerCode picks the reseller by code, case-insensitively, whatever
                ' the caller's tenant is. Without it, the reseller that owns this tenant id is
                ' used. In both cases a missing or deleted reseller gives 400.
                If Not String.IsNullOrWhiteSpace(PartnerCode) Then
                    Dim reseller = (From t In db.dradario_Reseller.AsNoTracking
                                   Where t.ResellerCode.Equals(PartnerCode, System.StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
                                   Select t).FirstOrDefault()
                    If reseller Is Nothing Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An account does not currently exist."))
                    End If
                    partnerId = reseller.ID
                    partnerEmailAddress = reseller.TechnicalContactEmail
                    ' Same distributor rule as GETAccount: Nothing or 0 leaves distributorId 0 and
                    ' useOrderCode False.
                    If reseller.DistributorId.HasValue Then
                        If reseller.DistributorId <> 0 Then
                            distributorId = reseller.DistributorId
                            Dim distributor = (From t In db.Distributors.AsNoTracking
                            Where t.DistributorId = reseller.DistributorId
                            Select t).FirstOrDefault()
                            useOrderCode = distributor.RequireOrderCode.GetValueOrDefault(False)
                        End If
                    End If
                Else
                    Dim reseller = (From t In db.dradario_Reseller.AsNoTracking
                                   Where t.AzureTenantId = tenantId And t.Deleted = 0
                                   Select t).FirstOrDefault()
                    If reseller Is Nothing Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An account does not currently exist."))
                    End If
                    partnerId = reseller.ID
                    partnerEmailAddress = reseller.TechnicalContactEmail
                    If reseller.DistributorId.HasValue Then
                        If reseller.DistributorId <> 0 Then
                            distributorId = reseller.DistributorId
                            Dim distributor = (From t In db.Distributors.AsNoTracking
                            Where t.DistributorId = reseller.DistributorId
                            Select t).FirstOrDefault()
                            useOrderCode = distributor.RequireOrderCode.GetValueOrDefault(False)
                        End If
                    End If

                End If
                ' When the distributor requires codes, the code must exist as a
                ' MetaDataDictionaries row for this partner with AttributeName "OrderCode". A
                ' second row with the same key and AttributeName "SPLAType" decides
                ' SPLASubscription: "subscription" gives True, and any other value or no row gives
                ' False.
                If useOrderCode Then
                    If String.IsNullOrWhiteSpace(OrderCode) Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "You must specify an order code."))
                    End If
                    Dim orderCodeEntry = (From t In db.MetaDataDictionaries.AsNoTracking
                                    Where t.PartnerId = partnerId And t.Key.Equals(OrderCode, System.StringComparison.InvariantCultureIgnoreCase) And t.AttributeName.Equals("OrderCode", System.StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()
                    If orderCodeEntry Is Nothing Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An invalid order code was specified."))
                    End If
                    Dim splaFlag = (From t In db.MetaDataDictionaries.AsNoTracking
                                    Where t.PartnerId = partnerId And t.Key.Equals(OrderCode.Trim(), System.StringComparison.InvariantCultureIgnoreCase) And t.AttributeName.Equals("SPLAType", System.StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()
                    If splaFlag IsNot Nothing Then
                        Dim splaType As String
                        ' ToLower makes the match case-insensitive. For example, "Subscription"
                        ' becomes "subscription" and sets createDistributorManually True, while
                        ' "NonSubscription" gives False.
                        splaType = splaFlag.AttributeValue.ToLower()
                        Select Case splaType
                            Case "subscription"
                                createDistributorManually = True
                            Case "nonsubscription"
                                createDistributorManually = False
                            Case Else
                                createDistributorManually = False
                        End Select
                    End If
                End If
            End Using

            'Each deployment requires a unique subscription and will add an Azure app to that subscription. The app will need to be assigned Owner
            Dim subscriptions As List(Of Models.CWAzureRM.TenantSubscription) = Await azure.GetTenantSubscriptions(managementAccessToken)
            ' The subscription must be among those visible to the management token; the id
            ' comparison is exact, so an id differing only in case fails.
            If Not subscriptions.Where(Function(s) s.subscriptionid = subscriptionId).Any() Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Invalid subscriptionId."))
            End If
            ' If the helper's access check on the subscription returns False, the request ends in
            ' a 400 that names Owner as the required role.
            Dim hasReadAccess As Boolean = Await azure.DoesServicePrincipalHaveReadAccessToSubscription(managementAccessToken, subscriptionId)
            If Not hasReadAccess Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The current account does not have the minimum required access role (Owner) To subscription " & subscriptionId & "."))
            End If

            'Create client and tenant API app.
            'An app is created and added to each production tenant.  The app is reused for all deployments in that tenant.
            Dim app As Models.CWAzureRM.CWAPIAppResult = Await azure.CreateCWAPIApp(graphAccessToken, managementAccessToken, tenantId, subscriptionId, False)
            ' This call gets both tokens and the subscription, with False as the last argument,
            ' unlike the True used in GETAccount and POSTAccount. The returned id and secret feed
            ' the partner association, the provisioning record and the deployment specifics below.
            If Not app.Success Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, app.ErrorMessage))
            End If
            Dim domain As Models.CWAzureRM.azureDomain = Await azure.GetDefaultDomainInfoAsync(graphAccessToken)
            'Associate PartnerId with tenantId for Main app (app deployed in the production subscription)
            Dim appaccesstoken As String = azure.GetManagementAccessToken(app.appId, app.appSecret, tenantId)
            If Not String.IsNullOrWhiteSpace(appaccesstoken) Then
                Dim id As Integer = TelbeDorPartnerId ' There is a default ID that is going to be used that is associated with Cloudworkspace directly.
                Dim partnerAssociated As Boolean = azure.putAzManagementPartner(appaccesstoken, id)
                If Not partnerAssociated Then
                    GlobalExceptionLogger.LogManual(New Exception("Unable to associate TelbeDor partner to Azure tenant id: " & tenantId))
                End If
            Else
                GlobalExceptionLogger.LogManual(New Exception("Unable to associate TelbeDor partner to Azure tenant id: " & tenantId & ". Failed to get app access token."))
            End If

            Using db As New Data.RalmeVanDbContext

                ' The data center code is generated once and reused as the partner-tenant code,
                ' provisioning code, resource group name and company-code input; lowercasing keeps
                ' all of them identical.
                Dim dataCenterCode As String = Helpers.DataCenterProvisionings.GetNewDataCenterCode.ToLower
                Dim tenantMatch As New Data.CWAzureRMPartnerTenant
                tenantMatch.DataCenterCode = dataCenterCode
                tenantMatch.PartnerId = partnerId
                tenantMatch.SubscriptionId = subscriptionId
                tenantMatch.TenantId = tenantId
                db.CWAzureRMPartnerTenants.Add(tenantMatch)
                ' The partner-tenant row is saved on its own first. From then on, the
                ' duplicate-tenant check rejects retries for this tenant even if later steps fail.
                Await db.SaveChangesAsync

                ' The provisioning record starts as "Pending" with fixed defaults: East US, the
                ' Azure hypervisor, a single server and Win2016. The app secret is stored only in
                ' encrypted form, while the domain id fills AzureDomain, DomainFQDN and Name.
                Dim az As New Data.DataCenterProvisioning
                az.AccountLocalVMAdminUsername = "cwadmin"
                az.AutomaticSSL = True
                az.AutomaticSMTP = True
                az.AzureFileServices = False
                az.AzureDomain = domain.id
                az.AzureInfrastructureDSApplicationClientId = app.appId
                Dim enc As New Helpers.encryptionHelper
                az.AzureInfrastructureDSApplicationKey = enc.EncryptData(app.appSecret)
                az.AzureInfrastructureDSApplicationName = "Cloud Workspace API"
                az.AzureInfrastructureLocation = "East US"
                az.AzureInfrastructureSubscriptionId = subscriptionId
                az.AzureInfrastructureTenantId = tenantId
                az.AzureRMDeployment = True
                az.CreatedBy = azure.GetUserPrincipalName(graphAccessToken)
                az.DataCenterCode = dataCenterCode

                az.DomainAzureActiveDirectory = False
                az.DomainFQDN = domain.id

                az.HyperVisor = "Azure"
                az.IsSingleServerSddc = True
                az.Name = domain.id
                az.PartnerId = partnerId
                az.RequestedDateTime = Date.UtcNow
                az.IsSingleServerSddc = True
                az.Status = "Pending"

                az.TimeZone = "(UTC-06:00) Central Time (US & Canada)"
                az.ThinPrint = True
                az.WindowsOS = "Win2016"
                az.SPLASubscription = createDistributorManually

                ' Add network address spaces
                Dim cj As New Helpers.cjDeploy
                Dim da As New Models.cjDeploy.deploymentSpecifics
                da.ClientId = app.appId
                da.ClientSecret = app.appSecret
                da.DataCenterCode = dataCenterCode
                da.PartnerCode = Utilities.GetPartnerCode(partnerId)
                da.ResourceGroupLocation = "East US"
                da.ResourceGroupName = dataCenterCode
                da.SubscriptionId = subscriptionId
                da.TenantId = tenantId
                ' The network list generated for this data center code is serialized to JSON into
                ' the record's Network field before the row is inserted.
                Dim netAddr As List(Of Models.cjDeploy.Network) = Await cj.GetNewNetwork(dataCenterCode, "")
                az.Network = New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(netAddr)
                ' The marketplace link below reads az.DataCenterProvisioningId, so this insert and
                ' save must come first.
                db.DataCenterProvisionings.Add(az)
                Await db.SaveChangesAsync

                ' Once the DataCenterProvisionings record has been inserted successfully, add the Subscription ID to the CWA list of marketplace subscriptions. Note, this does not mean that the customer is paying for this deployment. 
                ' To track the customer's billing status, subscribe to the Azure Marketplace offer (https://portal.azure.com/#blade/Microsoft_Azure_Marketplace/MarketplaceOffersBlade/searchQuery/Cloud%20workspace) with the desired subscription.
                Dim marketplaceSubscription = db.MarketplaceSubscriptions.Where(Function(t) t.TenantId.Equals(tenantId, System.StringComparison.InvariantCultureIgnoreCase) And t.Unsubscribed = False).FirstOrDefault()
                ' Only the first active marketplace subscription for the tenant, matched
                ' case-insensitively, is linked. The query is tracked, so setting the id and
                ' saving updates that row. Having no match is not an error.
                If marketplaceSubscription IsNot Nothing Then
                    marketplaceSubscription.DataCenterProvisioningId = az.DataCenterProvisioningId
                    Await db.SaveChangesAsync()
                End If

                ' Add the EnterpriseClient record that's linked to this Reseller record.

                Dim organization = Await azure.GetOrganization(graphAccessToken)

                ' The reseller is reloaded by partnerId. Address, phone, state and contacts come
                ' from it, while city, company name and country come from the first organization
                ' entry returned by Graph.
                Dim reseller As Data.dradario_Reseller = db.dradario_Reseller.AsNoTracking.Where(Function(t) t.ID = partnerId).Single()
                Dim newEntClient As New Data.PendingCWAzureEnterpriseClient
                newEntClient.Address1 = reseller.Address1
                newEntClient.Address2 = reseller.Address2
                newEntClient.AzureTenantId = tenantId
                newEntClient.City = organization.value(0).city
                newEntClient.CompanyName = organization.value(0).displayName

                If String.IsNullOrWhiteSpace(organization.value(0).country) Then
                    ' there are instances where we are not getting a response from Microsoft, so we are using United States to overcome this.
                    newEntClient.Country = "United States"
                Else
                    newEntClient.Country = organization.value(0).country
                End If

                newEntClient.PartnerId = partnerId
                newEntClient.Phone = reseller.Phone
                newEntClient.State = reseller.State

                ' A blank technical contact falls back to the reseller's general contact email.
                If Not String.IsNullOrWhiteSpace(reseller.TechnicalContactEmail) Then
                    newEntClient.TechnicalContactEmail = reseller.TechnicalContactEmail
                Else
                    newEntClient.TechnicalContactEmail = reseller.ContactEmailAddress
                End If
                newEntClient.Website = reseller.Website
                newEntClient.Zip = reseller.Zip
                ' The company code is built from the data center code and the reseller's name and
                ' code; with an order code it also becomes the value of the replacement metadata
                ' entry below.
                newEntClient.CompanyCode = Helpers.Client.GetNewCompanyCode(dataCenterCode, reseller.CompanyName, reseller.ResellerCode)

                db.PendingCWAzureEnterpriseClients.Add(newEntClient)
                Await db.SaveChangesAsync()
                ' If an order code is used, promote the client to a full enterprise client. Otherwise, the client will have to be promoted manually

                If useOrderCode Then
                    ' Single() re-reads the order-code row validated earlier; it is tracked, so
                    ' Remove deletes it. Its AttributeValue is copied into MaxUserQuota unless it
                    ' is "-1". Example: "25" sets the quota to 25, while "-1" leaves it unset.
                    Dim perTCnt = db.MetaDataDictionaries.Where(Function(t) t.PartnerId = partnerId And t.Key.Equals(OrderCode, System.StringComparison.InvariantCultureIgnoreCase) And t.AttributeName.Equals("OrderCode", System.StringComparison.InvariantCultureIgnoreCase)).Single()
                    If perTCnt.AttributeValue <> "-1" Then
                        newEntClient.MaxUserQuota = perTCnt.AttributeValue
                    End If
                    ' The used entry is deleted and replaced by a "Partner"-context entry under
                    ' the same key. The new entry holds the company code and the distributor id,
                    ' and its PartnerId is not set.
                    db.MetaDataDictionaries.Remove(perTCnt)
                    Dim entClientFromPendingClient As New Data.MetaDataDictionary
                    entClientFromPendingClient.AttributeName = "OrderCode"
                    entClientFromPendingClient.AttributeValue = newEntClient.CompanyCode
                    entClientFromPendingClient.Context = "Partner"
                    entClientFromPendingClient.DistributorId = distributorId
                    entClientFromPendingClient.Key = OrderCode
                    db.MetaDataDictionaries.Add(entClientFromPendingClient)
                    ' newEntClient is still tracked from the earlier save, so this save writes
                    ' MaxUserQuota along with the metadata changes.
                    Await db.SaveChangesAsync()

                End If

                Return Request.CreateResponse(HttpStatusCode.OK, dataCenterCode)
            End Using
        End Function

        ''' <summary>
        ''' Lists the subscriptions visible to the management token. A WebException with 401 is
        ''' reported as 400 with a no-access message, and any other WebException is logged through
        ''' GlobalExceptionLogger and returned as a generic 400.
        ''' </summary>
        <Route("Subscriptions")>
        Public Async Function GETSubscriptions() As Task(Of List(Of Models.CWAzureRM.TenantSubscription))
            Dim accessToken As String
            Dim azure As Helpers.AzureRM

            If Not Request.Headers.Contains("managementAccessToken") Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Missing managementAccessToken in header."))
            End If
            accessToken = Request.Headers.GetValues("managementAccessToken").Single()
            azure = New Helpers.AzureRM

            Try
                Dim subscriptions As List(Of Models.CWAzureRM.TenantSubscription) = Await azure.GetTenantSubscriptions(accessToken)
                Return subscriptions
            Catch ex As Net.WebException
                Using response As Net.HttpWebResponse = ex.Response
                    ' An Unauthorized reply is mapped to 400 here, unlike GETAccount, which passes
                    ' 401 through.
                    If response?.StatusCode = HttpStatusCode.Unauthorized Then
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The current account does not have access to any subscriptions."))
                    Else
                        GlobalExceptionLogger.LogManual(ex)
                        Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There was an error getting the list of subscriptions."))
                    End If
                End Using
            End Try

        End Function

    End Class

End Namespace
