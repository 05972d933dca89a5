Imports Newtonsoft.Json.Linq

Public Class UtilitiesTests

    <Fact>
    Public Sub AccountUnlockFromTheMailedLinkOnlyOnce()
        Dim alert = Guid.NewGuid()
        Using db = Database.Context()
            db.AccountLockoutAlerts.Add(New Data.AccountLockoutAlert With {.AccountLockoutAlertGUID = alert, .ClientId = 1, .UserId = 1, .AlertSentTo = "demo.user@example.com"})
            db.SaveChanges()
        End Using
        Dim key As New Dictionary(Of String, String) From {{"AuthorizationKey", "YOUR_AUTHORIZATION_KEY"}}
        Dim unlock = Function(guid As String, recipient As String) JToken.Parse(Api.Text(Api.Send("PUT",
            "Utilities/AccountUnlock?AccountLockoutAlertGUID=" & guid & "&Recipient=" & recipient & "&AccountLockoutAlertProcessedFromIP=192.0.2.7", "", key))).ToString()
        ' A known alert with a different recipient and an unknown alert with the right recipient
        ' both give InvalidRequest, so the GUID and the recipient must match together before an
        ' unlock happens.
        Assert.Equal("InvalidRequest", unlock(alert.ToString(), "someone@example.com"))
        Assert.Equal("InvalidRequest", unlock(Guid.NewGuid().ToString(), "demo.user@example.com"))
        Assert.Equal("Success", unlock(alert.ToString(), "demo.user@example.com"))
        ' Repeating the valid unlock is reported as already unlocked rather than as a second
        ' success, so the mailed link works only once.
        Assert.Equal("AccountPreviouslyUnlocked", unlock(alert.ToString(), "demo.user@example.com"))
        Using db = Database.Context()
            ' The processed-from address sent in the query string is stored on the alert row that
            ' was unlocked.
            Assert.Equal("192.0.2.7", db.AccountLockoutAlerts.Single(Function(t) t.AccountLockoutAlertGUID = alert).AccountLockoutAlertProcessedFromIP)
        End Using
        key("AuthorizationKey") = "wrong"
        ' Only the authorization key changed since the successful calls, so the Unauthorized
        ' answer comes from the key, whatever the recipient and address values are.
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("PUT", "Utilities/AccountUnlock?AccountLockoutAlertGUID=" & alert.ToString() & "&Recipient=x&AccountLockoutAlertProcessedFromIP=x", "", key).StatusCode)
    End Sub

    <Fact>
    Public Sub TechAccountOfAnApprovedPAMRequestIsDisabled()
        Dim technician As String = Nothing
        PAMTests.ApprovedRequest(technician)
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        Assert.Equal("Success", JToken.Parse(Api.Text(Api.Send("PUT", "Utilities/TechAccount/Disable/dc10/" & technician, "", admin))).ToString())
        ' An account name the API does not recognise is BadRequest. The same disable request made
        ' with a token from SignIn.Token() without an argument is Forbidden, while the rvadmin10
        ' token succeeds.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", "Utilities/TechAccount/Disable/dc10/nobody", "", admin).StatusCode)
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("PUT", "Utilities/TechAccount/Disable/dc10/" & technician, "", SignIn.WithToken(SignIn.Token())).StatusCode)
    End Sub

End Class
