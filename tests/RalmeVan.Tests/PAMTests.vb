Imports System.IO
Imports Newtonsoft.Json.Linq

''' <summary>
''' Takes privileged-access requests through their life over HTTP with the rvpam10 user's token; the
''' shared helpers let other tests get an approved request.
''' </summary>
Public Class PAMTests

    ''' <summary>
    ''' Signs in again on every call, so each request carries a new token.
    ''' </summary>
    Friend Shared Function Requestor() As Dictionary(Of String, String)
        Return SignIn.WithToken(SignIn.Token("rvpam10"))
    End Function

    ''' <summary>
    ''' Every body field is fixed except the email and the notes; the type goes in the query string,
    ''' and notes:=Nothing sends Notes as null.
    ''' </summary>
    Friend Shared Function Submit(email As String, Optional type As String = "deployment", Optional notes As String = "need access") As HttpResponseMessage
        Return Api.Send("POST", "PAM?RequestType=" & type, New JObject From {{"RequestedBy", "Tech"}, {"RequestorEmail", email}, {"RequestorPhone", "555-0110"},
            {"RequestorIP", "192.0.2.5"}, {"DurationDays", 3}, {"Notes", notes}, {"DataCenterCode", "dc10"}}.ToString(), Requestor())
    End Function

    ''' <summary>
    ''' Posts an event type for a request; fields in extra are merged onto the fixed EventBy and
    ''' EventByIP body, so a key in extra replaces the fixed value.
    ''' </summary>
    Friend Shared Function Move(id As Integer, eventType As String, Optional extra As JObject = Nothing) As HttpResponseMessage
        Dim body As New JObject From {{"EventBy", "Boss"}, {"EventByIP", "192.0.2.6"}}
        If extra IsNot Nothing Then body.Merge(extra)
        Return Api.Send("POST", "PAM/" & id & "?EventType=" & eventType, body.ToString(), Requestor())
    End Function

    ''' <summary>A deployment request of a new requestor taken to AccountCreated; returns its id and technician.</summary>
    Friend Shared Function ApprovedRequest(ByRef technician As String) As Integer
        ' A new email every time makes the requestor new, so the submission is never refused as a
        ' duplicate.
        Dim email = "tech-" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@example.com"
        Dim id = CInt(JObject.Parse(Api.Text(Submit(email)))("RequestId"))
        ' Verification sends the code CODE-{id}, for example CODE-42 for request 42.
        Assert.Equal(HttpStatusCode.OK, Move(id, "VerifiedEmail", New JObject From {{"RequestorEmail", email}, {"EventNotes", "CODE-" & id}}).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Move(id, "Pending").StatusCode)
        ' Approval carries the password for the account it creates.
        Assert.Equal(HttpStatusCode.OK, Move(id, "Approved", New JObject From {{"AccountPassword", PartnerTests.Password}}).StatusCode)
        Using db = Database.Context()
            ' The technician name is read from the request's event of type 5; Single fails unless
            ' approval wrote exactly one such event.
            technician = db.PAMRequestEvents.Where(Function(t) t.PAMRequestId = id And t.EventTypeId = 5).Select(Function(t) t.Username).Single()
        End Using
        Return id
    End Function

    <Fact>
    Public Sub RequestIsSubmittedOnceAndBadTypesAreRefused()
        Dim email = "tech-" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@example.com"
        Dim response = Submit(email)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim request = JObject.Parse(Api.Text(response))
        Assert.Equal("Deployment", CStr(request("Type")))
        Assert.Equal("dc10", CStr(request("DataCenterCode")))
        ' A second deployment request with the same email answers 409, while the same email with
        ' type cwms is accepted, so duplicates are judged per type.
        Assert.Equal(HttpStatusCode.Conflict, Submit(email).StatusCode)
        Assert.Equal(HttpStatusCode.OK, Submit(email, "cwms").StatusCode)
        ' An unknown request type answers 400, and notes may be left null.
        Assert.Equal(HttpStatusCode.BadRequest, Submit(email, "other").StatusCode)
        Assert.Equal(HttpStatusCode.OK, Submit("tech-" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@example.com", notes:=Nothing).StatusCode)
        ' The default sign-in user is refused with 403.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("POST", "PAM?RequestType=cwms", "{}", SignIn.WithToken(SignIn.Token())).StatusCode)
    End Sub

    <Fact>
    Public Sub EventsMailTheRequestorAndTheApproversAndApprovalMakesTheTechnician()
        Dim started = DateTime.UtcNow.AddSeconds(-1)
        Dim technician As String = Nothing
        Dim id = ApprovedRequest(technician)
        ' Mails are files in a .mail folder five levels above the test binaries; the write-time
        ' filter ignores mail left by earlier runs.
        Dim mails = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/.mail")).Where(Function(f) File.GetLastWriteTimeUtc(f) >= started).Select(Function(f) File.ReadAllText(f)).ToList()
        Assert.Contains(mails, Function(m) m.Contains("tech-") AndAlso m.Contains("Verification code"))
        Assert.Contains(mails, Function(m) m.Contains("pam.admin@example.com"))
        Dim detail = JObject.Parse(Api.Text(Api.Send("GET", "PAM/" & id, headers:=Requestor())))
        ' The history must hold these five event types, in this order.
        Assert.Equal({"Submitted", "VerifiedEmail", "Pending", "Approved", "AccountCreated"}, detail("Events").Select(Function(e) CStr(e("Type"))).ToArray())
        Assert.Equal("Approved", CStr(detail("Status")))
        Assert.False(String.IsNullOrEmpty(technician))
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "PAM", headers:=Requestor()))), Function(r) CInt(r("RequestId")) = id)
        Dim report = JArray.Parse(Api.Text(Api.Send("GET", "PAM/Report?StartDateTme=2020-01-01&EndDateTme=2099-01-01", headers:=Requestor())))
        ' The report has one row for each event, so this request appears five times.
        Assert.Equal(5, report.Where(Function(r) CInt(r("RequestId")) = id).Count())
        ' Approving the same request a second time is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Move(id, "Approved", New JObject From {{"AccountPassword", PartnerTests.Password}}).StatusCode)
    End Sub

    <Fact>
    Public Sub ActivationNeedsTheRequestHashAndTheCode()
        Dim technician As String = Nothing
        Dim id = ApprovedRequest(technician)
        Dim hash As String
        Using db = Database.Context()
            Dim e = db.PAMRequestEvents.Where(Function(t) t.PAMRequestId = id).OrderByDescending(Function(t) t.PAMRequestEventId).First()
            ' The request hash is rebuilt from the latest event: SHA-512 of EventBy, EventByIP,
            ' the event time as text, the type id and the request id, joined with no separator.
            hash = RalmeVan.Helpers.PAM.GenerateSHA512String(e.EventBy & e.EventByIP & e.EventDateTime.ToString & CStr(e.EventTypeId) & CStr(e.PAMRequestId))
            db.PAMActivationRequests.Add(New Data.PAMActivationRequest With {.PAMRequestId = id, .RequestHash = hash,
                .CodeHash = RalmeVan.Helpers.PAM.GenerateSHA512String("123456"), .CodeExpiration = DateTime.UtcNow})
            db.SaveChanges()
        End Using
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        Dim info = "{""ActivatedByIp"":""192.0.2.5"",""ActivationCode"":""CODE"",""AccountPassword"":""Passw0rd!x""}"
        ' A wrong code with the right hash, and then the right code with a wrong hash, are both
        ' refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", "PAM/Activate?RequestId=" & id & "&RequestHash=" & hash, info.Replace("CODE", "654321"), admin).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", "PAM/Activate?RequestId=" & id & "&RequestHash=x", info.Replace("CODE", "123456"), admin).StatusCode)
        ' Only the matching pair succeeds; it returns an address ending in @dc10.local, adds an
        ' event of type 6 and deletes the activation row.
        Dim response = Api.Send("PUT", "PAM/Activate?RequestId=" & id & "&RequestHash=" & hash, info.Replace("CODE", "123456"), admin)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.EndsWith("@dc10.local", JToken.Parse(Api.Text(response)).ToString())
        Using db = Database.Context()
            Assert.Equal(6, db.PAMRequestEvents.Where(Function(t) t.PAMRequestId = id).OrderByDescending(Function(t) t.PAMRequestEventId).First().EventTypeId)
            Assert.False(db.PAMActivationRequests.Any(Function(t) t.PAMRequestId = id))
        End Using
    End Sub

End Class
