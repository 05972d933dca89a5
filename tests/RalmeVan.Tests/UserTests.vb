Imports Newtonsoft.Json.Linq

''' <summary>Users of the seeded clients rv9ns (No Services), rv9cw (Cloud Workspace, dc1), rvad (Cloud Workspace on the AADDS data centre dc2).</summary>
Public Class UserTests

    Private ReadOnly Token As String = SignIn.Token()

    ''' <summary>
    ''' Every request goes through this wrapper with the token fetched once for the test.
    ''' </summary>
    Private Function Send(method As String, path As String, Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, path, body, SignIn.WithToken(Token))
    End Function

    ''' <summary>Creates a Cloud Workspace user in rv9cw and returns its full user name; available makes it as the data centre does once it is built.</summary>
    Private Function NewWorkspaceUser(available As Boolean) As String
        ' The eight-character random name is sent without a domain, and the stored user name
        ' becomes that name plus "@rv9cw.local".
        Dim name = "u" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The body is a JSON array of users, here holding exactly one.
        Assert.Equal(HttpStatusCode.Created, Send("POST", "User/CloudWorkspace/rv9cw", "[{""FirstName"":""F" & name & """,""LastName"":""L"",""UserName"":""" & name & """,""CreatedBy"":""tests"",""LocalDriveAccessEnabled"":true}]").StatusCode)
        If available Then SetState(name & "@rv9cw.local", 200)
        Return name & "@rv9cw.local"
    End Function

    ''' <summary>
    ''' Changes the state directly in its own context and saves it. Single throws if no row matches
    ''' the full user name.
    ''' </summary>
    Private Shared Sub SetState(userName As String, state As Integer)
        Using db = Database.Context()
            db.dradario_ClientUsers.Single(Function(u) u.UserName = userName).State = state
            db.SaveChanges()
        End Using
    End Sub

    ''' <summary>
    ''' A new context with AsNoTracking on each call returns the values as stored after the latest
    ''' request.
    ''' </summary>
    Private Shared Function Row(userName As String) As Data.dradario_ClientUsers
        Using db = Database.Context()
            Return db.dradario_ClientUsers.AsNoTracking().Single(Function(u) u.UserName = userName)
        End Using
    End Function

    <Fact>
    Public Sub StandardUsersAreMadeOnlyInClientsWithoutCloudWorkspace()
        Dim name = "s" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim body = "[{""FirstName"":""F" & name & """,""LastName"":""L"",""UserName"":""" & name & """,""CreatedBy"":""tests""}]"
        ' rv9ns takes the plain POST, and the new user's state is 100.
        Assert.Equal(HttpStatusCode.Created, Send("POST", "User/rv9ns", body).StatusCode)
        Assert.Equal(100, Row(name & "@rv9ns.local").State)
        ' The same body sent to rv9cw is refused with 400. The message points to the
        ' CloudWorkspace POST.
        Dim refused = Send("POST", "User/rv9cw", body)
        Assert.Equal(HttpStatusCode.BadRequest, refused.StatusCode)
        Assert.Contains("CloudWorkspace POST", Api.Text(refused))
    End Sub

    <Fact>
    Public Sub StandardUserIsShownAndUpdated()
        Dim name = "s" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Send("POST", "User/rv9ns", "[{""FirstName"":""F" & name & """,""LastName"":""L"",""UserName"":""" & name & """,""CreatedBy"":""tests""}]")
        Dim user = name & "@rv9ns.local"
        ' Right after creation, the user shows as "Pending Creation", and the update below is
        ' refused with 400 until its state is set to 200.
        Assert.Equal("Pending Creation", JObject.Parse(Api.Text(Send("GET", "User/rv9ns/" & user)))("StatusDetail").ToString())
        Assert.Contains(JArray.Parse(Api.Text(Send("GET", "User/rv9ns?ShowDeleted=false"))), Function(u) u("UserName").ToString() = user)
        Dim update = "{""FirstName"":""F" & name & """,""LastName"":""Changed"",""UserName"":""" & user & """,""UpdatedBy"":""tests"",""ExpirationDateTimeUTC"":""2030-01-01T00:00:00"",""ForcePasswordReset"":true,""MFAEnabled"":false}"
        Assert.Equal(HttpStatusCode.BadRequest, Send("PUT", "User/rv9ns/" & user, update).StatusCode)
        SetState(user, 200)
        Assert.Equal(HttpStatusCode.OK, Send("PUT", "User/rv9ns/" & user, update).StatusCode)
        Assert.Equal("Changed", Row(user).LastName)
        ' The update moves the state from 200 to 103.
        Assert.Equal(103, Row(user).State)
    End Sub

    <Fact>
    Public Sub StandardUserIsRenamed()
        Dim name = "s" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Send("POST", "User/rv9ns", "[{""FirstName"":""F" & name & """,""LastName"":""L"",""UserName"":""" & name & """,""CreatedBy"":""tests""}]")
        Dim user = name & "@rv9ns.local"
        SetState(user, 200)
        Assert.Equal(HttpStatusCode.OK, Send("PUT", "User/rv9ns/" & user, "{""FirstName"":""F" & name & """,""LastName"":""L"",""UserName"":""r" & name & """,""UpdatedBy"":""tests""}").StatusCode)
        Assert.Equal("r" & user, Row(user).UpdatedUserName)
    End Sub

    <Fact>
    Public Sub CloudWorkspaceUserIsShownListedPagedAndUpdated()
        Dim user = NewWorkspaceUser(True)
        Assert.Equal("Available", JObject.Parse(Api.Text(Send("GET", "User/CloudWorkspace/rv9cw/" & user)))("Status").ToString())
        ' The part before "@" is the search term, and a page of five must hold exactly this user.
        Dim page = JArray.Parse(Api.Text(Send("GET", "User/CloudWorkspace/rv9cw?ShowDeleted=false&SearchTerm=" & user.Split("@"c)(0) & "&SearchFields=UserName&PageSize=5&PageNo=1")))
        Assert.Equal(user, page.Single()("UserName").ToString())
        Dim sorted = JArray.Parse(Api.Text(Send("GET", "User/CloudWorkspace/rv9cw?ShowDeleted=false&SortBy=UserName&SortOrder=desc"))).Select(Function(u) u("UserName").ToString()).ToList()
        ' The server's descending sort by UserName must match an ordinal descending sort of the
        ' same names.
        Assert.Equal(sorted.OrderByDescending(Function(u) u, StringComparer.Ordinal).ToList(), sorted)
        Dim update = "{""FirstName"":""First"",""LastName"":""L"",""UserName"":""" & user & """,""UpdatedBy"":""tests"",""ExpirationDateTimeUTC"":null,""ForcePasswordReset"":false,""MobileDrive"":true,""PowerUser"":false,""LocalDriveAccessEnabled"":true}"
        Assert.Equal(HttpStatusCode.OK, Send("PUT", "User/CloudWorkspace/rv9cw/" & user, update).StatusCode)
        ' MobileDrive true is stored as CloudDrive 1, and the state moves from 200 to 103.
        Assert.Equal(1, Row(user).CloudDrive)
        Assert.Equal(103, Row(user).State)
        ' An upgrade to power user leaves the dedicated server's initial apps to be installed.
        SetState(user, 200)
        ' Replace turns PowerUser false into true and adds the template and storage type, keeping
        ' every other field of the first update.
        Assert.Equal(HttpStatusCode.OK, Send("PUT", "User/CloudWorkspace/rv9cw/" & user, update.Replace("""PowerUser"":false", """PowerUser"":true,""PowerUserTemplate"":""Name1"",""PowerUserTemplateStorageType"":""StorageTypes1""")).StatusCode)
        Assert.Equal(1, Row(user).CWPowerUser)
        Assert.Equal(0, Row(user).CWPowerUserInitialServerAppsInstalled)
    End Sub

    <Fact>
    Public Sub DeletedUserIsMarkedPendingDelete()
        Dim user = NewWorkspaceUser(True)
        ' With DelayedDelete true, the row is kept: its state becomes 104, it is flagged
        ' PendingDelete, and RemovedBy is stored as DeletedBy.
        Assert.Equal(HttpStatusCode.OK, Send("DELETE", "User/rv9cw/" & user & "?RemovedBy=tests&DelayedDelete=true").StatusCode)
        Dim deleted = Row(user)
        Assert.Equal(104, deleted.State)
        Assert.Equal(1, deleted.PendingDelete)
        Assert.True(deleted.DelayedDelete)
        Assert.Equal("tests", deleted.DeletedBy)
        ' Deleting an unknown user gives 400 rather than 404.
        Assert.Equal(HttpStatusCode.BadRequest, Send("DELETE", "User/rv9cw/nobody@rv9cw.local?RemovedBy=tests&DelayedDelete=false").StatusCode)
    End Sub

    <Fact>
    Public Sub SessionsProcessesAndShadowingGoThroughQuadaRix()
        Dim user = NewWorkspaceUser(True)
        Assert.NotEmpty(JArray.Parse(Api.Text(Send("GET", "User/CloudWorkspace/Processes/rv9cw/" & user))))
        Dim sessions = Send("GET", "User/CloudWorkspace/SessionStatus/rv9cw")
        Assert.Equal(HttpStatusCode.OK, sessions.StatusCode)
        ' The first session in the reply must have SessionId 0.
        Assert.Equal(0, CInt(JArray.Parse(Api.Text(sessions)).First()("SessionId")))
        Dim shadow = JObject.Parse(Api.Text(Send("GET", "User/Shadow/rv9cw/srv1/" & user & "?RequestedBy=tests")))
        ' The server is sent as "srv1", and the reply gives it as "srv1.dc1.local".
        Assert.Equal("srv1.dc1.local", shadow("Server").ToString())
    End Sub

    <Fact>
    Public Sub AaddsClientListsDirectoryUsersThroughGraph()
        ' rvad's users are read through Graph, and each row names its directory type.
        Dim users = JArray.Parse(Api.Text(Send("GET", "User/CloudWorkspace/rvad?ShowDeleted=false")))
        Assert.Equal("Azure Active Directory", users.Single(Function(u) u("UserName").ToString() = "amy@rvad.onmicrosoft.com")("DirectoryType").ToString())
        Dim bob = users.Single(Function(u) u("UserName").ToString() = "bob@rvad.onmicrosoft.com")
        Assert.True(CBool(bob("ExternalUser")))
        ' bob is an external user whose status shows "Pending Cloud Workspace".
        Assert.Equal("Pending Cloud Workspace", bob("StatusDetail").ToString())
        ' User names starting with "cwsvc" or "otto" must be left out of the list.
        Assert.DoesNotContain(users, Function(u) u("UserName").ToString().StartsWith("cwsvc") OrElse u("UserName").ToString().StartsWith("otto"))
    End Sub

End Class
