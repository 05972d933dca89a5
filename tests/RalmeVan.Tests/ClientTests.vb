Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Clients of the seeded partners on the seeded data centre dc8 (its provisioning collection 800 and
''' catalogue applications 800 and 801). The List/CloudWorkspace route runs its T-SQL through the SQL
''' Server stand-in, so it is tested once that exists.
''' </summary>
Public Class ClientTests

    Friend Shared Function Unique(prefix As String) As String
        ' Appends the first 8 hex digits of a new GUID; format "N" has no hyphens. For example,
        ' Unique("k") gives "k" plus 8 hex characters, 9 in all.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' A cached company (State 1) of dc8's collection 800, as the cache holds for new clients and
    ''' application services.
    ''' </summary>
    Friend Shared Function CachedCompany() As String
        ' Adds an inactive code with State 1 for dc8's collection 800, the kind of cache entry
        ' that the POSTs in these tests are expected to take as their company code.
        Dim code = Unique("k")
        Using db = Database.Context()
            db.CompanyCodes.Add(New Data.CompanyCode With {.CompanyCode1 = code, .DataCenter = "dc8", .ProvisioningCollectionId = 800, .State = 1, .Active = False})
            db.SaveChanges()
        End Using
        Return code
    End Function

    ''' <summary>
    ''' Writes State straight to the database. Single throws if the code does not exist.
    ''' </summary>
    Friend Shared Sub SetState(code As String, state As Integer)
        Using db = Database.Context()
            db.CompanyCodes.Single(Function(t) t.CompanyCode1 = code).State = state
            db.SaveChanges()
        End Using
    End Sub

    ''' <summary>
    ''' Json.NET serialises anonymous objects and dictionaries with their property or key names as
    ''' given, and the token is sent in the Token header.
    ''' </summary>
    Friend Shared Function Post(token As String, path As String, body As Object) As HttpResponseMessage
        Return Api.Send("POST", path, JsonConvert.SerializeObject(body), SignIn.WithToken(token))
    End Function

    Friend Shared Function Put(token As String, path As String, body As Object) As HttpResponseMessage
        Return Api.Send("PUT", path, JsonConvert.SerializeObject(body), SignIn.WithToken(token))
    End Function

    ''' <summary>
    ''' Asserts 200 before parsing, so a refused request fails on its status rather than on
    ''' unreadable JSON.
    ''' </summary>
    Friend Shared Function GetJson(token As String, path As String) As JToken
        Dim response = Api.Send("GET", path, headers:=SignIn.WithToken(token))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return JToken.Parse(Api.Text(response))
    End Function

    ''' <summary>
    ''' Returns a dictionary so callers can add, replace or remove keys. Each call has its own
    ''' LoginIdentifier, so no two clients share one.
    ''' </summary>
    Friend Shared Function NewClient(name As String) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"CompanyName", name}, {"Address1", "1 Road"}, {"City", "Town"}, {"State", "ST"},
            {"Zip", "12345"}, {"Country", "US"}, {"LoginIdentifier", Unique("li")}, {"Phone", "555"}, {"CreatedBy", "tests"},
            {"PrimaryAccountManager", "pm"}, {"DataCenter", "dc8"}, {"UserDataStorage", False}, {"forcePasswordComplexity", False}, {"MFAEnabled", False}}
    End Function

    ''' <summary>
    ''' POST /Client/CloudWorkspace with two users, a group holding the first and application 800
    ''' for the second user and the group; returns the company code (a cached one, or else one that
    ''' the management service hands out).
    ''' </summary>
    Friend Shared Function NewCloudWorkspaceClient(token As String, Optional cached As Boolean = True) As String
        Dim body = NewClient("CW Tests")
        body("ProvisioningCollectionId") = 800
        ' Sets every listed feature flag explicitly to False.
        For Each flag In {"DisablePrintingAccess", "EnableTaskManager", "RemoteAppAccessEnabled", "AppLockerEnabled", "FileAuditLogging", "MigrationMode", "AzureFileServices", "NetAppFiles"}
            body(flag) = False
        Next
        body("Users") = {New With {.FirstName = "Bo", .LastName = "One", .UserName = "bo.one", .CreatedBy = "tests"},
                         New With {.FirstName = "Cy", .LastName = "Two", .UserName = "cy.two", .CreatedBy = "tests"}}
        ' Both groups hold only bo.one, and application 800 is given to cy.two directly and to
        ' both groups. The application's users therefore come out as bo.one and cy.two.
        body("Groups") = {New With {.Name = "Editors", .Members = {New With {.Name = "bo.one"}}}, New With {.Name = "Viewers", .Members = {New With {.Name = "bo.one"}}}}
        body("Applications") = {New With {.ApplicationID = 800, .Version = "1.0", .AddedBy = "tests", .Users = {"cy.two"}, .Groups = {"Editors", "Viewers"}}}
        ' With cached set, a cache entry is added before the POST and that code must come back.
        Dim code = If(cached, CachedCompany(), Nothing)
        If Not cached Then
            Using db = Database.Context()
                ' Without the cache, every State 1 code of dc8's collection 800 is set to 0, so
                ' none is left and the code must come from the management service.
                db.CompanyCodes.Where(Function(t) t.DataCenter = "dc8" AndAlso t.ProvisioningCollectionId = 800 AndAlso t.State = 1).ToList().ForEach(Sub(c) c.State = 0)
                db.SaveChanges()
            End Using
        End If
        Dim response = Post(token, "Client/CloudWorkspace", body)
        Assert.Equal(HttpStatusCode.Created, response.StatusCode)
        If cached Then Assert.Equal(code, JToken.Parse(Api.Text(response)).ToString())
        ' The response body is buffered by default, so it can be read a second time here.
        Return JToken.Parse(Api.Text(response)).ToString()
    End Function

    <Fact>
    Public Sub PostClientCreatesAClientWithItsUsersAndRefusesABadName()
        Dim token = SignIn.Token()
        ' A company name containing "<" and ">" is refused with 400 as an invalid character.
        Dim body = NewClient("Bad <Name>")
        Dim refused = Post(token, "Client", body)
        Assert.Equal(HttpStatusCode.BadRequest, refused.StatusCode)
        Assert.Contains("invalid character", Api.Text(refused))

        body("CompanyName") = "Plain Client"
        body("Users") = {New With {.FirstName = "Ann", .LastName = "Lee", .UserName = "ann.lee", .CreatedBy = "tests"}}
        Dim created = Post(token, "Client", body)
        Assert.Equal(HttpStatusCode.Created, created.StatusCode)
        Dim code = JToken.Parse(Api.Text(created)).ToString()
        Using db = Database.Context()
            Dim client = db.dradario_ResellerClients.Single(Function(t) t.ClientCode = code)
            Assert.Equal(1, client.ResellerID)
            ' The identifier is stored with a leading "@" and appended to each user name. For
            ' example, "ann.lee" with identifier "li0123abcd" becomes "ann.lee@li0123abcd".
            Assert.Equal("@" & body("LoginIdentifier"), client.ClientLoginIdentifier)
            ' A client posted to the plain Client route gets ClientType 4 on its company code.
            Assert.Equal(4, db.CompanyCodes.Single(Function(t) t.CompanyCode1 = code).ClientType)
            Assert.Equal("ann.lee@" & body("LoginIdentifier"), db.dradario_ClientUsers.Single(Function(t) t.ClientID = client.ID).UserName)
        End Using
    End Sub

    <Fact>
    Public Sub PostCloudWorkspaceWithANewCompanyCodeCreatesTheClientWithUsersApplicationsAndGroupsAndTheRoutesShowIt()
        Dim token = SignIn.Token()
        ' Uses the path without a cached code, so the client's code comes from the management
        ' service.
        Dim code = NewCloudWorkspaceClient(token, cached:=False)

        Dim client = GetJson(token, "Client/CloudWorkspace/" & code)
        Assert.Equal("CW Tests", client("CompanyName").ToString())
        Assert.Equal("Cloud Workspace", client("ClientType").ToString())
        Assert.Equal(2, CInt(client("TotalUsers")))
        Assert.Equal("Pending Creation", client("StatusDetail").ToString())

        Dim detail = GetJson(token, "Client/CloudWorkspace/Detail/" & code)
        Assert.Equal("rvm", detail("PartnerCode").ToString())
        Assert.Equal("1 Road", detail("Address")(0)("Address").ToString())
        Assert.Contains(GetJson(token, "Client/CloudWorkspace/Detail?ShowDeleted=false"), Function(c) c("CompanyCode").ToString() = code)

        Dim apps = GetJson(token, "Client/CloudWorkspace/Application/" & code)
        Assert.Equal(800, CInt(apps.Single()("ApplicationID")))
        ' The login identifier comes back with a leading "@", which is trimmed before the expected
        ' user names are built. The listed users are sorted, since their order is not fixed.
        Assert.Equal({"bo.one", "cy.two"}.Select(Function(u) u & "@" & client("LoginIdentifier").ToString().TrimStart("@"c)),
                     apps.Single()("Users").Select(Function(u) u.ToString()).OrderBy(Function(u) u))
        Assert.Equal({"Editors", "Viewers"}, apps.Single()("Groups").Select(Function(g) g.ToString()).OrderBy(Function(g) g))
        ' A new Cloud Workspace client reports eight provisioning-status entries.
        Assert.Equal(8, GetJson(token, "Client/ProvisioningStatus/" & code).Count())

        Using db = Database.Context()
            ' Deleted = 1 hides the client from the ShowDeleted=false list but not from
            ' ShowDeleted=true.
            db.dradario_ResellerClients.Single(Function(t) t.ClientCode = code).Deleted = 1
            db.SaveChanges()
        End Using
        Assert.DoesNotContain(GetJson(token, "Client/CloudWorkspace/Detail?ShowDeleted=false"), Function(c) c("CompanyCode").ToString() = code)
        Assert.Contains(GetJson(token, "Client/CloudWorkspace/Detail?ShowDeleted=true"), Function(c) c("CompanyCode").ToString() = code)
    End Sub

    <Fact>
    Public Sub PutClientUpdatesAClientOnlyOnceItIsCreated()
        Dim token = SignIn.Token()
        Dim body = NewClient("Put Client")
        body("Address2") = "Suite 1"
        body("Groups") = {New With {.Name = "Staff"}}
        Dim code = JToken.Parse(Api.Text(Post(token, "Client", body))).ToString()
        ' The same body is reused for the PUT with CreatedBy and DataCenter removed and UpdatedBy
        ' added. Address and password complexity are changed so the update can be checked.
        body.Remove("CreatedBy") : body.Remove("DataCenter")
        body("UpdatedBy") = "tests"
        body("Address1") = "2 Road"
        body("Address2") = "Suite 2"
        body("forcePasswordComplexity") = True
        ' A client that was just created is still pending creation, and the PUT is refused with
        ' that message.
        Dim pending = Put(token, "Client/" & code, body)
        Assert.Equal(HttpStatusCode.BadRequest, pending.StatusCode)
        Assert.Contains("pending creation", Api.Text(pending))

        ' Once State is 200 the PUT succeeds. State then becomes 103, the group is pending under
        ' the code plus " Staff", and the activity history keeps the old address lines.
        SetState(code, 200)
        Assert.Equal(HttpStatusCode.OK, Put(token, "Client/" & code, body).StatusCode)
        Using db = Database.Context()
            Dim client = db.dradario_ResellerClients.Single(Function(t) t.ClientCode = code)
            Assert.Equal("2 Road", client.Address1)
            Assert.Equal(1, client.ForcePasswordComplexity)
            Assert.Equal(103, db.CompanyCodes.Single(Function(t) t.CompanyCode1 = code).State)
            Assert.True(db.PendingClientGroups.Any(Function(g) g.Name = code & " Staff"))
            Dim history = db.ActivityHistories.Single(Function(h) h.ClientID = client.ID AndAlso h.PreviousAddress2 IsNot Nothing)
            Assert.Equal({"1 Road", "Suite 1"}, {history.PreviousAddress1, history.PreviousAddress2})
        End Using
    End Sub

    <Fact>
    Public Sub AccountLockoutNotificationsAreReadAndSet()
        Dim token = SignIn.Token()
        Dim settings = New With {.Enabled = True, .Recipients = {"a@example.com", "b@example.com"}}
        ' An empty RequestedBy is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Put(token, "Client/AccountLockoutNotifications/rvcl?RequestedBy=", settings).StatusCode)
        Dim response = Put(token, "Client/AccountLockoutNotifications/rvcl?RequestedBy=tests", settings)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        ' The response echoes the settings, including both recipients.
        Assert.Equal(2, JToken.Parse(Api.Text(response))("Recipients").Count())
        Assert.NotNull(GetJson(token, "Client/AccountLockoutNotifications/rvcl")("Enabled"))
    End Sub

    <Fact>
    Public Sub ClientApplicationsAreAddedUpdatedAndInspected()
        Dim token = SignIn.Token()
        Dim code = NewCloudWorkspaceClient(token)
        ' The route takes an array of applications. Adding application 801 again at another
        ' version is refused with 400.
        Dim added = Post(token, "Client/CloudWorkspace/Application/" & code, {New With {.ApplicationID = 801, .Version = "2.0", .AddedBy = "tests"}})
        Assert.Equal(HttpStatusCode.Created, added.StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Post(token, "Client/CloudWorkspace/Application/" & code, {New With {.ApplicationID = 801, .Version = "3.0", .AddedBy = "tests"}}).StatusCode)

        ' The client application's own id is found by its ApplicationID in the client's list, and
        ' it is used by every route below.
        Dim id = CInt(GetJson(token, "Client/CloudWorkspace/Application/" & code).Single(Function(a) CInt(a("ApplicationID")) = 801)("ClientApplicationID"))
        Assert.Equal("2.0", GetJson(token, "Client/CloudWorkspace/Application/" & code & "/" & id)("Version").ToString())
        Dim update = New With {.UpdatedBy = "tests", .Version = "2.1", .Subscribed = True, .MonitoringEnabled = True, .Path = "C:\Apps\viewer.exe"}
        ' The PUT names the row with the ClientApplicationId query value, and the version and
        ' monitoring flag are checked in the database afterwards.
        Assert.Equal(HttpStatusCode.OK, Put(token, "Client/CloudWorkspace/Application/" & code & "?ClientApplicationId=" & id, update).StatusCode)
        Using db = Database.Context()
            Dim app = db.dradario_ClientApplicationVersions.Single(Function(t) t.id = id)
            Assert.Equal("2.1", app.ApplicationVersion)
            Assert.True(app.EnableMonitoring)
        End Using

        Dim report = GetJson(token, "Client/CloudWorkspace/Application/Monitoring/" & code & "/" & id & "?StartDateUTC=2026-01-01&EndDateUTC=2026-01-31")
        Assert.Equal("Catalogue Viewer", report("ApplicationName").ToString())
        Assert.Equal(JTokenType.Array, GetJson(token, "Client/CloudWorkspace/Application/AppLocker/" & code & "/" & id).Type)
        ' The imported check returns a boolean, and DelayedDelete returns a number of zero or
        ' more.
        Assert.Equal(JTokenType.Boolean, GetJson(token, "Client/Imported/" & code).Type)
        Assert.True(CInt(GetJson(token, "Client/DelayedDelete/" & code)) >= 0)
    End Sub

    <Fact>
    Public Sub LoginIdentifiersInUseAreRefusedAndDemoNeedsAnAdmin()
        Dim token = SignIn.Token()
        Dim body = NewClient("Ident Client")
        Dim code = JToken.Parse(Api.Text(Post(token, "Client", body))).ToString()
        ' An identifier already in use returns false, and a fresh one returns true.
        Assert.False(CBool(GetJson(token, "Client/LoginIdentifier/" & body("LoginIdentifier"))))
        Assert.True(CBool(GetJson(token, "Client/LoginIdentifier/" & Unique("free"))))
        ' The demo route is refused with 403 to the non-admin user.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "Client/Demo/" & code, headers:=SignIn.WithToken(token)).StatusCode)

        Dim admin = SignIn.Token(ApplicationTests.AdminUser, apiKey:=ApplicationTests.AdminKey)
        Dim own = JToken.Parse(Api.Text(Post(admin, "Client", NewClient("Demo Client")))).ToString()
        ' The admin gets false for its own new client, and 404 for a client that belongs to
        ' another partner.
        Assert.False(CBool(GetJson(admin, "Client/Demo/" & own)))
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "Client/Demo/" & code, headers:=SignIn.WithToken(admin)).StatusCode)
    End Sub

End Class
