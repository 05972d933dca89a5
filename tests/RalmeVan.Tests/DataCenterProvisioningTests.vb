Imports Newtonsoft.Json.Linq

''' <summary>
''' Each test creates its own Azure request through NewAzureDataCenter, so the tests share no
''' provisioning row.
''' </summary>
Public Class DataCenterProvisioningTests

    ''' <summary>
    ''' Azure request body carrying the required CreatedBy. The line breaks lie inside the JSON text
    ''' and count only as whitespace to the parser.
    ''' </summary>
    Private Const AzureBody As String = "{""CreatedBy"":""tests"",""Name"":""Test DC"",""TimeZone"":""UTC"",""WindowsOS"":""Win2019"",
        ""AzureInfrastructure"":{""SubscriptionId"":""11111111-2222-4333-8444-555555555555"",""Location"":""East US""},
        ""Domain"":{""DomainFQDN"":""test.local"",""ServerConnectionDNSAddress"":""cwmgr.test.example"",""AzureActiveDirectory"":true,
        ""AzureActiveDirectoryServices"":{""DirectoryServiceApplicationClientId"":""app"",""DirectoryServiceApplicationKey"":""secret"",""DirectoryServiceApplicationName"":""ds"",""TenantId"":""t1""}}}"

    ''' <summary>
    ''' If(token, …) uses the default API token unless another token is passed.
    ''' </summary>
    Private Shared Function Dc(path As String, Optional method As String = "GET", Optional body As String = Nothing, Optional token As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, "DataCenterProvisioning/" & path, body, SignIn.WithToken(If(token, SignIn.Token())))
    End Function

    ''' <summary>
    ''' Friend so that other test classes can create a request. The response body is a JSON string,
    ''' and JToken.ToString yields its bare value, the new data centre code.
    ''' </summary>
    Friend Shared Function NewAzureDataCenter() As String
        Dim created = Dc("Azure", "POST", AzureBody)
        Assert.Equal(HttpStatusCode.Created, created.StatusCode)
        Return JToken.Parse(Api.Text(created)).ToString()
    End Function

    <Fact>
    Public Sub AzureAwsAndGcpRequestsAreStoredListedAndRefusedWithoutRequiredFields()
        Dim azure = NewAzureDataCenter()
        ' AWS and GCP requests are created with far fewer fields than Azure.
        Dim aws = JToken.Parse(Api.Text(Dc("AWS", "POST", "{""CreatedBy"":""tests"",""Name"":""AWS DC""}"))).ToString()
        Dim gcp = JToken.Parse(Api.Text(Dc("GCP", "POST", "{""CreatedBy"":""tests"",""Name"":""GCP DC"",""Accounts"":{""LocalVMAdminUsername"":""gcpadmin"",""LocalVMAdminPassword"":""P@ss12345678"",""SQLSAPassword"":""P@ss12345678""}}"))).ToString()
        For Each kind In {"Azure", "AWS", "GCP"}
            ' For each of the three kinds, a body without CreatedBy and a literal null body both
            ' give BadRequest.
            Assert.Equal(HttpStatusCode.BadRequest, Dc(kind, "POST", "{""Name"":""No creator""}").StatusCode)
            Assert.Equal(HttpStatusCode.BadRequest, Dc(kind, "POST", "null").StatusCode)
        Next

        ' A newly created request starts in status Pending.
        Assert.Equal("Pending", CStr(JObject.Parse(Api.Text(Dc("Azure/" & azure)))("Status")))
        Assert.Equal("AWS DC", CStr(JObject.Parse(Api.Text(Dc("AWS/" & aws)))("Name")))
        Using db = Database.Context()
            ' The validation messages are written straight to the row. This checks that GET copies
            ' them into Accounts under names without the Account prefix.
            Dim row = db.DataCenterProvisionings.Single(Function(d) d.DataCenterCode = gcp)
            row.AccountSQLSAPasswordValidationMessage = "sql message"
            row.AccountLocalVMAccountValidationMessage = "vm message"
            db.SaveChanges()
        End Using
        Dim gcpAccounts = JObject.Parse(Api.Text(Dc("GCP/" & gcp)))("Accounts")
        Assert.Equal("gcpadmin", CStr(gcpAccounts("LocalVMAdminUsername")))
        Assert.Equal("sql message", CStr(gcpAccounts("SQLSAPasswordValidationMessage")))
        Assert.Contains(JArray.Parse(Api.Text(Dc("Azure"))), Function(d) CStr(d("DataCenterCode")) = azure)
        Assert.Contains(JArray.Parse(Api.Text(Dc("AWS"))), Function(d) CStr(d("DataCenterCode")) = aws)
        Assert.Contains(JArray.Parse(Api.Text(Dc("GCP"))), Function(d) CStr(d("DataCenterCode")) = gcp)
        ' The unfiltered list covers every kind, each entry tagged with its Hypervisor.
        Dim all = JArray.Parse(Api.Text(Api.Send("GET", "DataCenterProvisioning", headers:=SignIn.WithToken(SignIn.Token()))))
        Assert.Contains(all, Function(d) CStr(d("DataCenterCode")) = gcp AndAlso CStr(d("Hypervisor")) = "GCP")
        ' A bare code returns a summary across kinds. This Azure request reports RDPEnabled false.
        Dim summary = JObject.Parse(Api.Text(Dc(azure)))
        Assert.Equal("Azure", CStr(summary("Hypervisor")))
        Assert.False(CBool(summary("RDPEnabled")))
        ' An unknown code gives BadRequest here, although the location route below answers
        ' NotFound.
        Assert.Equal(HttpStatusCode.BadRequest, Dc("zzzz").StatusCode)
    End Sub

    <Fact>
    Public Sub ChoicesListOperatingSystemsLocationsAndZones()
        Dim code = NewAzureDataCenter()
        Assert.Contains("Win2019", JArray.Parse(Api.Text(Dc("OperatingSystems"))).Values(Of String))
        ' Government=true switches the list to government regions.
        Assert.Contains("USGov Iowa", JArray.Parse(Api.Text(Dc("Azure/Location?Government=true"))).Values(Of String))
        Assert.Contains("us-east1-b", JArray.Parse(Api.Text(Dc("GCP/Zone"))).Values(Of String))
        ' With a code, the list includes the location stored in the request, East US.
        Assert.Contains("East US", JArray.Parse(Api.Text(Dc("Azure/Location/" & code))).Values(Of String))
        Assert.Equal(HttpStatusCode.NotFound, Dc("Azure/Location/zzzz").StatusCode)
    End Sub

    <Fact>
    Public Sub ValidationsAskTheBuildDataCenterService()
        Dim code = NewAzureDataCenter()
        ' The validation routes answer a bare JSON true or false. Missing OAuthEmail and ProjectID
        ' gives false, not BadRequest.
        Assert.Equal("true", Api.Text(Dc("GCP/Subscription", "PUT", "{""P12KeyFile"":""key"",""OAuthEmail"":""a@b.example"",""ProjectID"":""p1""}")))
        Assert.Equal("false", Api.Text(Dc("GCP/Subscription", "PUT", "{""P12KeyFile"":""key""}")))
        Assert.Equal("true", Api.Text(Dc("Certificate", "PUT", "{""Certificate"":""MIIB"",""Password"":""pw"",""ServerConnectionDNSAddress"":""cwmgr.test.example""}")))
        Assert.Equal("false", Api.Text(Dc("Certificate", "PUT", "{""Certificate"":""MIIB""}")))
        Assert.Equal("true", Api.Text(Dc("SMTP/" & code, "PUT", "{""SMTPServer"":""smtp.test.example"",""SMTPPort"":587}")))
        ' The /20 is split into subnets.
        Dim network = JObject.Parse(Api.Text(Dc("Network/" & code, "PUT", "{""IPAddress"":""10.1.0.0/20""}")))
        Assert.True(CBool(network("IsValid")))
        Assert.Equal("10.1.4.0/22", CStr(network("ListDataCenterSubnet")(1)("SubnetRange")))
        ' A /8 range for the same data centre is reported as not valid, not refused.
        Assert.False(CBool(JObject.Parse(Api.Text(Dc("Network/" & code, "PUT", "{""IPAddress"":""10.1.0.0/8""}")))("IsValid")))
        Assert.Equal("true", Api.Text(Dc("DNS/" & code, "PUT", "{}")))
        Using db = Database.Context()
            ' After the checks above, the row is left in status Validation Completed.
            Assert.Equal("Validation Completed", db.DataCenterProvisionings.Single(Function(t) t.DataCenterCode = code).Status)
        End Using
    End Sub

    <Fact>
    Public Sub AzureResourceGroupsAndNetworksComeFromCjDeploy()
        Dim code = NewAzureDataCenter()
        ' The first resource group is named after the data centre code, and the first network
        ' after the code plus "-existing".
        Assert.Equal(code, CStr(JArray.Parse(Api.Text(Dc("Azure/ResourceGroups?DataCenterCode=" & code)))(0)("ResourceGroupName")))
        Assert.Equal(code & "-existing", CStr(JArray.Parse(Api.Text(Dc("Azure/Network?DataCenterCode=" & code)))(0)("Name")))
        ' Passing AddressSpace plans a network that uses exactly that range.
        Dim planned = JArray.Parse(Api.Text(Dc($"Azure/Network?DataCenterCode={code}&AddressSpace=10.5.0.0/16", "PUT")))
        Assert.Equal("10.5.0.0/16", CStr(planned(0)("AddressSpaces")(0)))
        Assert.True(CBool(JObject.Parse(Api.Text(Dc("Azure/ExistingNetwork?DataCenterCode=" & code, "PUT")))("Success")))
        ' An unknown code gives NotFound on this route.
        Assert.Equal(HttpStatusCode.NotFound, Dc("Azure/ResourceGroups?DataCenterCode=zzzz").StatusCode)
    End Sub

    <Fact>
    Public Sub ValidateAndProvisionDeployTheTemplatesAndRecordThem()
        Dim code = NewAzureDataCenter()
        ' Both calls return Accepted. The checks below read the log rows and the partner-1 records
        ' they leave.
        Assert.Equal(HttpStatusCode.Accepted, Dc("Azure/Validate/" & code, "PUT").StatusCode)
        Assert.Equal(HttpStatusCode.Accepted, Dc("Provision/" & code, "PUT").StatusCode)
        Using db = Database.Context()
            Dim operations = db.DataCenterProvisioningsLogs.Where(Function(t) t.DataCenterProvisioning.DataCenterCode = code).Select(Function(t) t.Operation).ToList()
            Assert.Contains("Validation Network", operations)
            Assert.Contains(operations, Function(o) o.StartsWith("Deploy VPNGateway "))
            Assert.Contains(operations, Function(o) o.StartsWith("Deploy Orchestration "))
            ' Environment codes are stored upper-case, so the code is converted before comparing.
            Dim environment = code.ToUpperInvariant()
            Assert.True(db.PAIs.Any(Function(t) t.PartnerId = 1 And t.EnvironmentCode = environment))
            Assert.True(db.Environments.Any(Function(t) t.PartnerId = 1 And t.EnvironmentCode = environment))
            ' Marking the row Validation Completed makes a second validation request fail with
            ' BadRequest.
            db.DataCenterProvisionings.Single(Function(t) t.DataCenterCode = code).Status = "Validation Completed"
            db.SaveChanges()
        End Using
        Assert.Equal(HttpStatusCode.BadRequest, Dc("Azure/Validate/" & code, "PUT").StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Dc("Provision/zzzz", "PUT").StatusCode)
    End Sub

    <Fact>
    Public Sub LogsAndTheDataCentreTokenRoutes()
        Dim code = NewAzureDataCenter()
        ' Log posting needs the dcadmin token: an empty string body is refused, and the default
        ' token is Forbidden.
        Dim admin = SignIn.Token("dcadmin", apiKey:="12be6bec853983e6e8b9f9a73cb6e1e8")
        Assert.Equal(HttpStatusCode.Created, Dc("Log/" & code, "POST", """Started""", admin).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Dc("Log/" & code, "POST", """""", admin).StatusCode)
        Assert.Equal(HttpStatusCode.Forbidden, Dc("Log/" & code, "POST", """Started""").StatusCode)

        ' The cjDeploy routes also refuse the default token.
        Assert.Equal(HttpStatusCode.Forbidden, Dc("cjDeploy/Azure/" & code).StatusCode)
        ' Signs the provisioner in with Basic credentials, an API key, the partner code and this
        ' data centre's code. Single throws if the Token response header is missing.
        Dim provisioner = Api.Send("POST", "Authenticate", "", New Dictionary(Of String, String) From {{"APIKey", "20ee40a2340ff667b805ea582db13701"},
            {"Authorization", "Basic " & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("dcprovisioner:" & SignIn.SeedPassword))}, {"PartnerCode", "rvm"}, {"DataCenterProvisioningCode", code}})
        Dim dcToken = provisioner.Headers.GetValues("Token").Single()
        Assert.Equal(code, CStr(JObject.Parse(Api.Text(Dc("cjDeploy/Azure/" & code, token:=dcToken)))("DataCenterCode")))
        Assert.Equal(HttpStatusCode.Created, Dc("cjDeploy/Log/" & code, "POST", """Deploying""", dcToken).StatusCode)
        ' Even with a valid data centre token, the unknown code zzzz is refused with BadRequest.
        Assert.Equal(HttpStatusCode.BadRequest, Dc("cjDeploy/Log/zzzz", "POST", """Deploying""", dcToken).StatusCode)
        ' Entries posted through the dcadmin route and through the cjDeploy route appear in the
        ' same log.
        Dim logs = JArray.Parse(Api.Text(Dc("Log/" & code)))
        Assert.Contains(logs, Function(l) CStr(l("Operation")) = "Started")
        Assert.Contains(logs, Function(l) CStr(l("Operation")) = "Deploying")

        ' One A record whose host name is built from the data centre code.
        Dim records = "{""TypeADnsEntries"":[{""DnsAddress"":""cwmgr." & code & ".example"",""IpAddress"":""10.0.0.4""}]}"
        Assert.Equal(HttpStatusCode.OK, Dc("cjDeploy/DNS/" & code, "POST", records, dcToken).StatusCode)
        Using client As New HttpClient()
            ' The local service on port 8888 keeps the posted DNS records per code. Reading them
            ' back proves they were forwarded.
            Dim kept = JObject.Parse(client.GetStringAsync("http://127.0.0.1:8888/dnsprovisioning/" & code).Result)
            Assert.Equal("10.0.0.4", CStr(kept("TypeADnsEntries")(0)("IpAddress")))
        End Using
    End Sub

End Class
