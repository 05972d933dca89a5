' Stands in for NetApp Cloud Insights (Helpers/CloudInsights.vb): the gateway,
' https://gateway.staging.cloudinsights.netapp.com and gateway.c01.cloudinsights.netapp.com /api/v1,
' whose calls need the Bearer token of settings.json's cloudInsights.blueToken (Web.config
' CloudInsightsBlueAPIToken, else 401); and the tenants' own host, which GET /tenants/{id} names
' (rv-tenant.staging/c01.cloudinsights.netapp.com), whose /rest/v1 calls need a token that
' POST /tenants/{id}/authorize gave (else 401). Tenants are the one in settings.json's
' cloudInsights.tenant and those pre-provisioned with POST /tenants; each is RUNNING. The tenant
' host answers fixed assets (virtual machines named after the seeded data centre dc1 and client
' rvcl, one acquisition unit and its data source) and the lake metadata, and keeps the data
' collectors it is sent, so a later GET /rest/v1/collector/datasources sees them. Time series are
' those a test sets with POST http://127.0.0.1:8888/rv-tenant.staging.cloudinsights.netapp.com/_timeseries
' ({"host", "measurement", "metric", "timeseries": [{"time", "value"}]}); the time-series query
' answers those of its measurement and metric whose host its filter (host:*name*) matches, with the
' points between fromTimeMs and toTimeMs.
Imports Newtonsoft.Json.Linq

Public Class CloudInsightsGateway
    Inherits Handler

    Private ReadOnly Tenants As New Concurrent.ConcurrentDictionary(Of String, JObject)
    Private ReadOnly GreenTokens As New Concurrent.ConcurrentDictionary(Of String, String)
    Private ReadOnly Series As New Concurrent.ConcurrentQueue(Of JObject)
    Private ReadOnly DataSources As New JArray(New JObject From {{"id", "ds-1"}, {"name", "dc1 Azure"}, {"status", "SUCCESS"}, {"vendor", "Microsoft"},
        {"model", "Azure"}, {"acquisitionUnit", New JObject From {{"id", "au-1"}, {"name", "dc1-au"}, {"status", "CONNECTED"}}}})

    Public Sub New()
        Tenants(CStr(Program.Settings("cloudInsights")("tenant"))) = New JObject From {{"email", "ops@rvm.example"}}
    End Sub

    Public Overrides Function Handle(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        Dim bearer = request.Header("Authorization").Replace("Bearer ", "")
        If request.Host.StartsWith("gateway.") Then
            If parts.Length < 3 OrElse parts(0) <> "api" OrElse parts(2) <> "tenants" Then Return Nothing
            If bearer <> CStr(Program.Settings("cloudInsights")("blueToken")) Then Return Failure(401, "Unauthorized.")
            If parts.Length = 3 AndAlso request.Method = "POST" Then
                Dim id = Guid.NewGuid().ToString()
                Dim owner = JObject.Parse(request.Body)("preProvisionOwner")
                If String.IsNullOrWhiteSpace(CStr(owner("email"))) Then Return Failure(400, "preProvisionOwner.email is required.")
                Tenants(id) = CType(owner, JObject)
                Return Response.Json(201, New JObject From {{"id", id}, {"self", "/api/v1/tenants/" & id}, {"preProvisionOwner", owner}})
            End If
            If parts.Length < 4 OrElse Not Tenants.ContainsKey(parts(3)) Then Return Failure(404, "Tenant not found.")
            If parts.Length = 4 AndAlso request.Method = "GET" Then
                Return Response.Json(200, New JObject From {{"id", parts(3)}, {"status", "RUNNING"}, {"serialNumber", "950000" & parts(3).Substring(0, 4)},
                    {"hostname", "rv-tenant." & request.Host.Substring("gateway.".Length)}, {"self", "/api/v1/tenants/" & parts(3)}})
            End If
            If parts.Length = 5 AndAlso parts(4) = "authorize" AndAlso request.Method = "POST" Then
                Dim token = "green-" & Guid.NewGuid().ToString("N")
                ' The token is kept without its expiry, so this stub accepts it for as long as it
                ' runs, unlike Cloud Insights, which refuses a token after the expiresAt given in
                ' this reply.
                GreenTokens(token) = parts(3)
                Return Response.Json(200, New JObject From {{"subject", parts(3)}, {"email", Tenants(parts(3))("email")}, {"token", token},
                    {"expiresAt", DateTime.UtcNow.AddHours(1).ToString("o")}, {"self", $"/api/v1/tenants/{parts(3)}/authorize"}})
            End If
            Return Nothing
        End If
        If parts.Length = 2 AndAlso parts(1) = "_timeseries" AndAlso request.Method = "POST" Then
            Series.Enqueue(JObject.Parse(request.Body))
            Return Response.Json(201, New JObject())
        End If
        If parts.Length < 3 OrElse parts(0) <> "rest" Then Return Nothing
        If Not GreenTokens.ContainsKey(bearer) Then Return Failure(401, "Invalid token.")
        Dim path = String.Join("/", parts.Skip(2))
        Select Case request.Method & " " & path
            Case "GET assets/virtualMachines"
                Return Response.Json(200, New JArray(Vm("vm-1", "dc1cwmgr1"), Vm("vm-2", "rvclts1")))
            Case "GET assets/virtualMachines/vm-1", "GET assets/virtualMachines/vm-2"
                Dim machine = Vm(parts(4), If(parts(4) = "vm-1", "dc1cwmgr1", "rvclts1"))
                Dim cpu As New JObject From {{"performanceCategory", "cpu"}, {"description", "CPU utilization"}, {"total", New JObject From {{"unitType", "%"}, {"avg", 12}, {"max", 40}}}}
                machine("performance") = New JObject From {{"self", request.Path & "/performance"}, {"cpuUtilization", cpu}}
                machine("dataStore") = New JObject From {{"id", "store-1"}, {"name", "dc1-disks"}, {"capacity", New JObject From {{"unitType", "GB"}, {"total", New JObject From {{"value", 512}}}}}}
                machine("datasources") = New JArray(DataSources.First)
                Return Response.Json(200, machine)
            Case "GET au/installCommand/windows"
                Return Response.Json(200, New JObject From {{"installCommand", "msiexec /i au.msi /qn"}, {"imageZipUrl", "https://rv-tenant.example/au.zip"}, {"proxySettingCommand", ""}})
            Case "GET au/acquisitionUnits"
                Return Response.Json(200, New JArray(DataSources.First("acquisitionUnit")))
            Case "GET collector/datasources"
                SyncLock DataSources
                    Return Response.Json(200, DataSources)
                End SyncLock
            Case "POST collector/datasources/test"
                Return Response.Json(200, New JArray(New JObject From {{"packageName", "foundation"}, {"result", "SUCCESS"}, {"message", "Test passed."}}))
            Case "POST collector/datasources"
                Dim source = JObject.Parse(request.Body)
                source("id") = "ds-" & Guid.NewGuid().ToString("N").Substring(0, 8)
                source("status") = "SUCCESS"
                SyncLock DataSources
                    DataSources.Add(source)
                End SyncLock
                Dim reply = CType(source.DeepClone(), JObject)
                reply("acquisitionUnit") = source("acquisitionUnit")?("id")
                Return Response.Json(201, reply)
            Case "GET lake/metadata"
                Return Response.Json(200, New JObject From {{"tenantId", GreenTokens(bearer)}, {"measurements", New JArray(
                    New JObject From {{"category", "cloudworkspace"}, {"name", "win_cpu"}, {"metricSet", New JObject From {{"usage", New JObject From {{"name", "Percent_Processor_Time"}}}}}})}})
            Case "GET lake/query/timeseries"
                Dim host = request.QueryValue("filter").Replace("host:", "").Trim("*"c)
                Dim from = Long.Parse(request.QueryValue("fromTimeMs")), upTo = Long.Parse(request.QueryValue("toTimeMs"))
                Return Response.Json(200, New JArray(Series.Where(Function(s) CStr(s("host")).Contains(host) AndAlso CStr(s("measurement")) = request.QueryValue("measurement") AndAlso CStr(s("metric")) = request.QueryValue("metric")).
                    Select(Function(s) New JObject From {{"id", s("host")}, {"isDownsampled", False}, {"timeseries", New JArray(s("timeseries").Where(Function(p) CLng(p("time")) >= from AndAlso CLng(p("time")) <= upTo))}})))
        End Select
        Return Nothing
    End Function

    Private Shared Function Vm(id As String, name As String) As JObject
        Return New JObject From {{"id", id}, {"self", "/rest/v1/assets/virtualMachines/" & id}, {"name", name}, {"simpleName", name}, {"os", "Windows Server 2019"},
            {"powerState", "ON"}, {"processors", 4}, {"memory", New JObject From {{"value", 16384}, {"unitType", "MB"}}}, {"ip", "10.0.0.4"}}
    End Function

    Private Shared Function Failure(status As Integer, message As String) As Response
        Return Response.Json(status, New JObject From {{"errorMessage", message}, {"httpStatus", status}, {"message", message}})
    End Function
End Class
