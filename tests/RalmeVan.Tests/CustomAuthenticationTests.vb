Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

''' <summary>
''' Dashboard users through CustomAuthenticationUser / CustomAuthenticationRole, signed in through
''' the seeded dashboard back-end API user dashapi (Identity role Admin) and dashboard admin of rvm.
''' </summary>
Public Class CustomAuthenticationTests

    ''' <summary>
    ''' Base route of the user endpoints. The role tests call CustomAuthenticationRole directly.
    ''' </summary>
    Private Const Route As String = "CustomAuthenticationUser"

    ''' <summary>
    ''' Headers for the back-end API user. Sign-in, two-factor validation and password-reset calls
    ''' go through it, because the dashboard user has no token of its own at that point.
    ''' </summary>
    Private Shared Function BackEnd() As Dictionary(Of String, String)
        Return SignIn.WithToken(SignIn.Token("dashapi", "RalmeVan-Dash-2024!", "b6aea8391216f9fe0a293b700fb7b742"))
    End Function

    ''' <summary>
    ''' Building the body with JObject escapes any quotes in the name or password.
    ''' </summary>
    Private Shared Function SignInUser(name As String, password As String) As HttpResponseMessage
        Return Api.Send("POST", Route & "/Authenticate", New JObject From {{"Username", name}, {"Password", password}}.ToString(), BackEnd())
    End Function

    ''' <summary>
    ''' Signs the seeded dashboard admin in again on every call. The token nested at token.Token is
    ''' wrapped into request headers.
    ''' </summary>
    Private Shared Function Admin() As Dictionary(Of String, String)
        Return SignIn.WithToken(JObject.Parse(Api.Text(SignInUser("dash.admin@example.com", "RalmeVan-Dashboard-2024!")))("token")("Token").ToString())
    End Function

    ''' <summary>Creates a dashboard user of rvm (password Secret-Pass-1) and returns its name.</summary>
    Private Shared Function NewUser(admin As Dictionary(Of String, String), Optional extra As String = "") As String
        ' Ten hex characters from a new GUID give each call its own user, so repeated runs do not
        ' hit Conflict.
        Dim name = "u" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@example.com"
        ' extra is pasted just before the closing brace, so it must start with a comma. For
        ' example, ,"PartnerCode":"rvs" adds one property.
        Dim created = Api.Send("POST", Route, "{""Username"":""" & name & """,""Firstname"":""Test"",""Lastname"":""User"",""Password"":""Secret-Pass-1"",""ActiveDirectoryUser"":false,""PrimaryAdmin"":false" & extra & "}", admin)
        Assert.Equal(HttpStatusCode.Created, created.StatusCode)
        Return name
    End Function

    ''' <summary>
    ''' Climbs five directories above the test binary to the .mail folder. Among the .eml files
    ''' sorted by name in descending order, it returns the first one whose X-Receiver header is the
    ''' address. First throws if no such mail exists.
    ''' </summary>
    Private Shared Function LastMail(address As String) As String
        Return New DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", ".mail")).GetFiles("*.eml").OrderByDescending(Function(f) f.Name).
            Select(Function(f) File.ReadAllText(f.FullName)).First(Function(t) t.Contains("X-Receiver: " & address))
    End Function

    Private Shared Function Code(text As String) As String
        ' Matches six digits in either of two wordings: followed by " is your VDS", or preceded by
        ' "code is ". It returns an empty string when neither appears.
        Return Regex.Match(text, "\d{6}(?= is your VDS)|(?<=code is )\d{6}").Value
    End Function

    Private Shared Function LastSmsCode(phone As String) As String
        ' Reads the message list from the local service on port 8888 and takes the body of the
        ' last message sent to phone. Last throws when nothing was sent to it.
        Dim messages = JArray.Parse(Api.Text(New HttpClient().GetAsync("http://127.0.0.1:8888/_messages").Result))
        Return Code(messages.Where(Function(m) m("to").ToString() = phone).Last()("body").ToString())
    End Function

    ''' <summary>
    ''' The CustomAuthenticationUsers row is found through the AspNetUsers id. Exactly one channel,
    ''' email or SMS, is switched on, and the username doubles as the email target.
    ''' </summary>
    Private Shared Sub SetTwoFactor(name As String, useEmail As Boolean, phone As String)
        Using db = Database.Context()
            Dim id = db.AspNetUsers.Single(Function(u) u.UserName = name).Id
            Dim row = db.CustomAuthenticationUsers.Single(Function(u) u.UserId = id)
            row.TwoFactorEnabled = True : row.TwoFactorUseEmail = useEmail : row.TwoFactorUseSMS = Not useEmail
            row.TwoFactorEmail = name : row.TwoFactorPhone = phone
            db.SaveChanges()
        End Using
    End Sub

    <Fact>
    Public Sub AuthenticateSignsInDashboardAndClientUsersAndRefusesWrongPasswords()
        Dim ok = JObject.Parse(Api.Text(SignInUser("dash.admin@example.com", "RalmeVan-Dashboard-2024!")))
        ' The seeded admin is a dashboard user of partner rvm, so PartnerDetails is filled.
        Assert.Equal("rvm", ok("PartnerDetails")("PartnerCode").ToString())
        Assert.False(String.IsNullOrEmpty(ok("token")("Token").ToString()))
        Assert.Equal(HttpStatusCode.Unauthorized, SignInUser("dash.admin@example.com", "wrong-password").StatusCode)
        ' A wrong password and an unknown user both give Unauthorized, so the status does not
        ' reveal whether the name exists.
        Assert.Equal(HttpStatusCode.Unauthorized, SignInUser("nobody@example.com", "wrong-password").StatusCode)

        Dim adm = Admin()
        ' Removes any demo.user left by an earlier run, ignoring the result, so the create below
        ' does not return Conflict.
        Api.Send("DELETE", Route & "/demo.user", headers:=adm)
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", Route, "{""Username"":""demo.user"",""Firstname"":""Demo"",""Lastname"":""User"",""ActiveDirectoryUser"":true,""PrimaryAdmin"":false}", adm).StatusCode)
        ' No password was stored for this Active Directory user, yet this sign-in succeeds. It
        ' returns ClientDetails for company rvcl instead of PartnerDetails.
        Dim client = SignInUser("demo.user", "checked-by-QuadaRix")
        Assert.Equal(HttpStatusCode.OK, client.StatusCode)
        Assert.Equal("rvcl", JObject.Parse(Api.Text(client))("ClientDetails")("CompanyCode").ToString())
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", Route & "/demo.user", "{""Username"":""demo.user"",""Firstname"":""Demo"",""Lastname"":""User""}", adm).StatusCode)
        ' The user list resolves the client's company name for this user.
        Assert.Equal("RalmeVan Demo Client", JArray.Parse(Api.Text(Api.Send("GET", Route, headers:=adm))).Single(Function(u) u("Username").ToString() = "demo.user")("ClientCompanyName").ToString())
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", Route & "/demo.user", headers:=adm).StatusCode)
    End Sub

    <Fact>
    Public Sub TwoFactorSignInOfASubPartnersUserSendsACodeAndValidateTurnsOnlyTheRightCodeIntoAToken()
        ' The extra PartnerCode property creates the user under sub-partner rvs rather than rvm.
        Dim name = NewUser(Admin(), ",""PartnerCode"":""rvs""")
        SetTwoFactor(name, True, Nothing)
        Dim pending = JObject.Parse(Api.Text(SignInUser(name, "Secret-Pass-1")))
        ' With two-factor on, a correct password yields no token, only a RequestId to validate.
        Assert.Null(pending("token"))
        Dim requestId = pending("RequestId").ToString()
        ' The code is sent in the property ntr, using back-end headers because the user has no
        ' token yet.
        Dim validate = Function(code As String) Api.Send("POST", Route & "/TwoFactor/Validate?RequestId=" & requestId, "{""ntr"":""" & code & """}", BackEnd())

        ' A wrong code is refused without spoiling the request: the right code on the same
        ' RequestId still succeeds next.
        Assert.Equal(HttpStatusCode.Unauthorized, validate("000000").StatusCode)
        Dim signedIn = validate(Code(LastMail(name)))
        Assert.Equal(HttpStatusCode.OK, signedIn.StatusCode)
        Dim token = JObject.Parse(Api.Text(signedIn))("token")("Token").ToString()
        ' The token issued by validation is accepted for reading the user's own record.
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", Route & "/" & name, headers:=SignIn.WithToken(token)).StatusCode)
    End Sub

    <Fact>
    Public Sub TwoFactorSettingsAreChangedReadAndResent()
        Dim name = NewUser(Admin(), ",""TwoFactorUpdateRequired"":true")
        ' A random seven-digit suffix keeps this run's SMS messages apart from those of other
        ' runs.
        Dim phone = "+1555" & New Random().Next(1000000, 9999999).ToString()
        Dim path = Route & "/TwoFactor?Username=" & Uri.EscapeDataString(name)
        ' Switching both email and SMS off is refused with BadRequest.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", path, "{""UseEmail"":false,""UseSMS"":false}", BackEnd()).StatusCode)
        ' Choosing SMS sends a code at once and returns a RequestId.
        Dim put = Api.Send("PUT", path, "{""UseSMS"":true,""PhoneNumber"":""" & phone & """}", BackEnd())
        Assert.Equal(HttpStatusCode.OK, put.StatusCode)
        ' The code is not used later. Reading it only requires that an SMS arrived, since
        ' LastSmsCode throws otherwise.
        Dim firstCode = LastSmsCode(phone)

        Dim options = JObject.Parse(Api.Text(Api.Send("GET", path, headers:=BackEnd())))
        Assert.True(CBool(options("UseSMS")))
        Assert.Equal(phone, options("PhoneNumber").ToString())

        Dim resent = Api.Send("PUT", Route & "/TwoFactor/Request?Username=" & Uri.EscapeDataString(name), "", BackEnd())
        Assert.Equal(HttpStatusCode.OK, resent.StatusCode)
        Dim requestId = JObject.Parse(Api.Text(resent))("RequestId").ToString()
        ' Resending must open a new request rather than reuse the one from the settings change.
        Assert.NotEqual(JObject.Parse(Api.Text(put))("RequestId").ToString(), requestId)
        ' The latest SMS belongs to the resent request, so its code validates against the new
        ' RequestId.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", Route & "/TwoFactor/Validate?RequestId=" & requestId, "{""ntr"":""" & LastSmsCode(phone) & """}", BackEnd()).StatusCode)
        ' It is compared as the text "True" because JToken.ToString renders a JSON boolean that
        ' way.
        Assert.Equal("True", JObject.Parse(Api.Text(Api.Send("GET", Route & "/" & name, headers:=Admin())))("TwoFactorEnabled").ToString())
    End Sub

    <Fact>
    Public Sub UsersAreCreatedListedShownUpdatedAndDeleted()
        Dim adm = Admin()
        ' roles maps a role name to its list of child roles.
        Dim name = NewUser(adm, ",""roles"":{""Admin"":[""RemoteTechnicianWriteAccess""]}")
        Using db = Database.Context()
            Dim id = db.AspNetUsers.Single(Function(u) u.UserName = name).Id
            Dim roleIds = db.CustomAuthenticationUserRoles.Where(Function(r) r.UserId = id).Select(Function(r) r.CustomAuthenticationRoleId).ToList()
            ' Each role id is linked to the user only once, so a role and its child do not produce
            ' duplicate rows.
            Assert.Equal(roleIds.Distinct().Count(), roleIds.Count)
        End Using
        Assert.Equal(HttpStatusCode.Conflict, Api.Send("POST", Route, "{""Username"":""" & name & """,""Firstname"":""A"",""Lastname"":""B"",""Password"":""Secret-Pass-1""}", adm).StatusCode)
        ' The "x" prefix makes a new name, so the BadRequest comes from the short password and not
        ' from a duplicate.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", Route, "{""Username"":""x" & name & """,""Firstname"":""A"",""Lastname"":""B"",""Password"":""short""}", adm).StatusCode)
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", Route, headers:=adm))), Function(u) u("Username").ToString() = name)
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", Route & "/SubPartner/rvs", headers:=adm).StatusCode)
        Assert.Equal("RemoteTechnicianWriteAccess", JObject.Parse(Api.Text(Api.Send("GET", Route & "/" & name, headers:=adm)))("roles")("Admin").Single().ToString())

        ' Setting Admin to null leaves it without child roles, and the update also changes the
        ' password to Secret-Pass-2.
        Dim put = Api.Send("PUT", Route & "/" & name, "{""Username"":""" & name & """,""Firstname"":""Renamed"",""Lastname"":""User"",""Password"":""Secret-Pass-2"",""roles"":{""Admin"":null}}", adm)
        Assert.Equal(HttpStatusCode.OK, put.StatusCode)
        Dim shown = JObject.Parse(Api.Text(Api.Send("GET", Route & "/" & name, headers:=adm)))
        Assert.Equal("Renamed", shown("Firstname").ToString())
        Assert.Empty(shown("roles")("Admin"))
        ' Signing in with the new password proves the PUT changed it.
        Assert.Equal(HttpStatusCode.OK, SignInUser(name, "Secret-Pass-2").StatusCode)

        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", Route & "/" & name, headers:=adm).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", Route & "/" & name, headers:=adm).StatusCode)
        ' Once deleted, both reading and deleting again give NotFound.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("DELETE", Route & "/" & name, headers:=adm).StatusCode)
    End Sub

    <Fact>
    Public Sub ForgottenPasswordLinkAndCodeResetThePasswordAndWrongOnesAreRefused()
        Dim name = NewUser(Admin())
        ' URL is the base address from which the mailed link is built.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", Route & "/SendForgottenPasswordLink/" & name, "{""URL"":""https://dash.example/reset""}", BackEnd()).StatusCode)
        ' The mail is HTML, so & appears as &amp;. Group 1 is the user id and group 2 the still
        ' URL-escaped token up to the next double quote.
        Dim link = Regex.Match(LastMail(name), "UserId=([^&]+)&amp;Token=([^""]+)")
        Dim reset = Function(token As String, password As String) Api.Send("PUT", Route & "/ResetForgottenPassword", New JObject From {{"UserId", link.Groups(1).Value}, {"Token", token}, {"NewPassword", password}}.ToString(), BackEnd())
        ' A bad token gives BadRequest, not Unauthorized.
        Assert.Equal(HttpStatusCode.BadRequest, reset("wrong-token", "Secret-Pass-9").StatusCode)
        ' The token is unescaped before it is sent back.
        Assert.Equal(HttpStatusCode.OK, reset(Uri.UnescapeDataString(link.Groups(2).Value), "Secret-Pass-2").StatusCode)
        Assert.Equal(HttpStatusCode.OK, SignInUser(name, "Secret-Pass-2").StatusCode)

        ' The query asks for the code by email only.
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", Route & "/SendForgottenPasswordCode/" & name & "?SendAsEmail=true&SendAsSMS=false", "", BackEnd()).StatusCode)
        Dim resetCode = Function(code As String) Api.Send("PUT", Route & "/ResetForgottenPassword/Code", New JObject From {{"UserName", name}, {"Code", code}, {"NewPassword", "Secret-Pass-3"}}.ToString(), BackEnd())
        Assert.Equal(HttpStatusCode.BadRequest, resetCode("000000").StatusCode)
        Assert.Equal(HttpStatusCode.OK, resetCode(Code(LastMail(name))).StatusCode)
        Assert.Equal(HttpStatusCode.OK, SignInUser(name, "Secret-Pass-3").StatusCode)
        ' After the code reset, the password set by the link no longer works.
        Assert.Equal(HttpStatusCode.Unauthorized, SignInUser(name, "Secret-Pass-2").StatusCode)
    End Sub

    <Fact>
    Public Sub RolesAndChildRolesAreListedCreatedAndDeleted()
        Dim adm = Admin()
        Dim role = "Role" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", "CustomAuthenticationRole/" & role, "", adm).StatusCode)
        ' Creating the same top-level role twice gives Conflict.
        Assert.Equal(HttpStatusCode.Conflict, Api.Send("POST", "CustomAuthenticationRole/" & role, "", adm).StatusCode)
        Assert.Equal(HttpStatusCode.Created, Api.Send("POST", "CustomAuthenticationRole/" & role & "/Viewer", "", adm).StatusCode)
        ' The role list is an object keyed by role name, whose values are arrays of child role
        ' names.
        Assert.Equal({"Viewer"}, JObject.Parse(Api.Text(Api.Send("GET", "CustomAuthenticationRole", headers:=adm)))(role).Select(Function(c) c.ToString()))
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", "CustomAuthenticationRole/" & role & "/Viewer", headers:=adm).StatusCode)
        ' Reading a single role wraps its children in Value. That array is empty once Viewer is
        ' deleted.
        Assert.Empty(JObject.Parse(Api.Text(Api.Send("GET", "CustomAuthenticationRole/" & role, headers:=adm)))("Value"))
        Assert.Equal(HttpStatusCode.OK, Api.Send("DELETE", "CustomAuthenticationRole/" & role, headers:=adm).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "CustomAuthenticationRole/" & role, headers:=adm).StatusCode)
    End Sub

    <Fact>
    Public Sub AdminRouteAdmitsAnAdminsCustomAuthTokenAndRefusesOthers()
        Dim adm = Admin()
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "CustomAuthenticationRole", headers:=adm).StatusCode)
        Dim name = NewUser(adm)
        Dim role = "Role" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Api.Send("POST", "CustomAuthenticationRole/" & role, "", adm)
        ' The roles object gives the user only the new role, with no child roles.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", Route & "/" & name, "{""Username"":""" & name & """,""Firstname"":""Test"",""Lastname"":""User"",""roles"":{""" & role & """:null}}", adm).StatusCode)
        Dim userToken = SignIn.WithToken(JObject.Parse(Api.Text(SignInUser(name, "Secret-Pass-1")))("token")("Token").ToString())
        ' A signed-in dashboard user holding only that role is refused the role list with
        ' Forbidden.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "CustomAuthenticationRole", headers:=userToken).StatusCode)
        ' A default API token is authenticated but still not admitted, hence Forbidden rather than
        ' Unauthorized.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "CustomAuthenticationRole", headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
        ' With no headers at all the request is Unauthorized.
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "CustomAuthenticationRole").StatusCode)
        ' Removes the role, ignoring the result.
        Api.Send("DELETE", "CustomAuthenticationRole/" & role, headers:=adm)
    End Sub

End Class
