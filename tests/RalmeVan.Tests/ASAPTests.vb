Imports Newtonsoft.Json.Linq

''' <summary>The seeded ASAP script 900 and activity 900 of partner rvm on dc1.</summary>
Public Class ASAPTests

    ''' <summary>
    ''' The token is fetched when the instance is built, and xUnit builds a new instance for each
    ''' fact, so every test signs in on its own.
    ''' </summary>
    Private ReadOnly Token As String = SignIn.Token()

    ''' <summary>
    ''' Fails the test unless the GET gives 200, then parses the body as any JSON value, object or
    ''' array, so callers can either index it by property or enumerate it.
    ''' </summary>
    Private Function GetJson(path As String) As JToken
        Dim response = Api.Send("GET", path, Nothing, SignIn.WithToken(Token))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return JToken.Parse(Api.Text(response))
    End Function

    <Fact>
    Public Sub ActivitiesAreShownByIdAndDataCenter()
        Assert.Equal("cleanup.ps1", GetJson("ASAP/900")("ScriptFileName").ToString())
        Assert.Contains(GetJson("ASAP?DataCenter=dc1"), Function(a) CInt(a("ASAPActivityId")) = 900)
        Assert.Contains(GetJson("ASAP"), Function(a) CInt(a("ASAPActivityId")) = 900)
        ' An unknown activity id and an unknown data center must both give 404 rather than an
        ' empty result.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "ASAP/987654", Nothing, SignIn.WithToken(Token)).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "ASAP?DataCenter=nodc", Nothing, SignIn.WithToken(Token)).StatusCode)
    End Sub

    <Fact>
    Public Sub RepositoryScriptsAreListedShownAndCloned()
        Assert.Contains(GetJson("ASAP/Repository"), Function(s) CInt(s("ASAPScriptId")) = 900)
        Assert.Equal("Seeded Disk Cleanup", GetJson("ASAP/Repository/900")("Name").ToString())
        ' The first six hex digits of a new GUID keep the clone name distinct across runs, so a
        ' clone left by an earlier run does not clash.
        Dim name = "clone" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' The new name travels in the path and the body is empty; the returned id must differ from
        ' the source, and fetching by that id must show the new name.
        Dim clone = JObject.Parse(Api.Text(Api.Send("POST", "ASAP/Repository/Clone/900/" & name, "", SignIn.WithToken(Token))))
        Assert.NotEqual(900, CInt(clone("ASAPScriptId")))
        Assert.Equal(name, GetJson("ASAP/Repository/" & clone("ASAPScriptId").ToString())("Name").ToString())
    End Sub

    <Fact>
    Public Sub EventsAndTheirDetailsComeFromQuadaRix()
        Assert.NotEmpty(GetJson("ASAP/Events/900?StartDateUTC=2024-01-01&EndDateUTC=2030-01-01"))
        Assert.NotEmpty(GetJson("ASAP/EventDetails/1?ASAPActivityId=900"))
        ' Event 2 is not among activity 900's events.
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "ASAP/EventDetails/2?ASAPActivityId=900", Nothing, SignIn.WithToken(Token)).StatusCode)
    End Sub

    <Fact>
    Public Sub OptionListsAreGiven()
        Assert.Contains("Scheduled", GetJson("ASAP/EventSchedulingOptions").Select(Function(o) o.ToString()))
        Dim executionOptions = GetJson("ASAP/ServerExecutionOptions").Select(Function(o) o.ToString()).ToList()
        Assert.Contains("AllServers", executionOptions)
        Assert.DoesNotContain("ServiceBoard", executionOptions)
        ' Assert.Equal compares the arrays element by element, so the order of the two schedule
        ' types is checked too.
        Assert.Equal({"Recurring", "SpecificDate"}, GetJson("ASAP/ActivityScheduleTypes").Select(Function(o) o.ToString()).ToArray())
        ' Only the number of recurring types is fixed here, not their names.
        Assert.Equal(4, GetJson("ASAP/ActivityRecurringTypes").Count())
    End Sub

End Class
