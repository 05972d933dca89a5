Imports Newtonsoft.Json.Linq

Public Class SignInTests

    <Fact>
    Public Sub AuthenticateGivesATokenForTheRightCredentials()
        ' The default credentials sign in as partner rvm. The token and partner code come back as
        ' response headers, not in the body.
        Dim response = SignIn.Authenticate()
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.Equal("rvm", response.Headers.GetValues("PartnerCode").Single())
        Assert.False(String.IsNullOrEmpty(response.Headers.GetValues("Token").Single()))
        ' The same default user can sign in under the sub-partner rvs by passing its code.
        Assert.Equal("rvs", SignIn.Authenticate(partnerCode:="rvs").Headers.GetValues("PartnerCode").Single())
    End Sub

    <Fact>
    Public Sub AuthenticateRefusesWrongPasswordKeyOrPartner()
        ' A wrong password, API key or user name gives 401, while an unknown partner gives 404.
        Assert.Equal(HttpStatusCode.Unauthorized, SignIn.Authenticate(password:="wrong-password").StatusCode)
        Assert.Equal(HttpStatusCode.Unauthorized, SignIn.Authenticate(apiKey:="0000").StatusCode)
        Assert.Equal(HttpStatusCode.Unauthorized, SignIn.Authenticate(user:="nobody").StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, SignIn.Authenticate(partnerCode:="nosuchpartner").StatusCode)
    End Sub

    <Fact>
    Public Sub TokenFilterRefusesMissingUnknownAndExpiredTokensAndSlidesValidOnes()
        ' A missing Token header and a random GUID that matches no token both give 401.
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "APIUser").StatusCode)
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "APIUser", headers:=SignIn.WithToken(Guid.NewGuid().ToString())).StatusCode)

        Dim token = SignIn.Token()
        Using db = Database.Context()
            ' The expiry is set one minute ahead so that a slide by the next request can be
            ' measured.
            db.Tokens.Single(Function(t) t.AuthToken = token).ExpiresOn = Date.UtcNow.AddMinutes(1)
            db.SaveChanges()
        End Using
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "APIUser", headers:=SignIn.WithToken(token)).StatusCode)
        Using db = Database.Context()
            Dim row = db.Tokens.Single(Function(t) t.AuthToken = token)
            ' One valid request pushed the expiry beyond 50 minutes ahead, far past the one minute
            ' set above. The token is then expired a minute ago so that the same request is
            ' refused.
            Assert.True(row.ExpiresOn > Date.UtcNow.AddMinutes(50))
            row.ExpiresOn = Date.UtcNow.AddMinutes(-1)
            db.SaveChanges()
        End Using
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "APIUser", headers:=SignIn.WithToken(token)).StatusCode)
    End Sub

    <Fact>
    Public Sub SubPartnerTokenIsRefusedAMasterPartnerRoute()
        Dim token = SignIn.Token(partnerCode:="rvs")
        ' A valid sub-partner token is still refused with 403 on this route, unlike a missing
        ' token's 401.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "APIUser", headers:=SignIn.WithToken(token)).StatusCode)
    End Sub

    <Fact>
    Public Sub ApiUsersAreCreatedReissuedListedAndReadOnlyUsersCannotWrite()
        Dim token = SignIn.Token()
        ' The random user name keeps reruns from colliding on an existing API user.
        Dim name = "t" & Guid.NewGuid().ToString("N").Substring(0, 10)

        ' A body without Username, and one with only Username, are both refused with 400.
        Dim missing = Api.Send("POST", "APIUser", "{""ReadOnly"":true,""CreatedBy"":""tests""}", SignIn.WithToken(token))
        Assert.Equal(HttpStatusCode.BadRequest, missing.StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", "APIUser", "{""Username"":""" & name & """}", SignIn.WithToken(token)).StatusCode)

        Dim created = Api.Send("POST", "APIUser", "{""Username"":""" & name & """,""ReadOnly"":true,""CreatedBy"":""tests""}", SignIn.WithToken(token))
        ' Creation answers 201, and the body carries the generated Password and APIKey used below.
        Assert.Equal(HttpStatusCode.Created, created.StatusCode)
        Dim first = JObject.Parse(Api.Text(created))

        ' A PUT with an empty body reissues the credentials. The new APIKey differs, and the first
        ' set no longer signs in.
        Dim reissued = Api.Send("PUT", "APIUser/" & name & "?UpdatedBy=tests", "", SignIn.WithToken(token))
        Assert.Equal(HttpStatusCode.OK, reissued.StatusCode)
        Dim second = JObject.Parse(Api.Text(reissued))
        Assert.NotEqual(first("APIKey").ToString(), second("APIKey").ToString())
        Assert.Equal(HttpStatusCode.Unauthorized, SignIn.Authenticate(name, first("Password").ToString(), first("APIKey").ToString()).StatusCode)

        Dim list = JArray.Parse(Api.Text(Api.Send("GET", "APIUser", headers:=SignIn.WithToken(token))))
        Assert.True(CBool(list.Single(Function(u) u("Username").ToString() = name)("ReadOnly")))

        ' The reissued credentials give a token for the read-only user. With it, the GET works but
        ' the PUT is refused with 403.
        Dim readOnlyToken = SignIn.Token(name, second("Password").ToString(), second("APIKey").ToString())
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "APIUser", headers:=SignIn.WithToken(readOnlyToken)).StatusCode)
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("PUT", "APIUser/" & name & "?UpdatedBy=tests", "", SignIn.WithToken(readOnlyToken)).StatusCode)

        ' Without a role the user gets no token, also with a blank PartnerCode header.
        Using db = Database.Context()
            ' The role links are removed directly in the identity tables, with the user name bound
            ' as parameter @p0.
            db.Database.ExecuteSqlCommand("DELETE r FROM AspNetUserRoles r JOIN AspNetUsers u ON u.Id = r.UserId WHERE u.UserName = @p0", name)
        End Using
        Assert.Equal(HttpStatusCode.Unauthorized, SignIn.Authenticate(name, second("Password").ToString(), second("APIKey").ToString(), partnerCode:="").StatusCode)
    End Sub

    <Fact>
    Public Sub SwaggerDocumentNamesTheHeadersEachRouteNeeds()
        Dim response = Api.Send("GET", "swagger/docs/v1")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim doc = JObject.Parse(Api.Text(response))
        ' Given a path and a lower-case method, this picks the names of parameters whose "in" is
        ' "header" from the Swagger document, in document order.
        Dim headerNames = Function(path As String, method As String) doc("paths")(path)(method)("parameters").Where(Function(p) p("in").ToString() = "header").Select(Function(p) p("name").ToString()).ToList()
        Assert.Equal({"Token"}, headerNames("/APIUser", "get"))
        ' Assert.Equal compares in order, so the headers must be listed in exactly this sequence.
        Assert.Equal({"Authorization", "APIKey", "PartnerCode", "DataCenterProvisioningCode"}, headerNames("/Authenticate", "post"))
    End Sub

End Class
