' Stores a partner's Authorize.Net and Zuora billing identifiers on its reseller record, found by
' case-insensitive code, and swaps its saved Zuora subscription list for the one sent.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.WebApi.ActionResults
Imports RalmeVan.Models.Partners
Imports RalmeVan.WebApi.Filters
Imports Twilio.Rest.Api.V2010.Account

Namespace Controllers
    Partial Public Class PartnerController
        Inherits ApiController

        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <OverrideActionFilters>
        <Route("Billing/{PartnerCode}")>
        Public Function PutPartnerBilling(<FromUri> ByVal PartnerCode As String, <FromBody> ByVal BillingInfo As Models.Partners.BillingInfo)
            Using db As New RalmeVan.Data.RalmeVanDbContext
                Dim ResellerName As dradario_Reseller = db.dradario_Reseller.FirstOrDefault(Function(t) t.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase))
                ' An unknown partner code returns 404 before anything is changed.
                If ResellerName Is Nothing Then Return Request.CreateResponse(HttpStatusCode.NotFound)
                ' These ids are overwritten unconditionally, so a body that omits one clears the
                ' stored value.
                ResellerName.AuthorizeNetCustomerPaymentProfileId = BillingInfo.AuthorizeNetCustomerPaymentProfileId
                ResellerName.AuthorizeNetCustomerProfileId = BillingInfo.AuthorizeNetCustomerProfileId
                ResellerName.ZuoraId = BillingInfo.ZuoraId
                ' A null or empty subscription list keeps the existing rows; only a non-empty list
                ' replaces them.
                If BillingInfo.ZuoraSubscriptions IsNot Nothing AndAlso BillingInfo.ZuoraSubscriptions.Count > 0 Then
                    db.ZuoraSubscriptions.RemoveRange(db.ZuoraSubscriptions.Where(Function(t) t.PartnerId = ResellerName.ID))
                    ' The deletion is saved first, and the later save then commits the new rows
                    ' along with the id changes.
                    db.SaveChanges()
                    For Each subid In BillingInfo.ZuoraSubscriptions
                        Dim [sub] As New RalmeVan.Data.ZuoraSubscription
                        [sub].PartnerId = ResellerName.ID
                        [sub].SubscriptionId = subid
                        db.ZuoraSubscriptions.Add([sub])
                    Next
                End If
                db.SaveChanges()
            End Using
            Return Request.CreateResponse(HttpStatusCode.OK)
        End Function

    End Class
End Namespace
