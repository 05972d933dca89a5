Imports Newtonsoft.Json.Linq

Public Class WVDv2Tests

    Private Shared Function Name(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub TypeListsCompanyAndSites()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Assert.Equal({"Pooled", "Personal"}, JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/hostpooltypes", headers:=headers))).Select(Function(t) CStr(t)).ToArray())
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "WVDv2/applicationgrouptypes", headers:=headers).StatusCode)
        Dim info = JObject.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl", headers:=headers)))
        Assert.True(CBool(info("wvdSupported")))
        Assert.Equal("rg-dc1", CStr(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/sites", headers:=headers)))(0)("resourceGroup")))
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "WVDv2/nosuchclient/sites", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub WorkspacesAreCreatedChangedAndRefusedTwice()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim ws = Name("ws")
        Dim created = Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""friendlyName"":""First"",""description"":""d""}", headers)
        Assert.Equal(HttpStatusCode.OK, created.StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""friendlyName"":""Again""}", headers).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", "{""properties"":{""friendlyName"":""Second""}}", headers).StatusCode)
        Assert.Equal("Second", CStr(JObject.Parse(Api.Text(Api.Send("GET", $"WVDv2/rvcl/sites/Site1/workspaces/{ws}", headers:=headers)))("properties")("friendlyName")))
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/workspaces", headers:=headers))), Function(w) CStr(w("name")) = ws)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", $"WVDv2/rvcl/sites/Site1/workspaces/{Name("none")}", headers:=headers).StatusCode)
    End Sub

    <Fact>
    Public Sub DiagnosticActivitiesComeFromTheSitesLogAnalyticsWorkspace()
        Dim headers = SignIn.WithToken(SignIn.Token())
        Dim table = JObject.Parse(Api.Text(Api.Send("GET", "WVDv2/rvcl/sites/Site1/diagnosticActivities?startDate=2026-01-01&endDate=2026-12-31", headers:=headers)))
        Assert.Equal("TimeGenerated", CStr(table("columns")(0)("name")))
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "WVDv2/rvcl/sites/NoSite/diagnosticActivities?startDate=2026-01-01&endDate=2026-12-31", headers:=headers).StatusCode)
    End Sub

End Class
