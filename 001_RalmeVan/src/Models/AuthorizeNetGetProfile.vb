' Plain data classes for a get-customer-profile exchange: a Request wraps one
' GetCustomerProfileRequestData, which carries AuthenticationCredentials, and a Response nests
' messages, profile data with payment and shipping entries, and subscription ids. No class here
' has behaviour, so every value comes from the caller or from whatever deserializes the reply.
' Property names keep their lower-case spelling, so a serializer that maps by name writes them as
' the payload keys.
Imports System.ComponentModel.DataAnnotations

Namespace Models

    Public Class AuthorizeNetGetProfile
#Region "Request Classes"
        Public Class Request
            ''' <summary>
            ''' This single property forms the outer wrapper of the request, so renaming it changes
            ''' the top-level key under name-based serialization.
            ''' </summary>
            Public Property getCustomerProfileRequest As GetCustomerProfileRequestData
        End Class

        Public Class GetCustomerProfileRequestData
            ''' <summary>
            ''' Required is checked only when a DataAnnotations validator runs. On this object
            ''' property it rejects only Nothing, because the validator does not descend into
            ''' AuthenticationCredentials, whose own Required members need a separate validation
            ''' pass.
            ''' </summary>
            <Required>
            Public Property merchantAuthentication As AuthenticationCredentials
            Public Property refId As String

            ''' <summary>
            ''' With the default AllowEmptyStrings of False, Required rejects Nothing, an empty
            ''' string and whitespace alike.
            ''' </summary>
            <Required>
            Public Property customerProfileId As String
            Public Property merchantProfileId As String
            Public Property email As String
            ''' <summary>
            ''' Booleans default to False and always hold a value even when never set, unlike the
            ''' String fields beside them.
            ''' </summary>
            Public Property unmaskExpirationDate As Boolean
            Public Property includeIssuerInfo As Boolean
        End Class

        Public Class AuthenticationCredentials
            <Required>
            Public Property name As String
            <Required>
            Public Property transactionKey As String
        End Class
#End Region


#Region "Response Classes"
        Public Class Response
            Public Property refID As String
            Public Property messages As Message
            Public Property profile As ProfileData
            ''' <summary>
            ''' These lists, like those in ProfileData, are not initialized, so they remain Nothing
            ''' unless the deserializer fills them.
            ''' </summary>
            Public Property subscriptionIds As List(Of SubscriptionIDs)
        End Class

        Public Class Message
            Public Property resultCode As String
            Public Property message As List(Of MessageData)     'An array of messages
        End Class

        Public Class MessageData
            Public Property code As String
            Public Property text As String
        End Class

        Public Class ProfileData
            Public Property merchantCustomerId As String
            Public Property description As String
            Public Property customerProfileId As String
            Public Property email As String
            Public Property paymentProfiles As List(Of PaymentProfileData)
            Public Property shipToList As List(Of ShippingData)
            Public Property profileType As String
        End Class

        Public Class PaymentProfileData
            Public Property billTo As BillingData
            Public Property defaultPaymentProfile As Boolean
            ''' <summary>
            ''' An Integer id reads as 0 when the field is absent from the reply.
            ''' </summary>
            Public Property customerPaymentProfileId As Integer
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

        Public Class PaymentData
            ''' <summary>
            ''' The card and bank account are separate references, so a consumer tests each for
            ''' Nothing instead of assuming one is present.
            ''' </summary>
            Public Property creditCard As CreditCardData
            Public Property bankAccount As BankAccountData
        End Class

        Public Class CreditCardData
            Public Property cardNumber As String
            Public Property expirationDate As String
            Public Property cardType As String
            Public Property issuerNumber As String
            Public Property isPaymentToken As Boolean
        End Class

        Public Class BankAccountData
            Public Property accountType As String
            Public Property routingNumber As String
            Public Property accountNumber As String
            Public Property nameOnAccount As String
            Public Property echeckType As String
            Public Property bankName As String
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
            ''' <summary>
            ''' Same fields as BillingData plus this address id, which likewise reads as 0 when
            ''' absent.
            ''' </summary>
            Public Property customerAddressId As Integer
        End Class

        Public Class SubscriptionIDs
            ''' <summary>
            ''' Each subscription id is wrapped in its own object, not held as a bare string in the
            ''' list.
            ''' </summary>
            Public Property subscriptionId As String
        End Class
#End Region

    End Class

End Namespace


'https://github.com/AuthorizeNet/sdk-java/issues/23
