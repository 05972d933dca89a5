Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Models.CWAzureRM

Namespace Helpers
Partial Public Class AzureRM

    ''' <summary>Microsoft Graph (beta); calls append the tenant id and the resource path.</summary>
    Public ReadOnly Property graphMicrosoftAPIBeta As String = "https://graph.microsoft.com/beta/"
    ''' <summary>
    ''' Kept without a trailing slash, because the Resource Manager paths built on it begin with
    ''' "/". The client-credentials token request adds the slash itself when it names this as the
    ''' resource.
    ''' </summary>
    Private Const managementAPI As String = "https://management.azure.com"

    ''' <summary>
    ''' Sends a JSON request with the bearer token and reads the JSON reply as T. An error status
    ''' comes back as the WebException of GetResponseAsync, so callers can read its status.
    ''' </summary>
    Private Async Function SendAzureAsync(Of T)(method As String, url As String, accessToken As String, Optional body As Object = Nothing) As Task(Of T)
        Dim request = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = method
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", "Bearer " & accessToken)
        ' The Using closes the writer and the request stream before GetResponseAsync runs.
        ' HttpWebRequest only sends a written body once that stream is closed.
        If body IsNot Nothing Then
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(JsonConvert.SerializeObject(body))
            End Using
        ElseIf method <> "GET" Then
            request.ContentLength = 0
        End If
        ' GetResponseAsync throws a WebException for a non-success status. For an error reply
        ' nothing below runs, and the caller gets that exception.
        Using response = Await request.GetResponseAsync()
            Using reader As New StreamReader(response.GetResponseStream())
                Dim text = reader.ReadToEnd()
                ' An empty or whitespace reply gives Nothing instead of a deserialization error.
                ' Callers in this class read .value from the result without checking it first.
                Return If(String.IsNullOrWhiteSpace(text), Nothing, JsonConvert.DeserializeObject(Of T)(text))
            End Using
        End Using
    End Function

    ''' <summary>The claims of an access token (the JWT payload; the signature is Azure AD's to check).</summary>
    Private Shared Function TokenClaims(accessToken As String) As JObject
        ' A JWT is three base64url segments separated by dots, and index 1 is the payload. The two
        ' Replace calls map the base64url alphabet back to standard base64.
        Dim payload = accessToken.Split("."c)(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
        ' Pads the payload to a multiple of four, as Convert.FromBase64String requires. For
        ' example, a length of 22 gives (4 - 2) Mod 4 = 2, so two "=" are added to reach 24. A
        ' length of 24 gives (4 - 0) Mod 4 = 0, so nothing is added.
        payload = payload.PadRight(payload.Length + (4 - payload.Length Mod 4) Mod 4, "="c)
        ' The claims are parsed and returned without checking the signature. A token with no dot
        ' throws at the index above.
        Return JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(payload)))
    End Function

    ''' <summary>The tenant (tid claim) of an access token.</summary>
    Public Function GetTenantId(accessToken As String) As String
        ' Each Graph URL below that needs a tenant segment gets it from the tid claim, so those
        ' calls address the directory of the token's tenant.
        Return CStr(TokenClaims(accessToken)("tid"))
    End Function

    ''' <summary>The signed-in user's principal name (upn or unique_name claim) of an access token.</summary>
    Public Function GetUserPrincipalName(accessToken As String) As String
        Dim claims = TokenClaims(accessToken)
        ' The two-argument If returns upn when that claim is present, and falls back to
        ' unique_name when it is not.
        Return CStr(If(claims("upn"), claims("unique_name")))
    End Function

    ''' <summary>The signed-in user.</summary>
    Public Function GetUser(graphAccessToken As String) As Task(Of GraphUser)
        ' Graph resolves "me" to the user the token was issued for, so this URL needs no tenant
        ' segment.
        Return SendAzureAsync(Of GraphUser)("GET", graphMicrosoftAPIBeta & "me", graphAccessToken)
    End Function

    Public Async Function GetDefaultDomainInfoAsync(graphAccessToken As String) As Task(Of azureDomain)
        Dim domains = Await SendAzureAsync(Of azureDomains)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/domains", graphAccessToken)
        ' Returns the first domain flagged isDefault, or Nothing when none is flagged.
        Return domains.value.FirstOrDefault(Function(d) d.isDefault)
    End Function

    Public Function GetOrganization(graphAccessToken As String) As Task(Of Organization)
        Return SendAzureAsync(Of Organization)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/organization", graphAccessToken)
    End Function

    ''' <summary>"CSP" for a partner tenant (one that holds customer contracts), else "Enterprise".</summary>
    Public Async Function GetAccountTypeAsync(graphAccessToken As String) As Task(Of String)
        Dim contracts = Await SendAzureAsync(Of Tenants)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/contracts", graphAccessToken)
        ' One contract is enough to make the tenant "CSP". A null or empty contract list gives
        ' "Enterprise".
        Return If(contracts.value IsNot Nothing AndAlso contracts.value.Count > 0, "CSP", "Enterprise")
    End Function

    ''' <summary>The CSP's customer tenants with the data centre, subscription and status the partner has in each.</summary>
    Public Async Function GetValidTenantsAsync(graphAccessToken As String, partnerId As Integer) As Task(Of List(Of CSPTenants))
        Dim contracts = Await SendAzureAsync(Of Tenants)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/contracts", graphAccessToken)
        Dim result As New List(Of CSPTenants)
        Using db As New Data.RalmeVanDbContext
            ' Contracts with a non-empty deletionTimestamp are skipped.
            For Each t In contracts.value.Where(Function(c) String.IsNullOrEmpty(c.deletionTimestamp))
                ' The row must match both the customer tenant and this partner, so a record
                ' another partner holds for the same tenant is not used.
                Dim match = db.CWAzureRMPartnerTenants.AsNoTracking().FirstOrDefault(Function(p) p.TenantId = t.customerId And p.PartnerId = partnerId)
                ' Each remaining contract is listed, whether or not a row matched. An unmatched
                ' tenant keeps its data center, subscription and status fields unset.
                Dim tenant As New CSPTenants With {.displayName = t.displayName, .defaultDomainName = t.defaultDomainName, .tenantId = t.customerId}
                If match IsNot Nothing Then
                    tenant.dataCenterCode = match.DataCenterCode
                    tenant.subscriptionId = match.SubscriptionId
                    ' The status comes from the first provisioning row with the matched
                    ' data-center code.
                    Dim status = DataCenterProvisionings.GetDataCenterStatusDetail(db.DataCenterProvisionings.Where(Function(d) d.DataCenterCode = match.DataCenterCode).Select(Function(d) d.Status).FirstOrDefault())
                    tenant.Status = status.Status
                    tenant.StatusDetail = status.StatusDetail
                End If
                result.Add(tenant)
            Next
        End Using
        Return result
    End Function

    ''' <summary>The subscriptions the management token reaches, with the data centre already started in each.</summary>
    Public Async Function GetTenantSubscriptions(managementAccessToken As String) As Task(Of List(Of TenantSubscription))
        Dim subscriptions = Await SendAzureAsync(Of Subscriptions)("GET", managementAPI & "/subscriptions?api-version=2020-01-01", managementAccessToken)
        Using db As New Data.RalmeVanDbContext
            ' ToList runs the Select, and each database lookup inside it, before the Using
            ' disposes the context. A deferred query would run against a disposed context.
            Return subscriptions.value.Select(Function(s)
                                                  Dim dc = db.DataCenterProvisionings.AsNoTracking().FirstOrDefault(Function(d) d.AzureInfrastructureSubscriptionId = s.subscriptionid)
                                                  ' A subscription with no provisioning row keeps
                                                  ' Nothing for its code, Status and StatusDetail,
                                                  ' through the ?. operators.
                                                  Dim status = If(dc Is Nothing, Nothing, DataCenterProvisionings.GetDataCenterStatusDetail(dc.Status))
                                                  Return New TenantSubscription With {.subscriptionid = s.subscriptionid, .displayName = s.displayName,
                                                      .dataCenterCode = dc?.DataCenterCode, .Status = status?.Status, .StatusDetail = status?.StatusDetail}
                                              End Function).ToList()
        End Using
    End Function

    ''' <summary>Whether the caller holds every action ("*", as Owner does) on the subscription.</summary>
    Public Async Function DoesServicePrincipalHaveReadAccessToSubscription(managementAccessToken As String, subscriptionId As String) As Task(Of Boolean)
        Dim permissions = Await SendAzureAsync(Of PermActions)("GET", $"{managementAPI}/subscriptions/{subscriptionId}/providers/Microsoft.Authorization/permissions?api-version=2015-07-01", managementAccessToken)
        ' Returns True only when some permission entry grants "*" and has no notActions. A "*"
        ' entry that carries any exclusion does not count.
        Return permissions.value.Any(Function(p) p.actions.Contains("*") AndAlso (p.notActions Is Nothing OrElse p.notActions.Count = 0))
    End Function

    ''' <summary>An app-only token for Azure Resource Manager; "" when Azure AD refuses the app.</summary>
    Public Function GetManagementAccessToken(appId As String, appSecret As String, tenantId As String) As String
        Try
            Using client As New WebClient()
                ' This is a client-credentials grant for an app-only token, with the Resource
                ' Manager root as the resource.
                Dim form As New Specialized.NameValueCollection From {{"grant_type", "client_credentials"}, {"client_id", appId}, {"client_secret", appSecret}, {"resource", managementAPI & "/"}}
                Dim reply = Encoding.UTF8.GetString(client.UploadValues($"https://login.microsoftonline.com/{tenantId}/oauth2/token", form))
                Return JsonConvert.DeserializeObject(Of AccessTokenObject)(reply).access_token
            End Using
        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            ' Only a WebException is caught here. It is logged, and "" tells the caller that Azure
            ' AD refused the request.
            Return ""
        End Try
    End Function

    ''' <summary>Links the token's tenant to a partner id (partner admin link); False when refused.</summary>
    Public Function putAzManagementPartner(accessToken As String, partnerId As Integer) As Boolean
        Try
            ' The async call is awaited synchronously, so the method can return a Boolean.
            ' GetResult rethrows the WebException itself rather than an AggregateException, so the
            ' Catch below sees it.
            SendAzureAsync(Of JObject)("PUT", $"{managementAPI}/providers/Microsoft.ManagementPartner/partners/{partnerId}?api-version=2018-02-01", accessToken, New With {.partnerId = partnerId.ToString()}).GetAwaiter().GetResult()
            Return True
        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            Return False
        End Try
    End Function

    Public Function GetApplication(graphAccessToken As String, displayName As String) As Task(Of Models.CWAzureRM.Applications)
        ' The display name is escaped with Uri.EscapeDataString before it goes inside the quoted
        ' OData filter.
        Return SendAzureAsync(Of Models.CWAzureRM.Applications)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/applications?$filter=displayName+eq+'{Uri.EscapeDataString(displayName)}'", graphAccessToken)
    End Function

    Public Async Function GetObjectIdOfServicePrincipalInDirectory(graphAccessToken As String, appId As String) As Task(Of String)
        Dim principals = Await SendAzureAsync(Of ServicePrincipalInDirectory)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/servicePrincipals?$filter=appId+eq+'{appId}'", graphAccessToken)
        ' Returns the object id of the first matching principal, or Nothing when no principal has
        ' this appId.
        Return principals.value.Select(Function(p) p.id).FirstOrDefault()
    End Function

    ''' <summary>Registers an application with a two-year secret; Success "False" when Graph refuses.</summary>
    Public Async Function CreateAzureADApplicationAsync(graphAccessToken As String, CSP As Boolean, displayName As String) As Task(Of AzureADApplicationResult)
        ' Success is the string "False" or "True", not a Boolean. It starts as "False" and changes
        ' only when both Graph calls succeed.
        Dim result As New AzureADApplicationResult With {.Success = "False"}
        Dim appsUrl = $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/applications"
        Try
            ' CSP applications get a multi-organization sign-in audience, and the others are
            ' limited to their own organization. The permission and redirect lists are sent empty.
            Dim app = Await SendAzureAsync(Of AADApplication)("POST", appsUrl, graphAccessToken,
                New NewAADApplication With {.displayName = displayName, .signInAudience = If(CSP, "AzureADMultipleOrgs", "AzureADMyOrg"),
                                            .requiredResourceAccess = New List(Of requiredResourceAccess), .web = New AADAppWeb With {.redirectUris = New List(Of String)}})
            ' The secret is added through the new application's object id (app.id), not its appId.
            ' It expires two years from now, written in round-trip ISO 8601 form.
            Dim secret = Await SendAzureAsync(Of passwordCredentials)("POST", $"{appsUrl}/{app.id}/addPassword", graphAccessToken,
                New passwordCredential With {.ntu = New newPasswordCredential With {.displayName = displayName, .endDateTime = Date.UtcNow.AddYears(2).ToString("o")}})
            ' This runs only after both calls succeed. If addPassword fails, the application
            ' already exists, but the result still reports Success "False".
            result.appId = app.appId
            result.objectId = app.id
            result.secretText = secret.secretText
            result.Success = "True"
        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            ' Only the exception message goes back to the caller. The full exception is logged.
            result.ErrorMessage = ex.Message
        End Try
        Return result
    End Function

    ''' <summary>The object id of a new service principal of the application; "" when Graph refuses.</summary>
    Public Async Function createServicePrincipalAsync(graphAccessToken As String, appId As String, displayName As String) As Task(Of String)
        Try
            ' Both accountEnabled and the integrated-app tag are set on the new principal.
            Dim principal = Await SendAzureAsync(Of servicePrincipal)("POST", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/servicePrincipals", graphAccessToken,
                New NewServicePrincipal With {.accountEnabled = True, .appId = appId, .displayName = displayName, .tags = New List(Of String) From {"WindowsAzureActiveDirectoryIntegratedApp"}})
            ' Returns the object id of the new service principal, not the appId.
            Return principal.id
        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            Return ""
        End Try
    End Function

    ''' <summary>The id of the activated Company Administrator (Global Administrator) directory role.</summary>
    Public Async Function GetCompanyAdministratorDirectoryRoleId(graphAccessToken As String) As Task(Of String)
        Dim roles = Await SendAzureAsync(Of DirectoryRoles)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/directoryRoles", graphAccessToken)
        ' Either role name is accepted. Nothing is returned when neither role is among the
        ' directory roles.
        Return roles.value.Where(Function(r) r.displayName = "Company Administrator" OrElse r.displayName = "Global Administrator").Select(Function(r) r.id).FirstOrDefault()
    End Function

    Public Async Function AddObjectToDirectoryRole(graphAccessToken As String, roleId As String, objectId As String) As Task
        ' Graph adds the member by reference, given as the directory object's URL in "@odata.id".
        Await SendAzureAsync(Of JObject)("POST", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/directoryRoles/{roleId}/members/$ref", graphAccessToken,
            New JObject From {{"@odata.id", $"{graphMicrosoftAPIBeta}directoryObjects/{objectId}"}})
    End Function

    ''' <summary>Makes the service principal Owner of the subscription.</summary>
    Public Async Function GrantRoleToServicePrincipalOnSubscription(managementAccessToken As String, servicePrincipalId As String, subscriptionId As String) As Task
        Dim scope = $"{managementAPI}/subscriptions/{subscriptionId}/providers/Microsoft.Authorization"
        ' The Owner role definition is looked up at subscription scope. First below throws when no
        ' definition is returned.
        Dim roles = Await SendAzureAsync(Of roleDefinitions)("GET", $"{scope}/roleDefinitions?$filter=roleName+eq+'Owner'&api-version=2015-07-01", managementAccessToken)
        ' Each call names the role assignment with a fresh GUID, so the name never repeats from
        ' one call to the next.
        Await SendAzureAsync(Of JObject)("PUT", $"{scope}/roleAssignments/{Guid.NewGuid()}?api-version=2015-07-01", managementAccessToken,
            New newRoleDefinition With {.properties = New newRoleDefinitionProperty With {.roleDefinitionId = roles.value.First().id, .principalId = servicePrincipalId}})
    End Function

End Class
End Namespace
