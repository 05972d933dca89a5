Imports Newtonsoft.Json.Linq

''' <summary>
''' Each call signs in as dcadmin and adds access tokens for one tenant, so the tenant chosen
''' decides how the CWAzureRM routes answer.
''' </summary>
Public Class CWAzureRMTests

    ' Tenants of the Graph and Resource Manager stand-ins (stubs/OutsideServices/settings.json).
    Private Const EnterpriseTenant As String = "5a1b2c3d-4e5f-4a6b-8c7d-9e0f1a2b3c4d"
    ''' <summary>
    ''' Every subscription listed for the enterprise tenant is checked in the order owned first,
    ''' then read only. Only the owned one may be used to create a data centre.
    ''' </summary>
    Private Const CspTenant As String = "8d4e5f6a-7b8c-4d9e-8f0a-2b3c4d5e6f7a"
    Private Const OwnedSubscription As String = "6b2c3d4e-5f6a-4b7c-9d8e-0f1a2b3c4d5e"
    Private Const ReadOnlySubscription As String = "7c3d4e5f-6a7b-4c8d-8e9f-1a2b3c4d5e6f"

    ''' <summary>A JWT-shaped delegated access token of the tenant (Azure AD would sign it).</summary>
    Private Shared Function AccessToken(tenant As String) As String
        ' Converts text to base64url: standard Base64 with the padding removed, "+" turned into
        ' "-" and "/" turned into "_".
        Dim part = Function(text As String) Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(text)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        ' Builds a header with alg "none", a payload carrying tid and upn claims, and a fixed
        ' ".sig" part. Only the tenant changes between tokens.
        Return part("{""typ"":""JWT"",""alg"":""none""}") & "." & part($"{{""tid"":""{tenant}"",""upn"":""admin@{tenant}""}}") & ".sig"
    End Function

    Private Shared Function Call_(method As String, path As String, tenant As String, Optional body As String = Nothing) As HttpResponseMessage
        ' A fresh dcadmin sign-in happens on every call, and the same tenant token is sent as both
        ' the graph and the management token.
        Dim headers = SignIn.WithToken(SignIn.Token("dcadmin", apiKey:="12be6bec853983e6e8b9f9a73cb6e1e8"))
        headers("graphAccessToken") = AccessToken(tenant)
        headers("managementAccessToken") = AccessToken(tenant)
        Return Api.Send(method, "CWAzureRM" & path, body, headers)
    End Function

    <Fact>
    Public Sub AccountInfoTellsEnterpriseFromCspAndRefusesUnknownTokens()
        ' The tenant alone decides the account type: the enterprise tenant yields "Enterprise"
        ' with its domain and display name, and the CSP tenant yields "CSP".
        Dim enterprise = JObject.Parse(Api.Text(Call_("GET", "", EnterpriseTenant)))
        Assert.Equal("Enterprise", CStr(enterprise("userType")))
        Assert.Equal("contosoent.onmicrosoft.com", CStr(enterprise("defaultDomainName")))
        Assert.Equal("Ada Admin", CStr(enterprise("displayName")))
        Assert.Equal("CSP", CStr(JObject.Parse(Api.Text(Call_("GET", "", CspTenant)))("userType")))
        ' A tenant that the outside services do not know is refused with 401.
        Assert.Equal(HttpStatusCode.Unauthorized, Call_("GET", "", "00000000-0000-0000-0000-000000000000").StatusCode)
        ' With no tenant tokens at all the answer is 400, not the 401 given for an unknown tenant.
        Dim noGraph = Api.Send("GET", "CWAzureRM", headers:=SignIn.WithToken(SignIn.Token("dcadmin", apiKey:="12be6bec853983e6e8b9f9a73cb6e1e8")))
        Assert.Equal(HttpStatusCode.BadRequest, noGraph.StatusCode)
    End Sub

    <Fact>
    Public Sub SignUpValidatesTheAccountAndRefusesATenantThatHasOne()
        ' A sign-up carrying only a company name is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Call_("POST", "", EnterpriseTenant, "{""CompanyName"":""Contoso""}").StatusCode)
        ' Linking the CSP tenant to reseller rvs makes the full sign-up below fail with "already
        ' exist". Finally unlinks it so the reseller is unchanged for other tests, whether the
        ' test passes or fails.
        SetResellerTenant(CspTenant)
        Try
            Dim account = "{""CompanyName"":""Fabrikam"",""Address1"":""1 Main St"",""City"":""Seattle"",""State"":""WA"",""Zip"":""98101"",""Country"":""US"",
                ""Phone"":""2065550100"",""ContactFirstName"":""Carl"",""ContactLastName"":""Csp"",""ContactEmailAddress"":""carl@fabrikam.example"",""CWMSUsername"":""carl"",
                ""TechnicalContactFirstName"":""Carl"",""TechnicalContactLastName"":""Csp"",""TechnicalContactPhone"":""2065550100"",""TechnicalContactEmailAddress"":""carl@fabrikam.example"",
                ""BillingContactFirstName"":""Carl"",""BillingContactLastName"":""Csp"",""BillingContactPhone"":""2065550100"",""BillingContactEmailAddress"":""carl@fabrikam.example"",
                ""PaymentInfo"":{""pay_method"":""ACH"",""bank_acct_no"":""123456789"",""bank_routing_no"":""021000021""}}"
            Dim duplicate = Call_("POST", "", CspTenant, account)
            Assert.Equal(HttpStatusCode.BadRequest, duplicate.StatusCode)
            Assert.Contains("already exist", Api.Text(duplicate))
        Finally
            SetResellerTenant(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CspAccountOfAResellerGetsTheApiAppOnceAndItsSecretStoredEncrypted()
        ' The first GET for a reseller's CSP tenant creates the app. The second must return the
        ' same id and secret, and the database holds the same id but a different value for the
        ' secret.
        SetResellerTenant(CspTenant)
        Try
            Dim first = JObject.Parse(Api.Text(Call_("GET", "", CspTenant)))
            Assert.Equal("rvs", CStr(first("partnerCode")))
            Dim again = JObject.Parse(Api.Text(Call_("GET", "", CspTenant)))
            Assert.Equal(CStr(first("CSPAzureAppId")), CStr(again("CSPAzureAppId")))
            Assert.Equal(CStr(first("CSPAzureAppSecret")), CStr(again("CSPAzureAppSecret")))
            Using db = Database.Context()
                Dim stored = db.dradario_Reseller.Single(Function(t) t.ResellerCode = "rvs")
                Assert.Equal(CStr(first("CSPAzureAppId")), stored.CSPAzureAppId)
                Assert.NotEqual(CStr(first("CSPAzureAppSecret")), stored.CSPAzureAppSecret)
            End Using
        Finally
            SetResellerTenant(Nothing)
        End Try
    End Sub

    Private Shared Sub SetResellerTenant(tenant As String)
        Using db = Database.Context()
            Dim reseller = db.dradario_Reseller.Single(Function(t) t.ResellerCode = "rvs")
            reseller.AzureTenantId = tenant
            ' In a single-line If, every statement after Then belongs to the If. So clearing the
            ' tenant also clears the CSP app id and secret, and the next test creates the app
            ' anew.
            If tenant Is Nothing Then reseller.CSPAzureAppId = Nothing : reseller.CSPAzureAppSecret = Nothing
            db.SaveChanges()
        End Using
    End Sub

    <Fact>
    Public Sub CspTenantsAndSubscriptionsAreListed()
        ' The CSP tenant lists its customer tenants, and the first tenantId is checked. The
        ' enterprise tenant is refused this route with 400.
        Assert.Equal("9e5f6a7b-8c9d-4e0f-9a1b-3c4d5e6f7a8b", CStr(JArray.Parse(Api.Text(Call_("GET", "/CSP/Tenant", CspTenant)))(0)("tenantId")))
        Assert.Equal(HttpStatusCode.BadRequest, Call_("GET", "/CSP/Tenant", EnterpriseTenant).StatusCode)
        Dim subscriptions = JArray.Parse(Api.Text(Call_("GET", "/Subscriptions", EnterpriseTenant)))
        Assert.Equal({OwnedSubscription, ReadOnlySubscription}, subscriptions.Select(Function(s) CStr(s("subscriptionid"))).ToArray())
    End Sub

    <Fact>
    Public Sub DataCenterInitializationCreatesTheApiAppAndTheProvisioningRequest()
        Using db = Database.Context()
            ' Removes the enterprise tenant's partner row and relabels any provisioning that uses
            ' the owned subscription with "moved-" plus its data centre code. This lets reruns
            ' create a data centre again, because a second POST for that subscription is refused
            ' at the end.
            db.CWAzureRMPartnerTenants.RemoveRange(db.CWAzureRMPartnerTenants.Where(Function(t) t.TenantId = EnterpriseTenant))
            db.DataCenterProvisionings.Where(Function(t) t.AzureInfrastructureSubscriptionId = OwnedSubscription).ToList().ForEach(Sub(d) d.AzureInfrastructureSubscriptionId = "moved-" & d.DataCenterCode)
            db.SaveChanges()
        End Using
        ' A subscription the tenant cannot own, and an unknown one, are both refused with 400
        ' before any data centre is made.
        Dim notOwner = Call_("POST", $"/DataCenter?subscriptionId={ReadOnlySubscription}&PartnerCode=rvm", EnterpriseTenant)
        Assert.Equal(HttpStatusCode.BadRequest, notOwner.StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Call_("POST", "/DataCenter?subscriptionId=unknown&PartnerCode=rvm", EnterpriseTenant).StatusCode)

        Dim created = Call_("POST", $"/DataCenter?subscriptionId={OwnedSubscription}&PartnerCode=rvm", EnterpriseTenant)
        Assert.Equal(HttpStatusCode.OK, created.StatusCode)
        ' The response is a JSON string holding the new data centre code, used below to find the
        ' provisioning request.
        Dim code = JToken.Parse(Api.Text(created)).ToString()
        Using db = Database.Context()
            Dim request = db.DataCenterProvisionings.Single(Function(t) t.DataCenterCode = code)
            Assert.Equal("contosoent.onmicrosoft.com", request.AzureDomain)
            Assert.Equal("Cloud Workspace API", request.AzureInfrastructureDSApplicationName)
            Assert.Equal(OwnedSubscription, request.AzureInfrastructureSubscriptionId)
            Assert.Equal(code, db.CWAzureRMPartnerTenants.Single(Function(t) t.TenantId = EnterpriseTenant).DataCenterCode)
            ' Takes the newest pending enterprise client for the tenant, since earlier runs can
            ' leave older rows.
            Assert.Equal("Contoso Enterprise", db.PendingCWAzureEnterpriseClients.OrderByDescending(Function(t) t.PendingCWAzureEnterpriseClientId).First(Function(t) t.AzureTenantId = EnterpriseTenant).CompanyName)
        End Using
        ' After initialization, the owned subscription, which is listed first, carries the new
        ' data centre code.
        Assert.Equal(code, CStr(JArray.Parse(Api.Text(Call_("GET", "/Subscriptions", EnterpriseTenant)))(0)("dataCenterCode")))
        Using client As New HttpClient()
            ' Asks the outside Resource Manager service directly, with the enterprise token, for
            ' the partner list, which must be non-empty after initialization.
            client.DefaultRequestHeaders.Add("Authorization", "Bearer " & AccessToken(EnterpriseTenant))
            Assert.NotEmpty(JObject.Parse(client.GetStringAsync("http://127.0.0.1:8888/management.azure.com/providers/Microsoft.ManagementPartner/partners").Result)("value"))
        End Using
        ' A second initialization for the same subscription is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Call_("POST", $"/DataCenter?subscriptionId={OwnedSubscription}&PartnerCode=rvm", EnterpriseTenant).StatusCode)
    End Sub

End Class
