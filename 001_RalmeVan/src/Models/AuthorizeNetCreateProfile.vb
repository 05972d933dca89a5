' Nested classes describe a create-customer-profile request and the response to it. Request wraps
' createCustomerProfileRequestData, which holds the credentials, the profile with its payment
' details, and a shipping address. Response returns the new IDs and a list of result messages. The
' Required attributes do nothing alone; they take effect only when a DataAnnotations validator
' checks the object.
Imports System.ComponentModel.DataAnnotations

Namespace Models

  Public Class AuthorizeNetCreateProfile

    Public Class Request
      ''' <summary>
      ''' With this one property, everything else sits under a single createCustomerProfileRequest
      ''' member of the wrapper.
      ''' </summary>
      Public Property createCustomerProfileRequest As createCustomerProfileRequestData
    End Class

    Public Class createCustomerProfileRequestData
      ''' <summary>
      ''' Required here checks only that the object is present; the standard Validator does not
      ''' recurse, so name and transactionKey are checked only when that object is validated itself.
      ''' </summary>
      <Required> Public Property merchantAuthentication As AuthenticationCredentials
      Public Property profile As ProfileData
      ''' <summary>
      ''' Despite its name this holds one address, not a list.
      ''' </summary>
      Public Property shipToList As ShippingData
      Public Property profileType As String
      Public Property validationMode As String
    End Class

    Public Class AuthenticationCredentials
      <Required> Public Property name As String
      <Required> Public Property transactionKey As String
    End Class

    Public Class ProfileData
      Public Property merchantCustomerId As String
      Public Property description As String
      <Required> Public Property email As String
      ''' <summary>
      ''' A single PaymentProfileData, so this model carries at most one payment profile.
      ''' </summary>
      Public Property paymentProfiles As PaymentProfileData
    End Class

    Public Class ShippingData
      Public Property firstName As String
      Public Property lastName As String
      Public Property company As String
      Public Property address As String
      Public Property city As String
      Public Property state As String
      Public Property zip As String
      Public Property country As String
      Public Property phoneNumber As String
      Public Property faxNumber As String
    End Class

    Public Class PaymentProfileData
      Public Property customerType As String
      Public Property billTo As BillingData
      Public Property payment As PaymentData
    End Class

    Public Class BillingData
      Public Property firstName As String
      Public Property lastName As String
      Public Property company As String
      Public Property address As String
      Public Property city As String
      Public Property state As String
      Public Property zip As String
      Public Property country As String
      Public Property phoneNumber As String
      Public Property faxNumber As String
    End Class

    ''' <summary>
    ''' Card, bank account and opaque token are separate properties, and this class sets no rule on
    ''' how many of them are filled.
    ''' </summary>
    Public Class PaymentData
      Public Property creditCard As CreditCardData
      Public Property bankAccount As BankAccountData
      Public Property opaqueData As OpaqueDataInfo
    End Class
    Public Class CreditCardData
      Public Property cardNumber As String
      Public Property expirationDate As String
      Public Property cardCode As String
    End Class
    Public Class BankAccountData
      Public Property accoutType As String
      Public Property routingNumber As String
      Public Property accountNumber As String
      Public Property nameOnAccount As String
      Public Property echeckType As String
      Public Property bankName As String
    End Class

    Public Class OpaqueDataInfo
      ''' <summary>
      ''' RequiredAttribute rejects empty strings by default, so both values must be non-empty.
      ''' </summary>
      <Required> Public Property dataDescriptor As String
      <Required> Public Property dataValue As String
    End Class

    Public Class Response
      Public Property refID As String
      Public Property messages As MessageData
      ''' <summary>
      ''' An Integer defaults to 0, so 0 stays here if no ID is assigned.
      ''' </summary>
      Public Property customerProfileID As Integer
      ''' <summary>
      ''' List properties stay Nothing until a list is assigned.
      ''' </summary>
      Public Property customerPaymentProfileIDList As List(Of Integer)
      Public Property customerShippingAddressList As List(Of Integer)
      Public Property validationDirectRespnseList As List(Of String)
    End Class

    Public Class MessageData
      Public Property resultCode As String
      Public Property message As List(Of MessageDetailData)
    End Class

    Public Class MessageDetailData
      Public Property code As String
      Public Property text As String
    End Class

  End Class

End Namespace
