Imports Newtonsoft.Json.Linq

''' <summary>The seeded provisioning collection 900 on dc1, with server pc9srv1 and the cached company rv9cache.</summary>
Public Class ProvisioningCollectionTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets one token at construction and
    ''' reuses it for every request it sends.
    ''' </summary>
    Private ReadOnly Token As String = SignIn.Token()

    ''' <summary>
    ''' Every request in this class goes through this wrapper, so all of them carry the same token
    ''' header.
    ''' </summary>
    Private Function Send(method As String, path As String, Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, path, body, SignIn.WithToken(Token))
    End Function

    <Fact>
    Public Sub CollectionsAreListedWithTheirCache()
        Assert.Contains("Windows Server 2019", JArray.Parse(Api.Text(Send("GET", "ProvisioningCollection/OperatingSystem"))).Select(Function(o) o.ToString()))
        ' Single fails unless exactly one collection with ID 900 is listed for dc1, so a duplicate
        ' fails as surely as a missing one.
        Dim seeded = JArray.Parse(Api.Text(Send("GET", "ProvisioningCollection/dc1"))).Single(Function(p) CInt(p("ProvisioningCollectionId")) = 900)
        Assert.Equal("rv9cache", seeded("Cache").Single()("CompanyCode").ToString())
        Assert.Equal(1, CInt(seeded("CurrentCacheLevel")))
        ' The query-string form returns a single object rather than an array, with its servers
        ' nested under Servers.
        Dim one = JObject.Parse(Api.Text(Send("GET", "ProvisioningCollection?ProvisioningCollectionId=900")))
        Assert.Equal("TSData", one("Servers").Single()("Role").ToString())
        ' An ID with no collection must give 404 rather than an empty object.
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "ProvisioningCollection?ProvisioningCollectionId=987654").StatusCode)
    End Sub

    <Fact>
    Public Sub CollectionIsCopiedWithItsServers()
        ' The body gives the copy a new name and an empty Applications list. On 200, the response
        ' body is the new collection's ID as plain text, which CInt parses.
        Dim response = Send("POST", "ProvisioningCollection/Copy/900", "{""Name"":""Copy of 900"",""Description"":""tests"",""Applications"":[]}")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim id = CInt(Api.Text(response))
        ' The copy is checked directly in the database. It starts in status "Server Creation In
        ' Progress", and exactly one server row must carry the template name Win2019.
        Using db = Database.Context()
            Assert.Equal("Server Creation In Progress", db.ProvisioningCollections.Single(Function(p) p.ProvisioningCollectionId = id).Status)
            Assert.Equal("Win2019", db.ProvisioningCollectionServers.Single(Function(s) s.ProvisioningCollectionId = id).HyperVisorTemplateName)
        End Using
    End Sub

    <Fact>
    Public Sub ServerCredentialsComeFromQuadaRix()
        ' Credentials are looked up by server name within collection 900, and RequestedBy goes in
        ' the query string. A server name the collection lacks gives 404.
        Dim credentials = JObject.Parse(Api.Text(Send("GET", "ProvisioningCollection/Credentials/pc9srv1?ProvisioningCollectionId=900&RequestedBy=tests")))
        Assert.Equal("dc1.local", credentials("Domain").ToString())
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "ProvisioningCollection/Credentials/nosuchserver?ProvisioningCollectionId=900&RequestedBy=tests").StatusCode)
    End Sub

End Class
