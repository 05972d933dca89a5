Imports Newtonsoft.Json.Linq

''' <summary>
''' The Report routes over the rows that seed.sql puts on 1-3 March 2024.
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Uses the given token, or a fresh default one when the token is Nothing. It asserts 200
    ''' before parsing, so a failed call stops the test here instead of at a JSON parse error.
    ''' </summary>
    Private Shared Function GetJson(path As String, Optional token As String = Nothing) As JToken
        Dim response = Api.Send("GET", path, headers:=SignIn.WithToken(If(token, SignIn.Token())))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return JToken.Parse(Api.Text(response))
    End Function

    <Fact>
    Public Sub EntityCountsGiveOneTotalADayThroughTheSqlServerStandIn()
        ' The range is inclusive at both ends, because 1 to 3 March gives three daily entries in
        ' date order.
        Dim days = GetJson("Report/EntityCounts/Partner/rvm?StartDate=2024-03-01&EndDate=2024-03-03")
        Assert.Equal(3, days.Count())
        ' rvcl (rvm) and rvsc (rvs) users; servers and RAM also from the application service rvas.
        Assert.Equal(8, CInt(days(0)("ActiveUsers")))
        Assert.Equal(4, CInt(days(0)("TSDServers")))
        ' TotalRam is compared as a Decimal, so the summed RAM must come back as exactly 28.75.
        Assert.Equal(28.75D, CDec(days(0)("TotalRam")))
        ' 2 March has no activity of its own, yet it still gets an entry with zero counts instead
        ' of being left out.
        Assert.Equal(0, CInt(days(1)("ActiveUsers")))
        Assert.Equal(0, CInt(days(1)("TotalServers")))
        Assert.Equal(9, CInt(days(2)("ActiveUsers")))
        ' An unknown partner code gives 404 rather than an empty list.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "Report/EntityCounts/Partner/nosuch?StartDate=2024-03-01&EndDate=2024-03-03", headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
    End Sub

    <Fact>
    Public Sub LicensedUserCountsCoverSubPartnersOrOnePartner()
        ' Without a partner code in the path, the counts cover companies of rvm and of its
        ' sub-partner, which is why rvsc appears.
        Dim all = GetJson("Report/LicensedUserCounts?StartDate=2024-03-01&EndDate=2024-03-03")
        Dim rvcl = all.Single(Function(c) CStr(c("CompanyCode")) = "rvcl")
        ' The three values are the minimum, the maximum and the end-of-range user count. For rvcl
        ' they are 5, 9 and 9. The end count is taken on its own: rvsc has a minimum and maximum
        ' of 3 yet ends at 0.
        Assert.Equal({5, 9, 9}, {CInt(rvcl("MinimumUserCount")), CInt(rvcl("MaximumUserCount")), CInt(rvcl("EndUserCount"))})
        Dim rvsc = all.Single(Function(c) CStr(c("CompanyCode")) = "rvsc")
        Assert.Equal({3, 3, 0}, {CInt(rvsc("MinimumUserCount")), CInt(rvsc("MaximumUserCount")), CInt(rvsc("EndUserCount"))})
        ' With rvm in the path, only rvm's own companies are listed, so rvsc drops out.
        Dim own = GetJson("Report/LicensedUserCounts/rvm?StartDate=2024-03-01&EndDate=2024-03-03")
        Assert.Contains(own, Function(c) CStr(c("CompanyCode")) = "rvcl")
        Assert.DoesNotContain(own, Function(c) CStr(c("CompanyCode")) = "rvsc")
    End Sub

    <Fact>
    Public Sub AdminAccessLogListsSignInsOfThePartnerAndItsSubPartners()
        Dim log = GetJson("Report/AdminAccessLog?StartDate=2024-03-01&EndDate=2024-03-03")
        ' Single requires exactly one sign-in of admin.rvs in the range. Its row carries the
        ' action and the name of the sub-partner it belongs to.
        Dim sub1 = log.Single(Function(l) CStr(l("Username")) = "admin.rvs")
        Assert.Equal("Authenticated", CStr(sub1("Action")))
        Assert.Equal("RalmeVan Sub Partner", CStr(sub1("PartnerName")))
        Assert.Contains(log, Function(l) CStr(l("Username")) = "admin.rvm")
    End Sub

    <Fact>
    Public Sub AdminAccessRolesGiveDirectoryAdminsTheirRoles()
        ' A directory admin of rvm: a client user of rvsc with the seeded role Reports and its child role.
        Dim name = "ra" & Guid.NewGuid().ToString("N").Substring(0, 10)
        ' The random user name keeps each run's rows apart, and the rows added here stay in the
        ' database after the test.
        Using db = Database.Context()
            ' The client user is saved first so that its generated ID exists. That ID, as text,
            ' then links the authentication user, its role and its child role.
            Dim user = db.dradario_ClientUsers.Add(New Data.dradario_ClientUsers With {.ClientID = 1100, .UserName = name, .FirstName = "Report", .LastName = "Admin", .Deleted = 0, .CreatedBy = "tests", .CreatedDateTime = Date.UtcNow})
            db.SaveChanges()
            ' The first name is stored with surrounding spaces. The assertion below expects the
            ' route to return it trimmed as "Report".
            db.CustomAuthenticationUsers.Add(New Data.CustomAuthenticationUser With {.UserId = user.ID.ToString(), .PartnerId = 1, .Firstname = " Report ", .Lastname = "Admin", .ActiveDirectoryUser = True})
            db.CustomAuthenticationUserRoles.Add(New Data.CustomAuthenticationUserRole With {.UserId = user.ID.ToString(), .CustomAuthenticationRoleId = 1100})
            db.CustomAuthenticationUserChildRoles.Add(New Data.CustomAuthenticationUserChildRole With {.UserId = user.ID.ToString(), .CustomAuthenticationChildRoleId = 1100})
            db.SaveChanges()
        End Using
        ' Roles come back grouped by role name under "roles", each holding its child role names.
        ' Here Reports holds only "View Reports".
        Dim admin = GetJson("Report/AdminAccessRoles/rvm").Single(Function(u) CStr(u("Username")) = name)
        Assert.True(CBool(admin("ActiveDirectoryUser")))
        Assert.Equal("Report", CStr(admin("Firstname")))
        Assert.Equal({"View Reports"}, admin("roles")("Reports").Select(Function(r) CStr(r)).ToArray())
        ' The same user must not be listed when asking for the sub-partner rvs.
        Assert.DoesNotContain(GetJson("Report/AdminAccessRoles/rvs"), Function(u) CStr(u("Username")) = name)
    End Sub

    <Fact>
    Public Sub MasterClientListsSubPartnerClientsThroughTheSqlServerStandIn()
        ' An older count than the seeded one of 1 March: the latest count is reported.
        Using db = Database.Context()
            ' The Any check stops reruns from adding the older row twice. The report must give the
            ' 1 March count of 3, not this 1 February count of 7.
            If Not db.EntityCounts.Any(Function(t) t.ClientId = 1100 AndAlso t.ActiveUsers = 7) Then
                db.EntityCounts.Add(New Data.EntityCount With {.ClientId = 1100, .ActiveUsers = 7, .ReportDate = New Date(2024, 2, 1)})
                db.SaveChanges()
            End If
        End Using
        ' The company code is sent in lower case, and the reply gives it in upper case as "RVSC".
        Dim clients = GetJson("Report/MasterClient?CompanyCode=rvsc")
        Dim rvsc = clients.Single()
        Assert.Equal("RVSC", CStr(rvsc("CompanyCode")))
        Assert.Equal("RalmeVan Sub Client", CStr(rvsc("CompanyName")))
        Assert.Equal(3, CInt(rvsc("EndUserCount")))
        ' The owning partner's code sits in a nested PartnerCharacters object.
        Assert.Equal("rvs", CStr(rvsc("PartnerCharacters")("PartnerCode")))
    End Sub

    <Fact>
    Public Sub FileAuditAndUserActivityComeFromQuadaRix()
        ' These QuadaRix-backed routes take StartDateUTC and EndDateUTC, unlike the StartDate and
        ' EndDate of the other report routes.
        Dim audit = GetJson("Report/FileAudit/rvcl?StartDateUTC=2024-03-01&EndDateUTC=2024-03-03")
        Assert.NotEmpty(audit)
        Dim activity = GetJson("Report/UserActivity/rvcl?StartDateUTC=2024-03-01&EndDateUTC=2024-03-03&ServerAccessUsersOnly=false")
        ' Every activity row must belong to rvcl. Assert.All passes on an empty array, so this
        ' line alone does not prove any activity exists.
        Assert.All(activity, Sub(a) Assert.Equal("rvcl", CStr(a("CompanyCode"))))
        ' An unknown company code gives 404.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "Report/FileAudit/nosuch?StartDateUTC=2024-03-01&EndDateUTC=2024-03-03", headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
    End Sub

    <Fact>
    Public Sub InvoiceDetailComesFromTheBillingApiUnpaid()
        ' The range spans all of March, and exactly one invoice line is expected for rvm.
        Dim lines = GetJson("Report/InvoiceDetail/Partner/rvm?StartDate=2024-03-01&EndDate=2024-03-31")
        Dim line = lines.Single()
        Assert.Equal("INV-RVM-20240301", CStr(line("InvoiceNo")))
        ' PaymentTerms carries the payment state, and this seeded invoice must read Unpaid.
        Assert.Equal("Unpaid", CStr(line("PaymentTerms")))
    End Sub

End Class
