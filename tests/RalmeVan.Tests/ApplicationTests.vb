Imports Newtonsoft.Json.Linq

''' <summary>
''' The application catalogue, and the custom catalogue of master partner rv8 (seeded API user
''' apiadmin8, an Admin) with sub-partner rv8s.
''' </summary>
Public Class ApplicationTests

    ''' <summary>
    ''' Only the user and API key differ from the seeded defaults, so the admin signs in with
    ''' SeedPassword.
    ''' </summary>
    Friend Const AdminUser As String = "apiadmin8"
    Friend Const AdminKey As String = "8a8d7b2c0e1f4a5b9c3d6e7f8a9b0c18"

    <Fact>
    Public Sub CatalogueDefaultListAndPathsAreListed()
        Dim token = SignIn.Token()
        ' The default seeded user sees application 800 in the catalogue, but is refused the
        ' default list with 403, which only the admin below can read.
        Assert.Contains(ClientTests.GetJson(token, "Application"), Function(a) CInt(a("ApplicationID")) = 800)
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "Application/DefaultList", headers:=SignIn.WithToken(token)).StatusCode)
        Dim admin = SignIn.Token(AdminUser, apiKey:=AdminKey)
        Assert.Contains(ClientTests.GetJson(admin, "Application/DefaultList"), Function(a) a("ApplicationName").ToString() = "Catalogue Editor")
        Dim code = ClientTests.NewCloudWorkspaceClient(token)
        ' Paths by company code need only return an array, possibly empty; paths for collection
        ' 800 must list at least one entry.
        Assert.Equal(JTokenType.Array, ClientTests.GetJson(token, "Application/Paths?CompanyCodeOrApplicationServiceCode=" & code).Type)
        Assert.NotEmpty(ClientTests.GetJson(token, "Application/Paths?ProvisioningCollectionId=800"))
    End Sub

    <Fact>
    Public Sub CustomApplicationsAreCreatedUpdatedAndOfferedToSubPartners()
        Dim admin = SignIn.Token(AdminUser, apiKey:=AdminKey)
        ' A unique name lets repeated runs coexist, and it is what the database lookup below uses
        ' to find the one new row.
        Dim name = ClientTests.Unique("Custom ")
        ' A body without ApplicationName is refused with 400 and that message.
        Dim refused = ClientTests.Post(admin, "Application/Custom", New With {.CreatedBy = "tests"})
        Assert.Equal(HttpStatusCode.BadRequest, refused.StatusCode)
        Assert.Contains("ApplicationName is required", Api.Text(refused))

        ' The POST reports only its status, so the new id is read from dradario_Applications by
        ' the unique name.
        Assert.Equal(HttpStatusCode.OK, ClientTests.Post(admin, "Application/Custom", New With {.ApplicationName = name, .CreatedBy = "tests", .VersionInfoNotRequired = True}).StatusCode)
        Dim id As Integer
        Using db = Database.Context()
            id = db.dradario_Applications.Single(Function(t) t.Application = name).id
        End Using
        ' The update renames the application (name plus " 2") and turns Subscription on, and both
        ' changes are checked after the application is offered below.
        Dim update = New With {.ApplicationName = name & " 2", .CreatedBy = "tests", .UpdatedBy = "tests", .Subscription = True, .VersionInfoNotRequired = True}
        Assert.Equal(HttpStatusCode.OK, ClientTests.Put(admin, "Application/Custom/" & id, update).StatusCode)

        ' Before the offer, the application is absent from rv8s's custom list but already in the
        ' catalogue that can be offered to rv8s.
        Assert.DoesNotContain(ClientTests.GetJson(admin, "Application/Custom/rv8s"), Function(a) CInt(a("ApplicationID")) = id)
        Assert.Contains(ClientTests.GetJson(admin, "Application/Custom/Catalog/rv8s"), Function(a) CInt(a("ApplicationID")) = id)
        ' The sub-partner route takes an array of objects, each carrying an ApplicationId.
        Assert.Equal(HttpStatusCode.OK, ClientTests.Put(admin, "Application/Custom/SubPartner/rv8s", {New With {.ApplicationId = id}}).StatusCode)
        ' Single also proves the application appears once in rv8s's list after the offer.
        Dim custom = ClientTests.GetJson(admin, "Application/Custom/rv8s").Single(Function(a) CInt(a("ApplicationID")) = id)
        Assert.Equal(name & " 2", custom("ApplicationName").ToString())
        Assert.True(CBool(custom("Subscription")))
    End Sub

    <Fact>
    Public Sub CustomApplicationsAreRefusedToAPartnerOnTheDefaultList()
        Dim token = SignIn.Token()
        ' All three requests are sent while the array is being built, and only then checked one by
        ' one. Creating, updating and offering a custom application are each refused to the
        ' default user's partner with the same message.
        For Each refused In {ClientTests.Post(token, "Application/Custom", New With {.ApplicationName = ClientTests.Unique("Custom "), .CreatedBy = "tests", .VersionInfoNotRequired = True}),
                             ClientTests.Put(token, "Application/Custom/800", New With {.ApplicationName = "Any", .CreatedBy = "tests", .UpdatedBy = "tests"}),
                             ClientTests.Put(token, "Application/Custom/SubPartner/rvs", {New With {.ApplicationId = 800}})}
            Assert.Equal(HttpStatusCode.BadRequest, refused.StatusCode)
            Assert.Contains("only supported when enabled", Api.Text(refused))
        Next
    End Sub

End Class
