Imports Newtonsoft.Json.Linq

''' <summary>
''' The tests share the dc1 data centre row. The machine and acquisition-unit tests set its tenant
''' id before calling. The pre-provisioning test replaces that id with a new one.
''' </summary>
Public Class CloudInsightsTests

    ' The Cloud Insights tenant that the gateway stand-in knows from the start (settings.json).
    Private Const Tenant As String = "c1e2a3b4-0000-4c12-9d00-000000001200"

    ''' <summary>
    ''' Every call is made as dcadmin, with a token obtained using that user's API key. With the
    ''' defaults, a bare path is a GET without a body.
    ''' </summary>
    Private Shared Function Ci(path As String, Optional method As String = "GET", Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, "CloudInsights/" & path, body, SignIn.WithToken(SignIn.Token("dcadmin", apiKey:="12be6bec853983e6e8b9f9a73cb6e1e8")))
    End Function

    ''' <summary>
    ''' Writes the tenant id straight onto the dc1 row in the database, not through the API. Passing
    ''' Nothing clears it.
    ''' </summary>
    Private Shared Sub UseTenant(tenantId As String)
        Using db = Database.Context()
            db.dradario_DataCenters.Single(Function(t) t.DataCenterCode = "dc1").CloudInsightsTenantId = tenantId
            db.SaveChanges()
        End Using
    End Sub

    <Fact>
    Public Sub PreProvisioningCreatesATenantForTheCompanysDataCentre()
        ' The body is a JSON string literal (the doubled quotes). Success is shown by dc1 now
        ' holding a tenant id different from the preset one.
        Assert.Equal(HttpStatusCode.OK, Ci("rvcl?Email=ops@rvm.example", "POST", """RV Client""").StatusCode)
        Using db = Database.Context()
            Assert.NotEqual(Tenant, db.dradario_DataCenters.Single(Function(t) t.DataCenterCode = "dc1").CloudInsightsTenantId)
        End Using
        ' A company code that matches no company is refused with BadRequest.
        Assert.Equal(HttpStatusCode.BadRequest, Ci("nosuchco?Email=ops@rvm.example", "POST", """X""").StatusCode)
    End Sub

    <Fact>
    Public Sub VirtualMachinesOfACompanyAndTheirStatistics()
        UseTenant(Tenant)
        ' Assert.Equal compares the names in order, so exactly one machine, rvclts1, must come
        ' back.
        Assert.Equal({"rvclts1"}, JArray.Parse(Api.Text(Ci("rvcl"))).Select(Function(v) CStr(v("name"))).ToArray())
        ' rvclts1 is a server of rvcl, not of a company rvc whose code is a prefix of rvcl.
        Using db = Database.Context()
            ' The row is added only when missing, so repeated runs against the same database do
            ' not insert a second rvc. It shares the same tenant, so only the company code tells
            ' the two apart.
            If Not db.dradario_ResellerClients.Any(Function(t) t.ClientCode = "rvc") Then db.dradario_ResellerClients.Add(New Data.dradario_ResellerClients With {.ClientCode = "rvc", .ResellerID = 1, .Deleted = 0, .CloudInsightsTenantId = Tenant})
            db.SaveChanges()
        End Using
        Assert.Empty(JArray.Parse(Api.Text(Ci("rvc"))))
        ' The path is data centre, then server, then kind of statistic. 12 is the average of the
        ' total CPU utilisation.
        Assert.Equal(12, CInt(JObject.Parse(Api.Text(Ci("dc1/dc1cwmgr1/Performance")))("performance")("cpuUtilization")("total")("avg")))
        Assert.Equal("dc1-disks", CStr(JObject.Parse(Api.Text(Ci("dc1/dc1cwmgr1/DataStore")))("dataStore")("name")))
        Assert.Equal("ds-1", CStr(JObject.Parse(Api.Text(Ci("dc1/dc1cwmgr1/DataSources")))("datasources")(0)("id")))
        ' An unknown server in a known data centre gives BadRequest, not NotFound.
        Assert.Equal(HttpStatusCode.BadRequest, Ci("dc1/nosuchvm/Performance").StatusCode)
        UseTenant(Nothing)
        ' The same request that succeeded above now gives NotFound, because the tenant id was
        ' cleared.
        Assert.Equal(HttpStatusCode.NotFound, Ci("dc1/dc1cwmgr1/Performance").StatusCode)
    End Sub

    <Fact>
    Public Sub AcquisitionUnitsDataCollectorsAndMetrics()
        UseTenant(Tenant)
        Assert.Equal("CONNECTED", CStr(JArray.Parse(Api.Text(Ci("dc1/AcquisitionUnit")))(0)("status")))
        Assert.StartsWith("msiexec", CStr(JObject.Parse(Api.Text(Ci("dc1/AcquisitionUnit/AccessKey")))("installCommand")))
        Dim query = "?ServerName=dc1cwmgr1&AzureClientID=app&AzureAuthenticationKey=key"
        ' The Test route returns a list of results for the credentials in the query. The plain
        ' POST below then creates the collector, which is attached to unit au-1.
        Assert.Equal("SUCCESS", CStr(JArray.Parse(Api.Text(Ci("dc1/Azure/DataCollector/Test" & query, "POST", "")))(0)("result")))
        Dim collector = JObject.Parse(Api.Text(Ci("dc1/Azure/DataCollector" & query, "POST", "")))
        Assert.Equal("au-1", CStr(collector("acquisitionUnit")))
        Assert.Contains("cloudworkspace.win_cpu.Percent_Processor_Time", JArray.Parse(Api.Text(Ci("dc1/TimeSeriesMetrics/"))).Values(Of String))
        ' A fresh random metric name keeps points posted by earlier runs out of the query below.
        Dim metric = "m" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Posts two points for this metric straight to the tenant's time-series store: value 42 at
        ' time 1000 and value 7 at time 9000.
        AdminSignIn.StandIn("POST", "rv-tenant.staging.cloudinsights.netapp.com/_timeseries", $"{{""host"":""dc1cwmgr1"",""measurement"":""win_cpu"",""metric"":""{metric}"",""timeseries"":[{{""time"":1000,""value"":42}},{{""time"":9000,""value"":7}}]}}")
        ' The window 0 to 5000 holds only the point at 1000, so count is 1 and the single value is
        ' 42.
        Dim data = JObject.Parse(Api.Text(Ci($"dc1/win_cpu.{metric}?IsTimeSeries=true&fromDate=0&toDate=5000")))
        Assert.Equal(1, CInt(data("count")))
        Assert.Equal(42, CInt(data("timeseries")("timeseries").Single()("value")))
        ' dc9 is not a known data centre code, so the request is refused.
        Assert.Equal(HttpStatusCode.BadRequest, Ci("dc9/AcquisitionUnit").StatusCode)
    End Sub

End Class
