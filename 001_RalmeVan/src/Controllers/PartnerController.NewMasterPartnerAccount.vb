' Creates a master partner account through an admin-only Web API route, with an optional
' Authorize.Net customer profile for card billing. The request is validated first. When payment
' info is present, a customer profile is created and its first payment profile Id is read before
' the partner is created. If partner creation fails, that customer profile is deleted again. On
' success, the profile is updated with the new partner code, both Ids are written to the matching
' reseller row, and the partner code is returned with 201 Created.
Option Explicit On
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.Email
Imports RalmeVan.Enums
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports RalmeVan.Models.Partners
Imports RalmeVan.Utilities
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.WebApi.GlobalVariables

Namespace Controllers

    Partial Public Class PartnerController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' OverrideActionFilters stops action filters set at higher scopes from running here, so
        ''' only the authorization and admin-role attributes placed on this action apply.
        ''' </summary>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <OverrideActionFilters>
        <Route("Master")>
        Async Function PostNewMasterPartner(Account As NewMasterPartner) As Task(Of HttpResponseMessage)

            ' The partner code from the helper links three things: the Authorize.Net profile
            ' update, the reseller row lookup and the response body.
            Dim PartnerCode As String

            'validate
            Dim validator As New Validators.Partner
            ' An empty or whitespace result means the account passed validation; any other text is
            ' returned as the 400 error message.
            Dim validatorResult As String = validator.ValidateAccount(Account)

            ' ensure validation passed
            If Not String.IsNullOrWhiteSpace(validatorResult) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, validatorResult))

            ' create credit card customer profile (if needed)
            Dim authNet As New AuthorizeNet()
            ' Both stay at their defaults when no payment info is sent, and every later read of
            ' them sits behind the same PaymentInfo check.
            Dim authorizeNetResponse As AuthorizeNetCreateProfile.Response = Nothing
            Dim paymentProfileId As String = ""
            If Account.PaymentInfo IsNot Nothing Then
                ' create cc profile
                authorizeNetResponse = Await authNet.CreateAccountAsync(Account)
                ' ensure success
                If String.Compare(authorizeNetResponse.messages.resultCode, "Error") = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, authorizeNetResponse.messages.message.ElementAt(0).text))
                ' get the default payment profile Id
                Dim getProfileResponse = Await authNet.GetCustomerPaymentProfileIDAsync(authorizeNetResponse.customerProfileID)
                ' ensure success
                If String.Compare(getProfileResponse.messages.resultCode, "Error") = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, getProfileResponse.messages.message.ElementAt(0).text))
                ' Only the first payment profile is used, and ElementAt(0) throws if the returned
                ' list is empty.
                paymentProfileId = getProfileResponse.profile.paymentProfiles.ElementAt(0).customerPaymentProfileId
            End If

            ' create partner account
            Dim partnerHelper As New Helpers.Partner
            Dim partnerResponse = partnerHelper.CreateMasterPartner(Account, "")
            Dim errorMessage As String = partnerResponse.ErrorMessage
            Dim success As Boolean = partnerResponse.Success
            PartnerCode = partnerResponse.PartnerCode

            ' partner creation failed
            If Not success Then
                ' delete authorizenet customer profile?
                If Account.PaymentInfo IsNot Nothing Then
                    ' This rollback stops a failed partner creation from leaving an orphaned
                    ' customer profile; if the delete also fails, the error combines the deletion
                    ' message with the partner error.
                    Dim deleteProfileResponse = Await authNet.DeleteCustomerProfile(authorizeNetResponse.customerProfileID)
                    ' ensure success
                    If String.Compare(deleteProfileResponse.messages.resultCode, "Error") = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, String.Format("{0}{1}{2}", deleteProfileResponse.messages.message.ElementAt(0).text, " [AuthorizeNet account deletion failed, partner account not created] ", errorMessage)))
                End If
                ' Unlike the other failures, this one returns a response instead of throwing
                ' HttpResponseException.
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(errorMessage))
            End If

            ' the partner creation was successful
            ' update authorizeNet customer profile to point to the new tenant
            If Account.PaymentInfo IsNot Nothing Then
                ' This links the customer profile to the partner code that has just been created.
                Dim updateProfileResponse = Await authNet.UpdateCustomerProfile(authorizeNetResponse.customerProfileID, PartnerCode)

                ' ---------------------------------------------------------------------------------------------------------------
                ' Hack: write AuthorizeNet profile Ids to the Partner's Reseller entry.
                ' The NewMasterPartner model doesn't contain the needed profile data Ids so we have to do this here.
                Using db As New RalmeVanDbContext
                    ' Single throws unless exactly one reseller has this code, matched
                    ' case-insensitively.
                    Dim reseller = db.dradario_Reseller.Single(Function(t) t.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase))
                    reseller.AuthorizeNetCustomerProfileId = authorizeNetResponse.customerProfileID
                    reseller.AuthorizeNetCustomerPaymentProfileId = paymentProfileId
                    Await db.SaveChangesAsync()
                End Using
                ' ---------------------------------------------------------------------------------------------------------------

            End If


            ' The body is only the new partner code.
            Return Request.CreateResponse(HttpStatusCode.Created, PartnerCode)


        End Function

    End Class

End Namespace
