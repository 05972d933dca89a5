Imports Newtonsoft.Json.Linq

''' <summary>The seeded Admin API user's token, and calls straight to the outside-services stand-in.</summary>
Public Module AdminSignIn
    ''' <summary>
    ''' Signs in as the seeded admin user with the shared seed password and a fixed key; the
    ''' optional partner code is passed straight through to SignIn.Token.
    ''' </summary>
    Public Function Token(Optional partnerCode As String = Nothing) As String
        Return SignIn.Token("adminuser", SignIn.SeedPassword, "a1f3a832e3b4b827fb145572aa033c99", partnerCode)
    End Function

    ''' <summary>
    ''' Calls the local service on port 8888 directly, bypassing Api and the program, and returns
    ''' the raw response body; .Result blocks until the call is done, so calls run in order.
    ''' </summary>
    Public Function StandIn(method As String, path As String, Optional body As String = Nothing) As String
        Using client As New HttpClient()
            Dim request As New HttpRequestMessage(New HttpMethod(method), "http://127.0.0.1:8888/" & path)
            If body IsNot Nothing Then request.Content = New StringContent(body, System.Text.Encoding.UTF8, "application/json")
            Return client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function
End Module

''' <summary>
''' Every test uses a new Guid as the subscription id, so subscriptions left by other runs never
''' match.
''' </summary>
Public Class MarketplaceTests

    <Fact>
    Public Sub UnpaidSubscriptionRefusesAPlanChange()
        Dim headers = SignIn.WithToken(AdminSignIn.Token("rvm"))
        Dim id = Guid.NewGuid().ToString()
        ' An id the external side has never seen still resolves, with status
        ' PendingFulfillmentStart.
        Assert.Equal("PendingFulfillmentStart", CStr(JObject.Parse(Api.Text(Api.Send("GET", $"Marketplace/azure/subscriptions/{id}", headers:=headers)))("saasSubscriptionStatus")))
        ' For that unpaid subscription, a plan change, a quantity change and an activation all
        ' answer 500.
        Assert.Equal(HttpStatusCode.InternalServerError, Api.Send("PATCH", $"Marketplace/azure/subscriptions/{id}/plans", "{""planId"":""premium""}", headers).StatusCode)
        Assert.Equal(HttpStatusCode.InternalServerError, Api.Send("PATCH", $"Marketplace/azure/subscriptions/{id}/quantity", "{""quantity"":4}", headers).StatusCode)
        Assert.Equal(HttpStatusCode.InternalServerError, Api.Send("POST", $"Marketplace/azure/subscriptions/{id}/activate", "{""planId"":""basic"",""quantity"":1}", headers).StatusCode)
        ' None of the refused calls may leave a local subscription row behind.
        Using db = Database.Context()
            Assert.False(db.MarketplaceSubscriptions.Any(Function(s) s.SubscriptionId = id))
        End Using
    End Sub

    <Fact>
    Public Sub PaidSubscriptionIsListedResolvedChangedAndCancelledWithEvents()
        Dim headers = SignIn.WithToken(AdminSignIn.Token("rvm"))
        Dim id = Guid.NewGuid().ToString()
        Dim tenant = Guid.NewGuid().ToString()
        ' The subscription is registered on the external side first, as Subscribed with quantity
        ' 2, token tk-{id} and a random tenant id, so the API can find it there.
        AdminSignIn.StandIn("POST", "_marketplace/subscriptions", $"{{""id"":""{id}"",""name"":""t"",""planId"":""basic"",""quantity"":2,""saasSubscriptionStatus"":""Subscribed"",""token"":""tk-{id}"",""beneficiary"":{{""tenantId"":""{tenant}""}}}}")
        Assert.Equal(HttpStatusCode.OK, Api.Send("POST", $"Marketplace/azure/subscriptions/{id}/activate", "{""planId"":""basic"",""quantity"":2}", headers).StatusCode)
        Using db = Database.Context()
            ' Activation creates the local row, taking the tenant id from the beneficiary and
            ' basic as the current plan.
            Dim local = db.MarketplaceSubscriptions.Single(Function(s) s.SubscriptionId = id)
            Assert.Equal(tenant, local.TenantId)
            Assert.Equal("basic", local.CurrentPlan)
        End Using

        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "Marketplace/azure/subscriptions", headers:=headers))), Function(s) CStr(s("id")) = id)
        ' The token registered above resolves back to the same subscription id, while an unknown
        ' token answers 400.
        Dim resolved = JObject.Parse(Api.Text(Api.Send("GET", $"Marketplace/azure/token?token=tk-{id}", headers:=headers)))
        Assert.Equal(id, CStr(resolved("existingSubscription")("subscription")("id")))
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("GET", "Marketplace/azure/token?token=unknown", headers:=headers).StatusCode)

        ' Both changes answer 202 Accepted, yet the plans GET that follows must already report
        ' premium and 5.
        Assert.Equal(HttpStatusCode.Accepted, Api.Send("PATCH", $"Marketplace/azure/subscriptions/{id}/plans", "{""planId"":""premium""}", headers).StatusCode)
        Assert.Equal(HttpStatusCode.Accepted, Api.Send("PATCH", $"Marketplace/azure/subscriptions/{id}/quantity", "{""quantity"":5}", headers).StatusCode)
        Dim plans = JObject.Parse(Api.Text(Api.Send("GET", $"Marketplace/azure/subscriptions/{id}/plans", headers:=headers)))
        Assert.Equal("premium", CStr(plans("planId")))
        Assert.Equal(5, CInt(plans("quantity")))
        Assert.Equal(HttpStatusCode.Accepted, Api.Send("DELETE", $"Marketplace/azure/subscriptions/{id}", headers:=headers).StatusCode)

        Dim events = JArray.Parse(Api.Text(Api.Send("GET", $"Marketplace/azure/subscriptions/{id}/events", headers:=headers)))
        ' Actions are sorted before the comparison, so the order in which events come back does
        ' not matter; each of the four calls must leave exactly one event.
        Assert.Equal({"Activate", "ChangePlan", "ChangeQuantity", "Unsubscribe"}, events.Select(Function(e) CStr(e("action"))).OrderBy(Function(a) a).ToArray())
    End Sub

End Class
