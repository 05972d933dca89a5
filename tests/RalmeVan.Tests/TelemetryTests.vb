Imports Newtonsoft.Json.Linq

Public Class TelemetryTests

    <Fact>
    Public Sub ClientTelemetryForAllClientsAClientAndAUser()
        ' These telemetry routes refuse the default token with 403, so the token of rvadmin10 is
        ' used.
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        Const range As String = "StartDateUTC=2019-03-10&EndDateUTC=2019-03-11"
        ' The row of 10 March is also found when the range ends on that day.
        For Each path In {"Telemetry/CWClient?", "Telemetry/CWClient/rvcl?", "Telemetry/CWClient/rvcl/demo.user?"}.SelectMany(Function(p) {p & range, p & "StartDateUTC=2019-03-10&EndDateUTC=2019-03-10"})
            Dim row = JArray.Parse(Api.Text(Api.Send("GET", path, headers:=admin))).Single()
            Assert.Equal("rvcl", CStr(row("CompanyCode")))
            Assert.Equal("demo.user", CStr(row("Username")))
        Next
        ' A user with no telemetry gives the JSON literal null, not an empty array or a 404.
        Assert.Equal("null", Api.Text(Api.Send("GET", "Telemetry/CWClient/rvcl/nobody?" & range, headers:=admin)))
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "Telemetry/CWClient?" & range, headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
    End Sub

End Class
