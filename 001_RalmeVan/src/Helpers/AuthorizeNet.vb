' Talks to a payment gateway's customer-profile JSON API. Each public request method builds a
' nested request object and stamps it with merchant credentials read from app settings. It then
' turns the object into JSON through Serialize, sends it through POSTAPIAsync and deserializes the
' reply into the matching response type. CreateAccountAsync maps a new master partner's contact,
' address and payment details into a profile, while the other methods fetch, delete or relabel a
' profile by its id. The class keeps no state between calls, and the endpoint and credentials are
' looked up afresh on every call.
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net
Imports System.Configuration
Imports System.IO
Imports System.Net.Mail
Imports System.Security.Permissions
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports RalmeVan.Models.Partners

Namespace Helpers
Public Class AuthorizeNet

    ''' <summary>
    ''' Null properties are left out of the JSON, so nested objects a caller never created, such as
    ''' an unfilled creditCard or bankAccount branch, do not appear in the request at all.
    ''' </summary>
    Public Function Serialize(Of T)(ByVal SerializableObject As T) As String

        Dim settings = New JsonSerializerSettings()
        settings.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore

        Dim json As String = JsonConvert.SerializeObject(SerializableObject, settings)

        Return json

    End Function
    ''' <summary>
    ''' Fills the create-profile request from the partner record field by field. The company name
    ''' serves as both the profile description and the billing company, and the billing contact
    ''' supplies the email, names and phone.
    ''' </summary>
    Public Async Function CreateAccountAsync(ByVal account As Models.Partners.NewMasterPartner) As Task(Of AuthorizeNetCreateProfile.Response)
        Dim AuthorizeNetCreateProfileRequest As New AuthorizeNetCreateProfile.Request

        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest = New AuthorizeNetCreateProfile.createCustomerProfileRequestData
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.merchantAuthentication = New AuthorizeNetCreateProfile.AuthenticationCredentials
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.merchantAuthentication.name = ConfigurationManager.AppSettings("AuthorizeNet:ID")
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.merchantAuthentication.transactionKey = ConfigurationManager.AppSettings("AuthorizeNet:TransactionKey")
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile = New AuthorizeNetCreateProfile.ProfileData
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.email = account.BillingContactEmailAddress
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.description = account.CompanyName
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles = New AuthorizeNetCreateProfile.PaymentProfileData
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo = New AuthorizeNetCreateProfile.BillingData
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.firstName = account.BillingContactFirstName
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.lastName = account.BillingContactLastName

        ' Both address lines are joined with a comma and space even when the second is empty, so
        ' 12 Main St with an empty Address2 becomes 12 Main St followed by a comma and a space.
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.address = account.Address1 & ", " & account.Address2
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.city = account.City
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.state = account.State
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.zip = account.Zip
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.company = account.CompanyName
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.country = account.Country
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.billTo.phoneNumber = account.BillingContactPhone

        'Handle Payment Setup
        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment = New AuthorizeNetCreateProfile.PaymentData

        ' Only the exact strings Credit Card and ACH fill in a payment method; any other value,
        ' including different casing, leaves payment with neither card nor bank details set, and a
        ' PaymentInfo of Nothing throws here.
        Select Case account.PaymentInfo.pay_method

            Case "Credit Card"

                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.creditCard = New AuthorizeNetCreateProfile.CreditCardData
                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.creditCard.cardNumber = account.PaymentInfo.cc_number
                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.creditCard.cardCode = account.PaymentInfo.cvv
                ' Expiration is year, hyphen, month: a year of 2027 and a month of 05 produce
                ' 2027-05.
                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.creditCard.expirationDate = account.PaymentInfo.cc_expire_yyyy.ToString & "-" & account.PaymentInfo.cc_expire_mm

            Case "ACH"

                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.bankAccount = New AuthorizeNetCreateProfile.BankAccountData
                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.bankAccount.accountNumber = account.PaymentInfo.bank_acct_no
                AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.profile.paymentProfiles.payment.bankAccount.routingNumber = account.PaymentInfo.bank_routing_no

        End Select

        AuthorizeNetCreateProfileRequest.createCustomerProfileRequest.validationMode = "testMode"

        Dim JSON As String = Serialize(AuthorizeNetCreateProfileRequest)

        Dim ResponseBody As String = Await POSTAPIAsync(JSON)
        ' The reply is parsed without looking at its result code, so errors the gateway reports in
        ' the body reach the caller only inside the returned response object.
        Return JsonConvert.DeserializeObject(Of AuthorizeNetCreateProfile.Response)(ResponseBody)

    End Function

    ''' <summary>
    ''' Looks up a stored profile by its id and returns the whole deserialized profile response. It
    ''' sets includeIssuerInfo so that issuer information is requested along with the profile.
    ''' </summary>
    Public Async Function GetCustomerPaymentProfileIDAsync(ByVal CustomerProfile As String) As Task(Of AuthorizeNetGetProfile.Response)

        Dim RequestBody As AuthorizeNetGetProfile.Request
        RequestBody = New AuthorizeNetGetProfile.Request
        RequestBody.getCustomerProfileRequest = New AuthorizeNetGetProfile.GetCustomerProfileRequestData
        RequestBody.getCustomerProfileRequest.merchantAuthentication = New AuthorizeNetGetProfile.AuthenticationCredentials
        RequestBody.getCustomerProfileRequest.merchantAuthentication.name = ConfigurationManager.AppSettings("AuthorizeNet:ID")
        RequestBody.getCustomerProfileRequest.merchantAuthentication.transactionKey = ConfigurationManager.AppSettings("AuthorizeNet:TransactionKey")
        RequestBody.getCustomerProfileRequest.customerProfileId = CustomerProfile
        RequestBody.getCustomerProfileRequest.includeIssuerInfo = True
        Dim JSON As String = Serialize(RequestBody)

        Dim ResponseBody As String = Await POSTAPIAsync(JSON)
        Return JsonConvert.DeserializeObject(Of AuthorizeNetGetProfile.Response)(ResponseBody)

    End Function

    ''' <summary>
    ''' Sends a delete for the given profile id. The id is passed through unchecked, so an empty or
    ''' unknown id is judged only by the gateway's reply.
    ''' </summary>
    Public Async Function DeleteCustomerProfile(ByVal CustomerProfileId As String) As Task(Of AuthorizeNetDeleteProfile.Response)
        Dim RequestBody As AuthorizeNetDeleteProfile.Request
        RequestBody = New AuthorizeNetDeleteProfile.Request
        RequestBody.deleteCustomerProfileRequest = New AuthorizeNetDeleteProfile.DeleteCustomerProfileRequestData
        RequestBody.deleteCustomerProfileRequest.merchantAuthentication = New AuthorizeNetDeleteProfile.AuthenticationCredentials
        RequestBody.deleteCustomerProfileRequest.merchantAuthentication.name = ConfigurationManager.AppSettings("AuthorizeNet:ID")
        RequestBody.deleteCustomerProfileRequest.merchantAuthentication.transactionKey = ConfigurationManager.AppSettings("AuthorizeNet:TransactionKey")
        RequestBody.deleteCustomerProfileRequest.customerProfileId = CustomerProfileId
        Dim JSON As String = Serialize(RequestBody)

        Dim ResponseBody As String = Await POSTAPIAsync(JSON)
        Return JsonConvert.DeserializeObject(Of AuthorizeNetDeleteProfile.Response)(ResponseBody)

    End Function

    ''' <summary>
    ''' Writes MasterPartnerCode into the merchantCustomerId of an existing profile. Only those two
    ''' profile fields are set, and Serialize drops the rest from the JSON.
    ''' </summary>
    Public Async Function UpdateCustomerProfile(ByVal CustomerProfileId As String, ByVal MasterPartnerCode As String) As Task(Of AuthorizeNetUpdateProfile.Response)
        Dim RequestBody As AuthorizeNetUpdateProfile.Request
        RequestBody = New AuthorizeNetUpdateProfile.Request
        RequestBody.updateCustomerProfileRequest = New AuthorizeNetUpdateProfile.UpdateCustomerProfileRequestData
        RequestBody.updateCustomerProfileRequest.merchantAuthentication = New AuthorizeNetUpdateProfile.AuthenticationCredentials
        RequestBody.updateCustomerProfileRequest.merchantAuthentication.name = ConfigurationManager.AppSettings("AuthorizeNet:ID")
        RequestBody.updateCustomerProfileRequest.merchantAuthentication.transactionKey = ConfigurationManager.AppSettings("AuthorizeNet:TransactionKey")
        RequestBody.updateCustomerProfileRequest.profile = New AuthorizeNetUpdateProfile.ProfileData
        RequestBody.updateCustomerProfileRequest.profile.merchantCustomerId = MasterPartnerCode
        RequestBody.updateCustomerProfileRequest.profile.customerProfileId = CustomerProfileId

        Dim JSON As String = Serialize(RequestBody)

        Dim ResponseBody As String = Await POSTAPIAsync(JSON)
        Return JsonConvert.DeserializeObject(Of AuthorizeNetUpdateProfile.Response)(ResponseBody)

    End Function


    ''' <summary>
    ''' Posts the JSON body to the endpoint from app settings and returns the raw response text. A
    ''' missing or malformed endpoint setting makes the Uri constructor throw, which the Catch below
    ''' logs and rethrows.
    ''' </summary>
    Public Async Function POSTAPIAsync(ByVal JSONBody As String) As Task(Of String)
        Dim EndPoint As String = ConfigurationManager.AppSettings("AuthorizeNet:EndPoint")
        Dim ResponseBody As String = Nothing

        Try
            Dim url = New Uri(EndPoint)

            Dim httpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            httpWebRequest.Method = "POST"
            httpWebRequest.ContentType = "application/json"

            ' Disposing the writer flushes the body and closes the request stream, which has to
            ' happen before the response is requested.
            Using streamWriter = New StreamWriter(httpWebRequest.GetRequestStream())
                streamWriter.Write(JSONBody)
            End Using

            Dim httpResponse As WebResponse = Nothing
            ' HttpWebRequest raises a WebException for error status codes, so such replies end in
            ' the Catch rather than being read here.
            httpResponse = Await httpWebRequest.GetResponseAsync

            ' If no response stream is available, the method returns Nothing, and every caller
            ' passes that straight to the deserializer.
            If Not httpResponse.GetResponseStream Is Nothing Then
                Dim stream As IO.Stream = httpResponse.GetResponseStream
                Using streamReader As New StreamReader(stream)
                    ResponseBody = streamReader.ReadToEnd
                End Using
            End If

        Catch ex As Exception
            ' Each failure is logged first and then rethrown as a plain Exception holding only the
            ' message. Callers therefore cannot catch WebException or UriFormatException by type,
            ' and the original stack trace is not carried along.
            Dim ErrorException = ex
            GlobalExceptionLogger.LogManual(ErrorException)
            Throw New Exception(ErrorException.Message)
        End Try

        Return ResponseBody

    End Function

End Class
End Namespace
