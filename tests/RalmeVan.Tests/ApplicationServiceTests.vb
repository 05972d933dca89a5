Imports Newtonsoft.Json.Linq

''' <summary>
''' Application services of partner rvm on dc8's shared provisioning collection 800.
''' </summary>
Public Class ApplicationServiceTests

    ''' <summary>
    ''' Creates a Cloud Workspace client whose first user is created, and an application service
    ''' with application 800 and that user; returns the client's and the service's codes.
    ''' </summary>
    Private Shared Function NewApplicationService(token As String) As (Client As String, Service As String)
        ' The client takes a cached company code of collection 800, so its users already exist in
        ' the database when the POST returns.
        Dim client = ClientTests.NewCloudWorkspaceClient(token)
        Dim userName As String
        Using db = Database.Context()
            Dim clientId = db.dradario_ResellerClients.Single(Function(t) t.ClientCode = client).ID
            ' Users are stored as the given name plus "@" and the login identifier, so the first
            ' user is found by its "bo.one@" prefix.
            Dim user = db.dradario_ClientUsers.Single(Function(t) t.ClientID = clientId And t.UserName.StartsWith("bo.one@"))
            ' Marks the user's account as created directly in the database before the user is
            ' named as a member of the new service.
            user.AccountCreated = 1
            userName = user.UserName
            db.SaveChanges()
        End Using
        Dim service = New With {.Name = "Tests Service", .ProvisioningCollectionId = 800, .DataCenter = "dc8", .CreatedBy = "tests",
            .Applications = {New With {.ApplicationId = 800, .Version = "1.0", .AddedBy = "tests"}},
            .ApplicationServiceUsers = {New With {.CompanyCode = client, .UserName = userName}}}
        ' The service is expected to receive exactly this freshly added cached code, so the code
        ' must be in the cache before the POST. The client created above has already taken its own
        ' cached code.
        Dim code = ClientTests.CachedCompany()
        Dim response = ClientTests.Post(token, "ApplicationService", service)
        Assert.Equal(HttpStatusCode.Created, response.StatusCode)
        ' The body is a JSON string. ToString on that string token gives its raw text, which makes
        ' it comparable to the code.
        Assert.Equal(code, JToken.Parse(Api.Text(response)).ToString())
        Return (client, code)
    End Function

    <Fact>
    Public Sub PostCreatesAServiceThatIsListedShownUpdatedAndReportsItsProvisioning()
        Dim token = SignIn.Token()
        ' The body omits Name, so the request is refused with 400 and that message.
        Dim missing = ClientTests.Post(token, "ApplicationService", New With {.ProvisioningCollectionId = 800, .DataCenter = "dc8", .CreatedBy = "tests"})
        Assert.Equal(HttpStatusCode.BadRequest, missing.StatusCode)
        Assert.Contains("Name is required", Api.Text(missing))

        Dim codes = NewApplicationService(token)
        Dim service = ClientTests.GetJson(token, "ApplicationService/" & codes.Service)
        Assert.Equal("Tests Service", service("Name").ToString())
        Assert.Equal(codes.Client, service("ApplicationServiceCompanies").Single()("CompanyCode").ToString())
        Assert.Contains(ClientTests.GetJson(token, "ApplicationService?ShowDeleted=false"), Function(s) s("ApplicationServiceCode").ToString() = codes.Service)
        ' A new service reports seven provisioning-status entries, where a new client in
        ' ClientTests reports eight.
        Assert.Equal(7, ClientTests.GetJson(token, "ApplicationService/ProvisioningStatus/" & codes.Service).Count())
        ' DelayedDelete returns a number, which must be zero or more.
        Assert.True(CInt(ClientTests.GetJson(token, "ApplicationService/DelayedDelete/" & codes.Service)) >= 0)

        ' The company code's State is moved to 200 before the PUT, the same step ClientTests takes
        ' before it updates a client.
        ClientTests.SetState(codes.Service, 200)
        Dim update = New With {.Name = "Renamed Service", .UpdatedBy = "tests", .DisableLocalDriveAccess = True}
        Assert.Equal(HttpStatusCode.OK, ClientTests.Put(token, "ApplicationService/" & codes.Service, update).StatusCode)
        Assert.Equal("Renamed Service", ClientTests.GetJson(token, "ApplicationService/" & codes.Service)("Name").ToString())
    End Sub

    <Fact>
    Public Sub ServiceApplicationsLicencesMonitoringAndDataRequests()
        Dim token = SignIn.Token()
        Dim codes = NewApplicationService(token)
        Dim added = ClientTests.Post(token, "ApplicationService/Application/" & codes.Service, New With {.ApplicationId = 801, .Version = "2.0", .AddedBy = "tests"})
        Assert.Equal(HttpStatusCode.OK, added.StatusCode)
        ' The add returns an object whose ApplicationServiceApplicationId is the id used by the
        ' application, license and monitoring routes below.
        Dim id = CInt(JToken.Parse(Api.Text(added))("ApplicationServiceApplicationId"))
        Assert.Equal("2.0", ClientTests.GetJson(token, "ApplicationService/Application/" & id)("Version").ToString())

        ' Json.NET serialises the byte array as a Base64 string.
        Dim license = ClientTests.Post(token, "ApplicationService/ApplicationLicense/" & id, New With {.File = New Byte() {1, 2, 3}, .FileName = "lic.txt", .MimeType = "text/plain"})
        Assert.Equal(HttpStatusCode.OK, license.StatusCode)
        Assert.Single(ClientTests.GetJson(token, "ApplicationService/Application/" & id)("Licenses"))
        ' The report is for the service's application 801 row, so the name checked below is the
        ' catalogue name of application 801.
        Dim report = ClientTests.GetJson(token, "ApplicationService/ApplicationMonitoring/" & codes.Service & "/" & id & "?StartDateUTC=2026-01-01&EndDateUTC=2026-01-31")
        Assert.Equal("Catalogue Viewer", report("ApplicationName").ToString())

        ' The data request is written straight into the database, with the same client as both
        ' requester and requested company.
        Using db = Database.Context()
            Dim serviceId = db.ApplicationServices.Single(Function(t) t.ApplicationServiceCode = codes.Service).ApplicationServiceId
            db.ApplicationServiceDataRequests.Add(New Data.ApplicationServiceDataRequest With {.ApplicationServiceId = serviceId, .PartnerId = 1,
                .RequestedDateTime = Date.UtcNow, .RequesterCompanyCode = codes.Client, .RequestedCompanyCode = codes.Client, .RequesterUsername = "tests"})
            db.SaveChanges()
        End Using
        ' Single requires exactly one request listed for the service.
        Assert.Equal(codes.Client, ClientTests.GetJson(token, "ApplicationService/DataRequest/" & codes.Service).Single()("RequestedCompanyCode").ToString())
        ' The same request is found by company code, and it reports the "Pending Consent" status.
        Dim pending = ClientTests.GetJson(token, "ApplicationService/DataRequest/Company/" & codes.Client).Single()
        Assert.Equal("Pending Consent", pending("Status").ToString())
    End Sub

End Class
