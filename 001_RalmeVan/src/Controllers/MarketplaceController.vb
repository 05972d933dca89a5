' Serves admin-only Web API endpoints for Azure SaaS marketplace subscriptions. The event listing
' reads stored rows from the local database. Every other action first gets an access token for the
' SaaS scope from Helpers.AzureAuthenticate and hands it to Helpers.Marketplace.Azure, which makes
' the marketplace call. Each request builds its own helpers, so no state is shared between calls.
' Patch and delete reply 202 Accepted once the helper call finishes, activation replies 200, and a
' failed purchase resolution is logged and returned as a 400 with guidance for the buyer.
Imports RalmeVan.Attributes
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Data.Entity
Imports RalmeVan.Data

Namespace Controllers

    ''' <summary>
    ''' No action carries a verb attribute, so the HTTP verb comes from the Web API naming
    ''' convention on each method name's prefix. That is how the shared route templates further down
    ''' still reach different actions.
    ''' </summary>
    <RoutePrefix("Marketplace")>
    Public Class MarketplaceController
        Inherits System.Web.Http.ApiController

        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <Route("azure/subscriptions/{subscriptionId}/events")>
        Public Function GetSasSSubscriptionEvents(<FromUri()> ByVal subscriptionId As String) As List(Of Models.Marketplace.Azure.SasSSubscriptionEvent)

            Dim response As New List(Of Models.Marketplace.Azure.SasSSubscriptionEvent)

            Using context = New Data.RalmeVanDbContext
                ' The inner join drops subscriptions that have no events, so an unknown or
                ' event-less subscriptionId returns an empty list, not an error. The match on
                ' SubscriptionId ignores case. AsNoTracking fits because the rows are only read
                ' and mapped.
                Dim av = (From t In context.MarketplaceSubscriptions.AsNoTracking
                          Join tEvents In context.MarketplaceSubscriptionEvents.AsNoTracking On t.MarketplaceSubscriptionId Equals tEvents.MarketplaceSubscriptionId
                          Where t.SubscriptionId.Equals(subscriptionId, StringComparison.InvariantCultureIgnoreCase)).ToList

                ' Each joined row becomes one event in the response, in the order the query
                ' returned them.
                For Each item In av
                    Dim sasEvent As New Models.Marketplace.Azure.SasSSubscriptionEvent
                    sasEvent.action = item.tEvents.Action
                    sasEvent.planid = item.tEvents.PlanId
                    ' The response model carries quantity as text, so the stored value is
                    ' converted with CStr; for example, 5 becomes "5".
                    sasEvent.quantity = CStr(item.tEvents.Quantity)
                    sasEvent.source = item.tEvents.Source
                    sasEvent.status = item.tEvents.Status
                    sasEvent.timestamp = item.tEvents.TimeStamp
                    response.Add(sasEvent)
                Next

            End Using

            Return response

        End Function

        <Route("azure/subscriptions")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        Public Async Function GetSasSSubscriptions() As Task(Of List(Of Models.Marketplace.Azure.SasSSubscription))
            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            ' A new token is requested on every call rather than cached across requests.
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Return Await helper.getSasSSubscriptionsAsync(token, "")

        End Function

        <Route("azure/subscriptions/{subscriptionId}")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        Public Async Function GetSasSSubscription(<FromUri()> ByVal subscriptionId As String) As Task(Of Models.Marketplace.Azure.SasSSubscription)
            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Return Await helper.getSasSSubscriptionAsync(token, subscriptionId)
        End Function

        <Route("azure/subscriptions/{subscriptionId}/plans")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        Public Async Function getSasSSubscriptionPlans(<FromUri()> ByVal subscriptionId As String) As Task(Of Models.Marketplace.Azure.SasSSubscription)
            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Return Await helper.getSasSSubscriptionAsync(token, subscriptionId)
        End Function

        <Route("azure/subscriptions/{subscriptionId}/plans")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <ReadWriteAccess>
        Public Async Function PatchSasSSubscriptionPlans(<FromUri()> ByVal subscriptionId As String, <FromBody()> ByVal subscriptionPlanUpdate As Models.Marketplace.Azure.subscriptionPlanUpdate) As Task(Of System.Net.Http.HttpResponseMessage)

            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Await helper.patchSasSSubscriptionPlanAsync(token, subscriptionId, subscriptionPlanUpdate)
            ' 202 is returned only after the helper's call completes. Any exception from the
            ' helper propagates instead of producing this response.
            Return Request.CreateResponse(HttpStatusCode.Accepted)

        End Function

        <Route("azure/subscriptions/{subscriptionId}/quantity")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <ReadWriteAccess>
        Public Async Function patchSasSSubscriptionQuantity(<FromUri()> ByVal subscriptionId As String, <FromBody()> ByVal subscriptionQTYUpdate As Models.Marketplace.Azure.subscriptionQTYUpdate) As Task(Of System.Net.Http.HttpResponseMessage)

            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Await helper.patchSasSSubscriptionQuantityAsync(token, subscriptionId, subscriptionQTYUpdate)
            Return Request.CreateResponse(HttpStatusCode.Accepted)

        End Function

        ''' <summary>
        ''' This shares its route template with GetSasSSubscription; the Delete name prefix is what
        ''' separates the two.
        ''' </summary>
        <Route("azure/subscriptions/{subscriptionId}")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <ReadWriteAccess>
        Public Async Function deleteSasSSubscription(<FromUri()> ByVal subscriptionId As String) As Task(Of System.Net.Http.HttpResponseMessage)

            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Await helper.deleteSasSSubscriptionAsync(token, subscriptionId)
            Return Request.CreateResponse(HttpStatusCode.Accepted)

        End Function

        ''' <summary>
        ''' The token query value is the marketplace purchase token, which is resolved to a
        ''' subscription. The access token for the SaaS scope is kept separately in tokenStr.
        ''' </summary>
        <Route("azure/token")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        Public Async Function getSasSToken(<FromUri()> ByVal token As String) As Task(Of Models.Marketplace.Azure.SasSSubscriptionResolve)

            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim tokenStr As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            Dim subscriptionDetail As Models.Marketplace.Azure.SasSSubscriptionResolve

            Try
                subscriptionDetail = Await helper.resolveSasSSubscriptionAsync(tokenStr, token)
            Catch ex As Exception
                GlobalExceptionLogger.LogManual(ex)
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "We couldn't identify this purchase, please reopen this SaaS subscription in Azure portal or in M365 Admin Center and click Configure Account or Manage Account button again."))
            End Try


            Return subscriptionDetail

        End Function

        ''' <summary>
        ''' Activates a resolved purchase for the caller's partner; the subscription's tenant is its
        ''' beneficiary's, as the marketplace gives it.
        ''' </summary>
        <Route("azure/subscriptions/{subscriptionId}/activate")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        Public Async Function PostSasSSubscriptionActivation(<FromUri()> ByVal subscriptionId As String, <FromBody()> ByVal SasSSubscriptionActivationInfo As Models.Marketplace.Azure.SasSSubscriptionActivationInfo) As Task(Of System.Net.Http.HttpResponseMessage)

            Dim helper As New Helpers.Marketplace.Azure
            Dim tHelper As New Helpers.AzureAuthenticate()
            Dim token As String = tHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.SaaS, "")
            ' The partner is taken from the caller's "Token" header. GetValues throws when that
            ' header is missing, and Single throws unless exactly one value is present.
            Dim partnerCode As String = (New authServices.TokenServices).GetPartnerCode(Request.Headers.GetValues("Token").Single)
            ' The subscription is fetched before activation so that the tenant passed on comes
            ' from the marketplace's own record, not from the request body.
            Dim subscription = Await helper.getSasSSubscriptionAsync(token, subscriptionId)
            ' If the subscription has no beneficiary, the null-conditional passes Nothing as the
            ' tenant id instead of throwing.
            Await helper.activateSasSSubscriptionAsync(token, subscriptionId, partnerCode, subscription.beneficiary?.tenantId, SasSSubscriptionActivationInfo)
            Return Request.CreateResponse(HttpStatusCode.OK)

        End Function

    End Class
End Namespace
