Imports Newtonsoft.Json.Linq

''' <summary>
''' xUnit creates a new instance for each test, so every test signs in once through the Token field
''' and reuses that token for all its calls.
''' </summary>
Public Class GroupTests

    Private ReadOnly Token As String = SignIn.Token()

    Private Function Send(method As String, path As String, Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, path, body, SignIn.WithToken(Token))
    End Function

    <Fact>
    Public Sub GroupIsCreatedAndShown()
        ' Two user names, each 'g' plus eight hex digits, are new on every run.
        Dim names = {"g" & Guid.NewGuid().ToString("N").Substring(0, 8), "g" & Guid.NewGuid().ToString("N").Substring(0, 8)}
        For i = 0 To 1
            ' Only the first user gets LocalDriveAccessEnabled set; (i = 0).ToString().ToLower()
            ' turns the Boolean into the JSON literal true or false.
            Assert.Equal(HttpStatusCode.Created, Send("POST", "User/CloudWorkspace/rv9cw", $"[{{""FirstName"":""F{names(i)}"",""LastName"":""L"",""UserName"":""{names(i)}"",""CreatedBy"":""tests"",""LocalDriveAccessEnabled"":{(i = 0).ToString().ToLower()}}}]").StatusCode)
        Next
        Dim group = "sales" & names(0)
        Assert.Equal(HttpStatusCode.Created, Send("POST", $"Group/rv9cw?Group={group}&RequestedBy=tests", $"[{{""Name"":""{names(0)}@rv9cw.local""}},{{""Name"":""{names(1)}@rv9cw.local""}}]").StatusCode)
        ' A group named after the company code itself, in upper case, is refused with 400 even
        ' when the member list is empty.
        Assert.Equal(HttpStatusCode.BadRequest, Send("POST", "Group/rv9cw?Group=RV9CW&RequestedBy=tests", "[]").StatusCode)
        Dim shown = JObject.Parse(Api.Text(Send("GET", $"Group?CompanyCode=rv9cw&Group={group}")))
        Assert.Equal(group, shown("Name").ToString())
        ' The members must come back in the same order they were posted in.
        Assert.Equal({names(0) & "@rv9cw.local", names(1) & "@rv9cw.local"}, shown("Members").Select(Function(m) m("Name").ToString()).ToArray())
        Dim detailed = JObject.Parse(Api.Text(Send("GET", $"Group/Detailed/rv9cw?Group={group}")))("Members")
        Assert.Equal({names(0) & "@rv9cw.local:True", names(1) & "@rv9cw.local:False"}, detailed.Select(Function(m) m("Name").ToString() & ":" & m("LocalDriveAccessEnabled").ToString()).ToArray())
        ' An unknown company code answers 404 on both the plain route and the detailed route.
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "Group?CompanyCode=nosuchclient&Group=sales").StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "Group/Detailed/nosuchclient?Group=sales").StatusCode)
    End Sub

    <Fact>
    Public Sub ActiveDirectoryGroupsComeFromQuadaRix()
        Assert.NotEmpty(JArray.Parse(Api.Text(Send("GET", "Group/rv9cw"))))
        Assert.Equal(HttpStatusCode.OK, Send("GET", "Group/Deployment/dc1").StatusCode)
    End Sub

    <Fact>
    Public Sub AaddsGroupsComeFromGraphWithTheClientsUsersOnly()
        ' Only rvad-sales is checked, and its member list must be exactly one address, so any
        ' member outside this client would fail the test.
        Dim groups = JArray.Parse(Api.Text(Send("GET", "Group/rvad")))
        Dim sales = groups.Single(Function(g) g("Name").ToString() = "rvad-sales")
        Assert.Equal({"amy@rvad.onmicrosoft.com"}, sales("Members").Select(Function(m) m("Name").ToString()).ToArray())
    End Sub

End Class
