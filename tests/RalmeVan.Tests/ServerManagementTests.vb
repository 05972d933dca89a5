Imports Newtonsoft.Json.Linq

''' <summary>
''' Folder, Firewall, Server, HyperVisor and ResourceManagement routes for the seeded client rvcl
''' (data centre dc1), through the QuadaRix stand-in (generic replies: ServerName1, ResourcePoolName1, ...).
''' </summary>
Public Class ServerManagementTests

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test signs in once and shares this token across
    ''' its calls.
    ''' </summary>
    Private ReadOnly Token As String = SignIn.Token()

    ''' <summary>
    ''' Asserts the expected status, 200 unless stated otherwise. The failure message holds the
    ''' method, path, numeric status and response body, so a wrong reply shows what the server said.
    ''' </summary>
    Private Function Call_(method As String, path As String, Optional body As String = Nothing, Optional status As HttpStatusCode = HttpStatusCode.OK) As JToken
        Dim response = Api.Send(method, path, body, SignIn.WithToken(Token))
        Dim text = Api.Text(response)
        Assert.True(status = response.StatusCode, $"{method} {path}: {CInt(response.StatusCode)} {text}")
        ' An empty body returns Nothing instead of throwing in JToken.Parse, so calls expected to
        ' fail with no body can still be made.
        Return If(text = "", Nothing, JToken.Parse(text))
    End Function

    ''' <summary>Sets one column of a seeded row for the duration of a test.</summary>
    Private Sub WithSeed(sql As String, undo As String, test As Action)
        ' The change and its undo share one context. The undo runs in Finally, so a failing
        ' assertion still restores the row for later tests. The undo is fixed SQL, so it must name
        ' the value the seed data holds.
        Using db = Database.Context()
            db.Database.ExecuteSqlCommand(sql)
            Try
                test()
            Finally
                db.Database.ExecuteSqlCommand(undo)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FolderListsFoldersAndPermissionsAndRefusesAnUnknownCompany()
        ' QuadaRix replies are numbered placeholders, so the first folder is FolderPath1 and the
        ' first permission's user or group is Name1.
        Assert.Equal("FolderPath1", Call_("GET", "Folder/rvcl")(0).ToString())
        Assert.Equal("Name1", Call_("GET", "Folder/Permissions/rvcl?FolderPath=Shared")(0)("UserOrGroup").ToString())
        ' The returned value is ignored, because Call_ itself asserts the 404 for the unknown
        ' client.
        Call_("GET", "Folder/nosuchclient", status:=HttpStatusCode.NotFound)
    End Sub

    <Fact>
    Public Sub FirewallListsCreatesAndReplacesRules()
        Assert.Equal("RuleName1", Call_("GET", "Firewall/rvcl")(0)("Name").ToString())
        ' One rule body serves both the create and the replace below.
        Dim rule = "{""Name"":""Web"",""AllowFromIP"":""10.0.0.1"",""Port"":""443"",""PortType"":""TCP"",""AllowToIP"":""10.0.0.2""}"
        Assert.Equal("Web", Call_("POST", "Firewall/Permissions/rvcl", rule)("Name").ToString())
        ' The PUT replaces the rule named RuleName1 and echoes back the sent port "443" as a
        ' string.
        Assert.Equal("443", Call_("PUT", "Firewall/Permissions/rvcl/RuleName1", rule)("Port").ToString())
    End Sub

    <Fact>
    Public Sub ServerRoutesAnswerForTheSeededClient()
        ' Assert.Equal compares sequences element by element, so the server types must come in
        ' exactly this order.
        Assert.Equal({"TS", "Data", "TSData"}, Call_("GET", "Server").Select(Function(t) t.ToString()))
        Assert.Equal("ServerName1", Call_("GET", "Server/List/rvcl")(0)("ServerName").ToString())
        Assert.Equal("ServerName1", Call_("GET", "Server/Detailed/rvcl/ServerName1")("ServerName").ToString())
        Assert.Equal("ServerName1", Call_("GET", "Server/IPAddress/rvcl")(0)("ServerName").ToString())
        ' The credentials route is only checked while rvcl has State 200, and the company is set
        ' back to 100 afterwards.
        WithSeed("UPDATE CompanyCode SET State = 200 WHERE CompanyCode = 'rvcl'", "UPDATE CompanyCode SET State = 100 WHERE CompanyCode = 'rvcl'",
                 Sub() Assert.Equal("dc1", Call_("GET", "Server/Credentials/rvcl/ServerName1?RequestedBy=demo.user")("DataCenterCode").ToString()))
        Assert.Equal("08:00:00", Call_("GET", "Server/BackupSchedule/rvcl/ServerName1")("Time").ToString())
        Assert.Equal("Status1", Call_("GET", "Server/Backup/rvcl/ServerName1")(0)("Status").ToString())
        Assert.Equal("Name1", Call_("GET", "Server/BackupDisk/rvcl/ServerName1")(0)("Name").ToString())
        ' The backup log range falls in 2026, and the first entry must belong to rvcl.
        Assert.Equal("rvcl", Call_("GET", "Server/Log/Backup/rvcl/ServerName1?StartDate=2026-01-01&EndDate=2026-12-31")(0)("CompanyCode").ToString())
    End Sub

    <Fact>
    Public Sub HyperVisorListsTemplatesMachineSizesAndSeries()
        Assert.Equal("Name1", Call_("GET", "HyperVisor/Template/dc1")(0)("Name").ToString())
        ' dc1 uses MachineSize allocation only inside the lambda, so both machine-size routes are
        ' checked under it. Fixed is put back afterwards.
        WithSeed("UPDATE dradario_DataCenters SET ResourceAllocationType = 'MachineSize' WHERE DataCenterCode = 'dc1'",
                 "UPDATE dradario_DataCenters SET ResourceAllocationType = 'Fixed' WHERE DataCenterCode = 'dc1'",
                 Sub()
                     Assert.Equal("Name1", Call_("GET", "HyperVisor/MachineSizeTypes/dc1")(0)("Name").ToString())
                     Assert.Equal("Name1", Call_("GET", "HyperVisor/MachineSeries/dc1")(0)("MachineSizes")(0)("Name").ToString())
                 End Sub)
    End Sub

    <Fact>
    Public Sub ResourceManagementReadsAndSetsPoolsSchedulesAndScaling()
        Dim schedule = "{""MondayStartTime"":""07:30:00"",""MondayStopTime"":""18:00:00"",""Enabled"":true}"
        ' The PUT echoes 07:30:00, while the GET after it reads 08:00:00. The test expects both
        ' values.
        Assert.Equal("07:30:00", Call_("PUT", "ResourceManagement/Schedule/rvcl", schedule)("MondayStartTime").ToString())
        Assert.Equal("08:00:00", Call_("GET", "ResourceManagement/Schedule/rvcl")("MondayStartTime").ToString())
        Assert.Equal("07:30:00", Call_("PUT", "ResourceManagement/Schedule/rvcl/ResourcePoolName1", schedule)("MondayStartTime").ToString())
        ' A pool name the company lacks gives 404, even for a valid body.
        Call_("PUT", "ResourceManagement/Schedule/rvcl/NoSuchPool", schedule, HttpStatusCode.NotFound)
        Dim scaling = "{""Enabled"":true,""ExtraPoweredOnServers"":2,""SharedUsersPerServer"":5,""MaxSharedUsersPerServer"":10}"
        ' Live scaling starts at 1 extra powered-on server. After the PUT of 2, the following GET
        ' reads 2, so unlike the schedule, this setting is read back.
        Assert.Equal(1, CInt(Call_("GET", "ResourceManagement/LiveScaling/rvcl")("ExtraPoweredOnServers")))
        Assert.Equal(2, CInt(Call_("PUT", "ResourceManagement/LiveScaling/rvcl", scaling)("ExtraPoweredOnServers")))
        Assert.Equal(2, CInt(Call_("GET", "ResourceManagement/LiveScaling/rvcl")("ExtraPoweredOnServers")))
        Assert.Equal(2, CInt(Call_("PUT", "ResourceManagement/LiveScaling/rvcl/ResourcePoolName1", scaling)("ExtraPoweredOnServers")))
        Assert.Contains("Server Load", Call_("GET", "ResourceManagement/ResourceAllocationTypes").Select(Function(t) t.ToString()))
        Assert.Contains("VDI User", Call_("GET", "ResourceManagement/Types").Select(Function(t) t.ToString()))
        ' dc1 has exactly one default pool. Asking for "shared" returns the type "Shared", while
        ' Gateway gives 404.
        Assert.Single(Call_("GET", "ResourceManagement/Default/dc1"))
        Assert.Equal("Shared", Call_("GET", "ResourceManagement/Default/dc1/shared")("ResourcePoolType").ToString())
        Call_("GET", "ResourceManagement/Default/dc1/Gateway", status:=HttpStatusCode.NotFound)
        ' A Fixed allocation with fixedCpu 2 must report one server in NumServers.
        Assert.Equal(1, CInt(Call_("PUT", "ResourceManagement/Compute/rvcl/ResourcePoolName1", "{""resourceAllocationType"":""Fixed"",""fixedCpu"":2}")("NumServers")))
        Assert.Equal("ServerName1", Call_("GET", "ResourceManagement/rvcl")(0)("Servers")(0)("ServerName").ToString())
        Dim pool = Call_("GET", "ResourceManagement/rvcl/ResourcePoolName1")
        Assert.Equal("ResourcePoolName1", pool("ResourcePoolName").ToString())
        ' SharedUsersPerServer is 5, the value sent in the scaling body above.
        Assert.Equal(5, CInt(pool("LiveScalingSettings")("SharedUsersPerServer")))
    End Sub

    <Fact>
    Public Sub ComputeSendsTheRequestedStorageType()
        ' The storage type sent in the compute body must come back unchanged in StorageType.
        Dim result = Call_("PUT", "ResourceManagement/Compute/rvcl/ResourcePoolName1", "{""resourceAllocationType"":""Fixed"",""storageType"":""Premium_LRS""}")
        Assert.Equal("Premium_LRS", result("StorageType").ToString())
    End Sub

    <Fact>
    Public Sub TurningPoolLiveScalingOffAnswersOk()
        ' A body holding only Enabled false is accepted, and the reply reports Enabled as false.
        Assert.False(CBool(Call_("PUT", "ResourceManagement/LiveScaling/rvcl/ResourcePoolName1", "{""Enabled"":false}")("Enabled")))
    End Sub

End Class
