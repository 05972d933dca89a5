Imports Newtonsoft.Json.Linq

Public Class GroupTests

    Private ReadOnly Token As String = SignIn.Token()

    Private Function Send(method As String, path As String, Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, path, body, SignIn.WithToken(Token))
    End Function

    <Fact>
    Public Sub GroupIsCreatedAndShown()
        Assert.Equal(HttpStatusCode.Created, Send("POST", "Group/rv9cw?Group=sales&RequestedBy=tests", "[{""Name"":""a@rv9cw.local""}]").StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Send("POST", "Group/rv9cw?Group=RV9CW&RequestedBy=tests", "[]").StatusCode)
        Assert.Equal("sales", JObject.Parse(Api.Text(Send("GET", "Group?CompanyCode=rv9cw&Group=sales")))("Name").ToString())
        ' The QuadaRix stand-in names the group's one member GetSecurityGroupsResult1; Detailed needs
        ' that member to be a user of the client, for this call only.
        Dim member As Data.dradario_ClientUsers
        Using db = Database.Context()
            member = New Data.dradario_ClientUsers With {.ClientID = db.dradario_ResellerClients.Single(Function(c) c.ClientCode = "rv9cw").ID, .UserName = "GetSecurityGroupsResult1"}
            db.dradario_ClientUsers.Add(member)
            db.SaveChanges()
        End Using
        Try
            Assert.Equal("GetSecurityGroupsResult1", JObject.Parse(Api.Text(Send("GET", "Group/Detailed/rv9cw?Group=sales")))("Members")(0)("Name").ToString())
        Finally
            Using db = Database.Context()
                db.dradario_ClientUsers.Remove(db.dradario_ClientUsers.Single(Function(u) u.ID = member.ID))
                db.SaveChanges()
            End Using
        End Try
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "Group?CompanyCode=nosuchclient&Group=sales").StatusCode)
    End Sub

    <Fact>
    Public Sub ActiveDirectoryGroupsComeFromQuadaRix()
        Assert.NotEmpty(JArray.Parse(Api.Text(Send("GET", "Group/rv9cw"))))
        Assert.Equal(HttpStatusCode.OK, Send("GET", "Group/Deployment/dc1").StatusCode)
    End Sub

    <Fact>
    Public Sub AaddsGroupsComeFromGraphWithTheClientsUsersOnly()
        Dim groups = JArray.Parse(Api.Text(Send("GET", "Group/rvad")))
        Dim sales = groups.Single(Function(g) g("Name").ToString() = "rvad-sales")
        Assert.Equal({"amy@rvad.onmicrosoft.com"}, sales("Members").Select(Function(m) m("Name").ToString()).ToArray())
    End Sub

End Class
