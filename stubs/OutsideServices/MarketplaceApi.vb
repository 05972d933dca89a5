' Stands in for the Azure Marketplace SaaS fulfilment API, https://marketplaceapi.microsoft.com/api/saas
' (Helpers/Marketplace.Azure): subscriptions (list, get, listAvailablePlans, resolve, PATCH plan or
' quantity, activate, DELETE). It is billing: a subscription nobody has set answers as unpaid
' ("PendingFulfillmentStart", no plan change or activation allowed). A test sets a subscription with
' POST http://127.0.0.1:8888/_marketplace/subscriptions and the subscription's JSON (its "id",
' "saasSubscriptionStatus", ...; an optional "token" is what resolve accepts for it). Calls need a
' bearer token from the login.microsoftonline.com stand-in.
Imports Newtonsoft.Json.Linq

Public Class MarketplaceApi
    Inherits Handler

    Private ReadOnly Subscriptions As New Concurrent.ConcurrentDictionary(Of String, JObject)(StringComparer.OrdinalIgnoreCase)

    Public Overrides Function Handle(request As Request) As Response
        If request.Path = "/_marketplace/subscriptions" AndAlso request.Method = "POST" Then
            Dim set1 = JObject.Parse(request.Body)
            Subscriptions(CStr(set1("id"))) = set1
            Return Response.Json(200, set1)
        End If
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If parts.Length < 3 OrElse parts(0) <> "api" OrElse parts(1) <> "saas" OrElse parts(2) <> "subscriptions" Then Return Nothing
        Dim auth = request.Header("Authorization")
        If Not auth.StartsWith("Bearer ") OrElse Not LoginMicrosoftOnline.Tokens.ContainsKey(auth.Substring(7)) Then
            Return Response.Json(401, New JObject From {{"error", New JObject From {{"code", "Unauthorized"}, {"message", "The bearer token is missing or not valid."}}}})
        End If
        If parts.Length = 3 AndAlso request.Method = "GET" Then
            Return Response.Json(200, New JObject From {{"subscriptions", New JArray(Subscriptions.Values.Select(AddressOf Shown))}, {"@nextLink", Nothing}})
        End If
        If parts.Length = 4 AndAlso parts(3) = "resolve" AndAlso request.Method = "POST" Then
            Dim found = Subscriptions.Values.FirstOrDefault(Function(s) CStr(s("token")) <> "" AndAlso CStr(s("token")) = request.Header("x-ms-marketplace-token"))
            If found Is Nothing Then Return Response.Json(400, New JObject From {{"error", New JObject From {{"code", "BadArgument"}, {"message", "The marketplace token is not valid."}}}})
            Return Response.Json(200, New JObject From {{"id", found("id")}, {"subscriptionName", found("name")}, {"offerId", found("offerId")},
                {"planId", found("planId")}, {"quantity", found("quantity")}, {"subscription", Shown(found)}})
        End If
        ' An unknown id is created here as unpaid, where the real API answers 404 for a
        ' subscription it does not have.
        Dim subscription = Subscriptions.GetOrAdd(parts(3), Function(id) New JObject From {{"id", id}, {"name", id}, {"publisherId", "ralmevan"},
            {"offerId", "ralmevan-vds"}, {"planId", "basic"}, {"quantity", 0}, {"saasSubscriptionStatus", "PendingFulfillmentStart"},
            {"allowedCustomerOperations", New JArray("Read")}, {"sessionMode", "None"}})
        If parts.Length = 5 AndAlso parts(4) = "listAvailablePlans" AndAlso request.Method = "GET" Then
            Return Response.Json(200, New JObject From {{"plans", New JArray(New JObject From {{"planId", "basic"}, {"displayName", "Basic"}, {"isPrivate", False}},
                New JObject From {{"planId", "premium"}, {"displayName", "Premium"}, {"isPrivate", False}})}})
        End If
        ' Activation merges the body as PATCH does and never sets "Subscribed", unlike the real
        ' activate, which moves a PendingFulfillmentStart subscription to Subscribed.
        Dim activate = parts.Length = 5 AndAlso parts(4) = "activate" AndAlso request.Method = "POST" ' takes the plan and quantity as a PATCH does
        If parts.Length <> 4 AndAlso Not activate Then Return Nothing
        Select Case If(activate, "PATCH", request.Method)
            Case "GET"
                Return Response.Json(200, Shown(subscription))
            Case "PATCH"
                If CStr(subscription("saasSubscriptionStatus")) <> "Subscribed" Then
                    Return Response.Json(400, New JObject From {{"error", New JObject From {{"code", "BadArgument"}, {"message", $"The subscription is {subscription("saasSubscriptionStatus")}: it has not been paid for."}}}})
                End If
                For Each field In JObject.Parse(request.Body).Properties()
                    subscription(field.Name) = field.Value
                Next
            Case "DELETE"
                subscription("saasSubscriptionStatus") = "Unsubscribed"
            Case Else
                Return Nothing
        End Select
        Dim reply = Response.Json(202, New JObject())
        ' No operations path is served, so polling this location gets the 404 reply, whereas the
        ' real API reports the operation's status there.
        reply.Headers("Operation-Location") = $"https://marketplaceapi.microsoft.com/api/saas/subscriptions/{parts(3)}/operations/{Guid.NewGuid()}?api-version=2018-08-31"
        Return reply
    End Function

    Private Shared Function Shown(subscription As JObject) As JObject
        Dim copy = CType(subscription.DeepClone(), JObject)
        copy.Remove("token")
        Return copy
    End Function
End Class
