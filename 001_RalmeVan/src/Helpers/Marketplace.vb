' Wraps the Azure Marketplace SaaS fulfillment REST API and keeps a local record of subscriptions
' and their events. Each Azure method builds a URL from the base address and API version held as
' instance fields. It sends the request with the bearer access token the caller supplies, then
' reads the JSON reply with Json.NET, or writes a body serialized by JavaScriptSerializer. The
' plan, quantity, delete and activate calls log an event row through the shared
' createSubscriptionEvent, which only writes when a MarketplaceSubscriptions row with that id
' already exists. Because activateSasSSubscriptionAsync is what inserts that row, events for a
' subscription can only be recorded once it has been activated. StreamOne holds one token check
' against a separate service.
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure
Imports System.Dynamic
Imports System.IO
Imports System.Linq.Dynamic
Imports System.Net
Imports System.Net.Mail
Imports System.Web
Imports System.Web.Script.Serialization
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports RalmeVan.Models.Marketplace
Imports RalmeVan.Models.Marketplace.Azure
Imports Newtonsoft.Json
Imports Twilio
Imports Twilio.Exceptions
Imports Twilio.Rest.Api.V2010.Account

Namespace Helpers

    ''' <summary>
    ''' Outer holder for the shared event logger and the two marketplace client classes; it has no
    ''' state of its own.
    ''' </summary>
    Public Class Marketplace

        ''' <summary>
        ''' Appends one MarketplaceSubscriptionEvents row linked by the local
        ''' MarketplaceSubscriptionId key, not by the external subscription id passed in. Nothing
        ''' escapes this method: a missing subscription and any database error are both only logged,
        ''' so a caller whose remote call already succeeded never sees a failure here.
        ''' </summary>
        Shared Sub createSubscriptionEvent(subscriptionId As String, action As String, planId As String, quantity As Integer, source As String, status As String, timeStamp As Date)
            Try
                Using azDB As New RalmeVanDbContext
                    ' Read without tracking because only the local key is needed; the id is
                    ' matched ignoring case and the first matching row wins if there are several.
                    Dim mktplaceSubscription = azDB.MarketplaceSubscriptions.AsNoTracking.Where(Function(t) t.SubscriptionId.Equals(subscriptionId, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                    If mktplaceSubscription IsNot Nothing Then
                        Dim mktplaceSubscriptionEvent As New MarketplaceSubscriptionEvent
                        mktplaceSubscriptionEvent.Action = action
                        mktplaceSubscriptionEvent.MarketplaceSubscriptionId = mktplaceSubscription.MarketplaceSubscriptionId
                        mktplaceSubscriptionEvent.PlanId = planId
                        mktplaceSubscriptionEvent.Quantity = quantity
                        mktplaceSubscriptionEvent.Source = source
                        mktplaceSubscriptionEvent.Status = status
                        mktplaceSubscriptionEvent.TimeStamp = timeStamp
                        azDB.MarketplaceSubscriptionEvents.Add(mktplaceSubscriptionEvent)
                        azDB.SaveChanges()
                    Else
                        ' A missing parent row is reported as a logged exception rather than
                        ' thrown, so the event is simply dropped and the caller carries on.
                        GlobalExceptionLogger.LogManual(New Exception($"Subscription NOT FOUND in MarketplaceSubscriptions table. Action={action} PlanId={planId} quantity={quantity} subscriptionId={subscriptionId} status={status}"))
                    End If
                End Using
            Catch ex As Exception
                ' Covers failures from the lookup, the insert and SaveChanges alike.
                GlobalExceptionLogger.LogManual(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Client for the Azure SaaS endpoints. Its URL parts are instance fields, so callers need
        ''' an instance, and every method opens its own request and its own database context.
        ''' </summary>
        Public Class Azure
            ''' <summary>
            ''' Base address ends with a slash, so each method appends its path straight after it.
            ''' </summary>
            Dim azureMarketplaceApi As String = "https://marketplaceapi.microsoft.com/api/saas/"
            ''' <summary>
            ''' Sent as the api-version query value on every URL built here; nextLink URLs from
            ''' paging bring their own.
            ''' </summary>
            Dim azureMarketplaceApiVersion As String = "2018-08-31"

            ''' <summary>
            ''' Builds the user-facing suspension notice for a data center from three reads: the
            ''' first subscription bound to that data center, the first of its events whose Action
            ''' equals Suspended, and the data center row for Location and DataCenterCode. Returns
            ''' an empty string when no subscription is bound to the data center. Single throws
            ''' unless exactly one data center row matches.
            ''' </summary>
            Public Function getSuspendedStatusDetail(dataCenterId As Integer) As String
                Using azDB As New RalmeVanDbContext
                    Dim mktplaceSubscription = azDB.MarketplaceSubscriptions.AsNoTracking.Where(Function(t) t.DataCenterId = dataCenterId).FirstOrDefault
                    ' No ordering is applied, so which Suspended event counts as first is left to
                    ' the database.
                    Dim mktplaceSubscriptionSuspendEvent = azDB.MarketplaceSubscriptionEvents.AsNoTracking.Where(Function(t) t.MarketplaceSubscriptionId = mktplaceSubscription.MarketplaceSubscriptionId).Where(Function(t) t.Action.Equals("Suspended")).FirstOrDefault
                    Dim dradario_DataCenter = azDB.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterId = dataCenterId).Single
                    If mktplaceSubscription IsNot Nothing Then
                        ' The 30 days are only stated in the text relative to the event TimeStamp;
                        ' nothing here computes a deadline. For example, Location "East" with code
                        ' "E1" renders as "East (E1)".
                        Return $"Your Azure Marketplace order for {mktplaceSubscription.CurrentPlan} subscription has been suspended by Microsoft. Please navigate to the Azure Marketplace to process payment. If you do not process payment to Microsoft (within 30 days of {mktplaceSubscriptionSuspendEvent.TimeStamp}) your VMs will remain, but the VDS deployment {dradario_DataCenter.Location} ({dradario_DataCenter.DataCenterCode}) will be removed and you will no longer be able to manage this deployment via VDS."
                    Else
                        Return ""
                    End If

                End Using
            End Function

            ''' <summary>
            ''' Exchanges the marketplace token for the subscription it refers to, then checks
            ''' whether the same beneficiary tenant already has a live local subscription. If it
            ''' does, the reply is enriched with the current remote subscription, partner details
            ''' and any assigned data center codes so the caller can tell a new purchase from an
            ''' existing one.
            ''' </summary>
            Public Async Function resolveSasSSubscriptionAsync(SasSAccessToken As String, marketPlaceToken As String) As Task(Of SasSSubscriptionResolve)

                Dim sasSSubscriptionResolve As SasSSubscriptionResolve

                Dim requestResolve = New Uri($"{azureMarketplaceApi}subscriptions/resolve?api-version={azureMarketplaceApiVersion}")
                Dim webRequestResolve = CType(WebRequest.Create(requestResolve), HttpWebRequest)
                webRequestResolve.Method = "POST"
                ' The POST carries no body, so a zero length is declared explicitly for the
                ' request to be sent.
                webRequestResolve.ContentLength = 0
                webRequestResolve.ContentType = "application/json"
                webRequestResolve.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                ' The marketplace token travels in its own header, separate from the bearer access
                ' token.
                webRequestResolve.Headers.Add("x-ms-marketplace-token", marketPlaceToken)
                Dim webResponseResolve As WebResponse = Await webRequestResolve.GetResponseAsync
                Dim readStreamResolve As Stream = webResponseResolve.GetResponseStream
                Dim responseFromServerResolve As String
                sasSSubscriptionResolve = Nothing
                Using readerResolve As New StreamReader(readStreamResolve)
                    responseFromServerResolve = readerResolve.ReadToEnd
                    sasSSubscriptionResolve = JsonConvert.DeserializeObject(Of SasSSubscriptionResolve)(responseFromServerResolve)
                End Using

                Using azDB As New RalmeVanDbContext
                    ' Matches on the beneficiary tenant ignoring case and skips rows flagged
                    ' Unsubscribed; the first match is used.
                    Dim mktplaceSubscription = azDB.MarketplaceSubscriptions.AsNoTracking.Where(Function(t) (t.TenantId.Equals(sasSSubscriptionResolve.subscription.beneficiary.tenantId, StringComparison.InvariantCultureIgnoreCase)) And t.Unsubscribed = False).FirstOrDefault
                    If mktplaceSubscription IsNot Nothing Then
                        sasSSubscriptionResolve.existingSubscription = New existingSubscription
                        With sasSSubscriptionResolve.existingSubscription
                            ' A second remote call, made with the same access token, to fetch the
                            ' subscription's current state.
                            .subscription = Await getSasSSubscriptionAsync(SasSAccessToken, mktplaceSubscription.SubscriptionId)
                            ' Partner is resolved from the stored PartnerId through its code;
                            ' First throws if the lookup yields nothing.
                            .partner = Utilities.GetPartnerDetails(0, Utilities.GetPartnerCode(mktplaceSubscription.PartnerId)).First
                            ' Zero means no data center has been assigned yet, which is how
                            ' activation stores it, so the code is left unset.
                            If mktplaceSubscription.DataCenterId <> 0 Then .dataCenterCode = DataCenter.GetDataCenterCode(mktplaceSubscription.DataCenterId)
                            ' Same zero-means-unassigned rule for the provisioning record.
                            If mktplaceSubscription.DataCenterProvisioningId <> 0 Then .dataCenterProvisioningCode = DataCenterProvisionings.GetDataCenterCode(mktplaceSubscription.DataCenterProvisioningId)
                        End With
                    End If
                End Using

                Return sasSSubscriptionResolve

            End Function

            ''' <summary>
            ''' Returns every subscription visible to the token by following nextLink pages
            ''' recursively. With three pages, the first call recurses into page two, which recurses
            ''' into page three. Each level appends the deeper result to its own list, so the pages
            ''' come back in service order as one list.
            ''' </summary>
            Public Async Function getSasSSubscriptionsAsync(SasSAccessToken As String, Optional nextLink As String = "") As Task(Of List(Of SasSSubscription))

                Dim requestSSubscriptions As Uri
                If String.IsNullOrWhiteSpace(nextLink) Then
                    requestSSubscriptions = New Uri($"{azureMarketplaceApi}subscriptions?api-version={azureMarketplaceApiVersion}")
                Else
                    ' A nextLink is used as a complete URI, with no base address or version added.
                    requestSSubscriptions = New Uri(nextLink)
                End If
                Dim webRequestSSubscriptions = CType(WebRequest.Create(requestSSubscriptions), HttpWebRequest)
                webRequestSSubscriptions.Method = "GET"
                webRequestSSubscriptions.ContentType = "application/json"
                webRequestSSubscriptions.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseSSubscriptions As WebResponse = Await webRequestSSubscriptions.GetResponseAsync
                Dim readStreamSSubscription As Stream = webResponseSSubscriptions.GetResponseStream
                Dim SasSSubscriptions As SasSSubscriptions = Nothing
                Dim responseFromServerSasSSubscriptions As String
                Using readerSasSSubscriptions As New StreamReader(readStreamSSubscription)
                    responseFromServerSasSSubscriptions = readerSasSSubscriptions.ReadToEnd
                    SasSSubscriptions = JsonConvert.DeserializeObject(Of SasSSubscriptions)(responseFromServerSasSSubscriptions)
                End Using

                ' Recursion stops at the first page whose nextLink is empty or whitespace.
                If Not String.IsNullOrWhiteSpace(SasSSubscriptions.nextLink) Then
                    SasSSubscriptions.subscriptions.AddRange(Await getSasSSubscriptionsAsync(SasSAccessToken, SasSSubscriptions.nextLink))
                End If

                Return SasSSubscriptions.subscriptions

            End Function

            ''' <summary>
            ''' Fetches one subscription by id and returns the deserialized body as-is.
            ''' </summary>
            Public Async Function getSasSSubscriptionAsync(SasSAccessToken As String, subscriptionId As String) As Task(Of SasSSubscription)

                Dim requestSubscription = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestSubscription = CType(WebRequest.Create(requestSubscription), HttpWebRequest)
                webRequestSubscription.Method = "GET"
                webRequestSubscription.ContentType = "application/json"
                webRequestSubscription.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseSubscription As WebResponse = Await webRequestSubscription.GetResponseAsync
                Dim readStreamSubscription As Stream = webResponseSubscription.GetResponseStream
                Dim sasSSubscription As SasSSubscription
                Dim responseFromServer As String
                sasSSubscription = Nothing
                Using readerSubscription As New StreamReader(readStreamSubscription)
                    responseFromServer = readerSubscription.ReadToEnd
                    sasSSubscription = JsonConvert.DeserializeObject(Of SasSSubscription)(responseFromServer)
                End Using

                Return sasSSubscription

            End Function

            ''' <summary>
            ''' The service wraps the plans in an object; only its plans list is returned.
            ''' </summary>
            Public Async Function getSasSSubscriptionPlansAsync(SasSAccessToken As String, subscriptionId As String) As Task(Of List(Of subscriptionPlan))

                Dim requestSPlans = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}/listAvailablePlans?api-version={azureMarketplaceApiVersion}")
                Dim webRequestSubscriptionPlans = CType(WebRequest.Create(requestSPlans), HttpWebRequest)
                webRequestSubscriptionPlans.Method = "GET"
                webRequestSubscriptionPlans.ContentType = "application/json"
                webRequestSubscriptionPlans.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseSubscriptionPlans As WebResponse = Await webRequestSubscriptionPlans.GetResponseAsync
                Dim readStream As Stream = webResponseSubscriptionPlans.GetResponseStream
                Dim subscriptionplans As subscriptionPlans
                Dim responseFromServer As String
                subscriptionplans = Nothing
                Using reader As New StreamReader(readStream)
                    responseFromServer = reader.ReadToEnd
                    subscriptionplans = JsonConvert.DeserializeObject(Of subscriptionPlans)(responseFromServer)
                End Using
                Return subscriptionplans.plans

            End Function

            ''' <summary>
            ''' Requests a plan change with a PATCH whose body is the serialized update. It then
            ''' records a ChangePlan event with status PendingChangePlan, passing quantity 0 because
            ''' a plan change carries no quantity.
            ''' </summary>
            Public Async Function patchSasSSubscriptionPlanAsync(SasSAccessToken As String, subscriptionId As String, subscriptionPlanUpdate As subscriptionPlanUpdate) As Task

                Dim requestPatchSubscription = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestPatchSubscription = CType(WebRequest.Create(requestPatchSubscription), HttpWebRequest)
                webRequestPatchSubscription.Method = "PATCH"
                webRequestPatchSubscription.ContentType = "application/json"
                webRequestPatchSubscription.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                ' The body must be fully written and the stream closed by disposing the writer
                ' before GetResponseAsync sends the request.
                Using writerPatchSubscription As New StreamWriter(webRequestPatchSubscription.GetRequestStream)
                    Dim json As String = (New JavaScriptSerializer).Serialize(subscriptionPlanUpdate)
                    writerPatchSubscription.Write(json)
                End Using
                Dim webResponseSubscriptionPatched As WebResponse = Await webRequestPatchSubscription.GetResponseAsync
                Dim location() As String = webResponseSubscriptionPatched.Headers.GetValues("Operation-Location")
                ' Closing the response releases the connection, since the body is not read.
                webResponseSubscriptionPatched.Close()
                ' Only reached after the PATCH returned success; HttpWebRequest throws
                ' WebException on error status codes, so a rejected change logs no event.
                createSubscriptionEvent(subscriptionId, "ChangePlan", subscriptionPlanUpdate.planId, 0, "RalmeVan", "PendingChangePlan", Date.UtcNow)

            End Function

            ''' <summary>
            ''' Same flow as the plan change but for seat quantity; the event gets an empty plan id
            ''' and the requested quantity.
            ''' </summary>
            Public Async Function patchSasSSubscriptionQuantityAsync(SasSAccessToken As String, subscriptionId As String, subscriptionQTYUpdate As subscriptionQTYUpdate) As Task

                Dim requestPatchSubscription = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestPatchSubscription = CType(WebRequest.Create(requestPatchSubscription), HttpWebRequest)
                webRequestPatchSubscription.Method = "PATCH"
                webRequestPatchSubscription.ContentType = "application/json"
                webRequestPatchSubscription.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Using writerPatchSubscription As New StreamWriter(webRequestPatchSubscription.GetRequestStream)
                    Dim json As String = (New JavaScriptSerializer).Serialize(subscriptionQTYUpdate)
                    writerPatchSubscription.Write(json)
                End Using
                Dim webResponseSubscriptionPatched As WebResponse = Await webRequestPatchSubscription.GetResponseAsync
                Dim location() As String = webResponseSubscriptionPatched.Headers.GetValues("Operation-Location")
                webResponseSubscriptionPatched.Close()
                createSubscriptionEvent(subscriptionId, "ChangeQuantity", "", subscriptionQTYUpdate.quantity, "RalmeVan", "PendingChangeQuantity", Date.UtcNow)

            End Function

            ''' <summary>
            ''' Asks the service to cancel the subscription and logs a PendingUnsubscribe event. The
            ''' local Unsubscribed flag is not touched here.
            ''' </summary>
            Public Async Function deleteSasSSubscriptionAsync(SasSAccessToken As String, subscriptionId As String) As Task

                Dim requestDeleteSubscription = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestDeleteSubscription = CType(WebRequest.Create(requestDeleteSubscription), HttpWebRequest)
                webRequestDeleteSubscription.Method = "DELETE"
                webRequestDeleteSubscription.ContentType = "application/json"
                webRequestDeleteSubscription.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseDelete As WebResponse = Await webRequestDeleteSubscription.GetResponseAsync
                Dim location() As String = webResponseDelete.Headers.GetValues("Operation-Location")
                webResponseDelete.Close()
                createSubscriptionEvent(subscriptionId, "Unsubscribe", "", 0, "RalmeVan", "PendingUnsubscribe", Date.UtcNow)

            End Function

            ''' <summary>
            ''' Activates the subscription remotely with the plan and quantity from the activation
            ''' info. Only after that succeeds does it insert the local MarketplaceSubscriptions row
            ''' and then log the Activate event. If the remote call throws, nothing is written
            ''' locally.
            ''' </summary>
            Public Async Function activateSasSSubscriptionAsync(SasSAccessToken As String, subscriptionId As String, partnerCode As String, tenantId As String, SasSSubscriptionActivationInfo As SasSSubscriptionActivationInfo) As Task

                Dim requestActivate = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}/activate?api-version={azureMarketplaceApiVersion}")
                Dim webRequestActivateSubscription = CType(WebRequest.Create(requestActivate), HttpWebRequest)
                webRequestActivateSubscription.Method = "POST"
                webRequestActivateSubscription.ContentType = "application/json"
                webRequestActivateSubscription.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Using writerPatchSubscription As New StreamWriter(webRequestActivateSubscription.GetRequestStream)
                    Dim json As String = (New JavaScriptSerializer).Serialize(SasSSubscriptionActivationInfo)
                    writerPatchSubscription.Write(json)
                End Using
                Dim webResponseSubscriptionActivated As WebResponse = Await webRequestActivateSubscription.GetResponseAsync
                ' Closed unread; success is all that matters here.
                webResponseSubscriptionActivated.Close()

                Using azDB As New RalmeVanDbContext
                    Dim mktplaceSubscription As New MarketplaceSubscription
                    mktplaceSubscription.CurrentPlan = SasSSubscriptionActivationInfo.planId
                    mktplaceSubscription.CurrentQuantity = SasSSubscriptionActivationInfo.quantity
                    ' Zero marks both data center links as unassigned; the resolve method checks
                    ' for zero before looking up codes.
                    mktplaceSubscription.DataCenterId = 0
                    mktplaceSubscription.DataCenterProvisioningId = 0
                    mktplaceSubscription.MarketplaceType = "Azure"
                    ' The partner code from the caller is turned into the stored numeric
                    ' PartnerId.
                    mktplaceSubscription.PartnerId = Utilities.GetPartnerId(partnerCode)
                    mktplaceSubscription.TenantId = tenantId
                    mktplaceSubscription.SubscriptionId = subscriptionId
                    mktplaceSubscription.Suspended = False
                    mktplaceSubscription.Unsubscribed = False
                    azDB.MarketplaceSubscriptions.Add(mktplaceSubscription)
                    azDB.SaveChanges()
                End Using
                ' Must follow SaveChanges, because createSubscriptionEvent looks up the row just
                ' inserted and would otherwise only log it as not found.
                createSubscriptionEvent(subscriptionId, "Activate", SasSSubscriptionActivationInfo.planId, SasSSubscriptionActivationInfo.quantity, "RalmeVan", "Activate", Date.UtcNow)

            End Function

            ''' <summary>
            ''' Reads the state of one long-running operation for a subscription, addressed by
            ''' subscription id and operation id.
            ''' </summary>
            Public Async Function getSasSSubscriptionOperationStatusAsync(SasSAccessToken As String, subscriptionId As String, operationId As String) As Task(Of SasSSubscriptionOperationStatus)

                Dim requestSSubscriptionOperation = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}/operations/{operationId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestOperations = CType(WebRequest.Create(requestSSubscriptionOperation), HttpWebRequest)
                webRequestOperations.Method = "GET"
                webRequestOperations.ContentType = "application/json"
                webRequestOperations.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseOperation As WebResponse = Await webRequestOperations.GetResponseAsync
                Dim readStreamOperation As Stream = webResponseOperation.GetResponseStream
                Dim SasSSubscriptionOperationStatus As SasSSubscriptionOperationStatus
                Dim responseFromServer As String
                SasSSubscriptionOperationStatus = Nothing
                Using readerOperation As New StreamReader(readStreamOperation)
                    responseFromServer = readerOperation.ReadToEnd
                    SasSSubscriptionOperationStatus = JsonConvert.DeserializeObject(Of SasSSubscriptionOperationStatus)(responseFromServer)
                End Using

                Return SasSSubscriptionOperationStatus

            End Function

            ''' <summary>
            ''' Reports a status back for an operation by PATCHing a body that holds only that
            ''' status string. Nothing is logged locally and the reply is not read.
            ''' </summary>
            Public Async Function patchSasSSubscriptionOperationStatusAsync(SasSAccessToken As String, subscriptionId As String, operationId As String, status As String) As Task

                Dim requestPatchOperation As New SasSSubscriptionOperationStatusUpdate
                requestPatchOperation.status = status
                Dim requestSSubscriptionOperation = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}/operations/{operationId}?api-version={azureMarketplaceApiVersion}")
                Dim webRequestPatchOperations = CType(WebRequest.Create(requestSSubscriptionOperation), HttpWebRequest)
                webRequestPatchOperations.Method = "PATCH"
                webRequestPatchOperations.ContentType = "application/json"
                webRequestPatchOperations.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Using writerPatchSubscription As New StreamWriter(webRequestPatchOperations.GetRequestStream)
                    Dim json As String = (New JavaScriptSerializer).Serialize(requestPatchOperation)
                    writerPatchSubscription.Write(json)
                End Using
                ' The empty Using sends the request and disposes the response at once; an error
                ' status still surfaces as a WebException.
                Using webResponseOperationPatch As WebResponse = Await webRequestPatchOperations.GetResponseAsync
                End Using
            End Function

            ''' <summary>
            ''' Lists the operations recorded for a subscription. The raw reply is also echoed to
            ''' the console before it is deserialized.
            ''' </summary>
            Public Async Function getSasSSubscriptionOperationsAsync(SasSAccessToken As String, subscriptionId As String) As Task(Of SasSSubscriptionOperations)

                Dim requestSSubscriptionOperations = New Uri($"{azureMarketplaceApi}subscriptions/{subscriptionId}/operations?api-version={azureMarketplaceApiVersion}")
                Dim webRequestOperations = CType(WebRequest.Create(requestSSubscriptionOperations), HttpWebRequest)
                webRequestOperations.Method = "GET"
                webRequestOperations.ContentType = "application/json"
                webRequestOperations.Headers.Add("Authorization", $"{"Bearer"} {SasSAccessToken}")
                Dim webResponseOperation As WebResponse = Await webRequestOperations.GetResponseAsync
                Dim readStreamOperation As Stream = webResponseOperation.GetResponseStream
                Dim SasSSubscriptionOperations As SasSSubscriptionOperations
                Dim responseFromServer As String
                SasSSubscriptionOperations = Nothing
                Using readerOperation As New StreamReader(readStreamOperation)
                    responseFromServer = readerOperation.ReadToEnd
                    Console.WriteLine(responseFromServer)
                    SasSSubscriptionOperations = JsonConvert.DeserializeObject(Of SasSSubscriptionOperations)(responseFromServer)
                End Using

                Return SasSSubscriptionOperations

            End Function

        End Class

        ''' <summary>
        ''' Client for a separate token service whose base address comes from APIUrls.StreamOneAPI.
        ''' </summary>
        Public Class StreamOne

            ''' <summary>
            ''' Sends the token to the tokenizer endpoint and returns True only when the reply body
            ''' equals "ok" exactly, with no trimming or case folding, so "ok" with a trailing
            ''' newline counts as a failure. Both outcomes are logged.
            ''' </summary>
            Public Async Function validateTokenAsync(token As String) As Task(Of Boolean)

                Dim requestToken = New Uri($"{APIUrls.StreamOneAPI}tokenizer/auth.php?token={token}&task=authorize")
                Dim webRequestToken = CType(WebRequest.Create(requestToken), HttpWebRequest)
                webRequestToken.Method = "GET"
                webRequestToken.ContentType = "application/json"
                Dim webResponseToken As WebResponse = Await webRequestToken.GetResponseAsync
                Dim readStreamToken As Stream = webResponseToken.GetResponseStream
                Dim reponseFromServer As String
                Using reader As New StreamReader(readStreamToken)
                    reponseFromServer = reader.ReadToEnd
                End Using
                If reponseFromServer = "ok" Then
                    GlobalExceptionLogger.LogManual(New Exception("Validated Token"))
                    Return True
                Else
                    GlobalExceptionLogger.LogManual(New Exception("FAILED to validate Token"))
                    Return False
                End If
            End Function

        End Class

    End Class
End Namespace
