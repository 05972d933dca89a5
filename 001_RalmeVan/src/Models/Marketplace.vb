' Plain data classes that Newtonsoft.Json maps to and from the JSON of two marketplace
' integrations, grouped under Marketplace.StreamOne and Marketplace.Azure. No class holds logic. A
' caller deserializes a payload into an outer type, such as an Order or a SasSSubscriptions page,
' and its nested lists and objects are filled in the same pass. Property names double as JSON keys
' unless a JsonProperty attribute gives another key, which is needed where the key has spaces or a
' leading @. Keys missing from the JSON leave strings, lists and nested objects as Nothing,
' numbers as 0, Booleans as False and dates as DateTime.MinValue.
Imports Newtonsoft.Json
Namespace Models
''' <summary>
''' Acts only as a container, so its nested classes are reached as Marketplace.StreamOne.X or
''' Marketplace.Azure.X.
''' </summary>
Public Class Marketplace
    Public Class StreamOne
        ''' <summary>
        ''' Two string values, ntw and token, that no other StreamOne class in this file refers to.
        ''' </summary>
        Public Class provision_data
            Public Property ntw() As String
            Public Property token() As String
        End Class

        ''' <summary>
        ''' One entry of Order.reseller_info; every field is a string, so no value is checked or
        ''' converted when read.
        ''' </summary>
        Public Class ResellerInfo
            Public Property first_name() As String
            Public Property last_name() As String
            Public Property company() As String
            Public Property email() As String
            Public Property email_billing() As String
            Public Property email_installations() As String
            Public Property email_support() As String
            Public Property email_renewals() As String
            Public Property email_channels() As String
            Public Property phone() As String
            Public Property address1() As String
            Public Property address2() As String
            Public Property city() As String
            Public Property state() As String
            Public Property zip() As String
            Public Property country() As String
            Public Property reseller_id() As String
            Public Property external_reseller_id() As String
            Public Property reseller_agent_email() As String
            Public Property signature_first_name() As String
            Public Property signature_last_name() As String
            Public Property signature_email() As String
            Public Property legal_disclaimer() As String
            Public Property mpn_id() As String
        End Class

        ''' <summary>
        ''' One entry of Order.custom_fields. Apart from Username and BillingContactName, each key
        ''' holds spaces, so the attribute is what lets a VB identifier bind to it; renaming a
        ''' property keeps its JSON key as long as the attribute stays.
        ''' </summary>
        Public Class CustomField
            Public Property Username() As String
            <JsonProperty("Executive Contact Full Name")>
            Public Property ExecutiveContactFullName() As String
            <JsonProperty("Executive Contact Phone Number")>
            Public Property ExecutiveContactPhoneNumber() As String
            <JsonProperty("Executive Contact Email")>
            Public Property ExecutiveContactEmail() As String
            <JsonProperty("Technical Contact Name")>
            Public Property TechnicalContactName() As String
            <JsonProperty("Technical Contact Phone Number")>
            Public Property TechnicalContactPhoneNumber() As String
            <JsonProperty("Technical Contact Email")>
            Public Property TechnicalContactEmail() As String
            <JsonProperty("BillingContactName")>
            Public Property BillingContactName() As String
            <JsonProperty("Billing Contact Phone Number")>
            Public Property BillingContactPhoneNumber() As String
            <JsonProperty("Billing Contact Email")>
            Public Property BillingContactEmail() As String
        End Class

        ''' <summary>
        ''' One line of Order.items. Quantity, price and date stay raw strings, so text like "2" or
        ''' "19.99" arrives unparsed, and any numeric or date conversion, with its culture and
        ''' failure handling, falls to whoever reads the object.
        ''' </summary>
        Public Class Item
            Public Property item_id() As String
            Public Property sku() As String
            Public Property quantity() As String
            Public Property item_description() As String
            Public Property unit_price() As String
            Public Property order_date() As String
            Public Property currency() As String
            Public Property promo_code() As String
            Public Property external_id() As String
            Public Property upgraded_item_id() As String
            Public Property subscription_status() As String
            Public Property td_po() As String
            Public Property provisioning_part_number() As String
            Public Property item_name() As String
        End Class

        ''' <summary>
        ''' Root of a StreamOne order payload; customer details sit flat on it while resellers,
        ''' custom fields and items come as lists.
        ''' </summary>
        Public Class Order
            Public Property store_name() As String
            Public Property marketplace_country() As String
            Public Property listing_id() As String
            Public Property customer_id() As String
            Public Property first_name() As String
            Public Property last_name() As String
            Public Property company() As String
            Public Property email() As String
            Public Property phone() As String
            Public Property address1() As String
            Public Property address2() As String
            Public Property city() As String
            Public Property state() As String
            Public Property zip() As String
            Public Property country() As String
            Public Property company_website() As String
            Public Property billing_cycle_day() As String
            Public Property order_id() As String
            ''' <summary>
            ''' Any of these three lists is Nothing when its key is absent and empty when the JSON
            ''' sends [], so code walking them has to allow for both.
            ''' </summary>
            Public Property reseller_info() As List(Of ResellerInfo)
            Public Property custom_fields() As List(Of CustomField)
            Public Property items() As List(Of Item)
        End Class
    End Class

    ''' <summary>
    ''' Types for subscription data, plans, operations and activations, using typed numbers, flags
    ''' and dates where StreamOne uses only strings.
    ''' </summary>
    Public Class Azure
        Public Class subscriptionEvent
            Public Property id As String
            Public Property activityId As String
            Public Property subscriptionId As String
            Public Property publisherId As String
            Public Property offerId As String
            Public Property planId As String
            ''' <summary>
            ''' Integer, so a JSON string such as "abc" here makes deserialization throw instead of
            ''' storing the text.
            ''' </summary>
            Public Property quantity As Integer
            Public Property timeStamp As DateTime
            Public Property action As String
            Public Property status As String
        End Class
        ''' <summary>
        ''' One page of subscriptions, with the list and the link carried side by side.
        ''' </summary>
        Public Class SasSSubscriptions
            Public Property subscriptions As List(Of SasSSubscription)
            ''' <summary>
            ''' The key begins with @, which no VB identifier can, so the attribute maps it; when
            ''' the key is absent the property stays Nothing.
            ''' </summary>
            <JsonProperty("@nextLink")>
            Public Property nextLink As String
        End Class
        ''' <summary>
        ''' Nests beneficiary, purchaser and term objects, each left Nothing if its key is missing,
        ''' so reading beneficiary.emailId needs a check first.
        ''' </summary>
        Public Class SasSSubscription
            Public Property id As String
            Public Property publisherId As String
            Public Property offerId As String
            Public Property name As String
            Public Property saasSubscriptionStatus As String
            Public Property beneficiary As SaaSbeneficiary
            Public Property purchaser As SaaSpurchaser
            Public Property planId As String
            Public Property quantity As Integer
            Public Property term As SaaSTerm
            Public Property isTest As Boolean
            Public Property isFreeTrial As Boolean
            ''' <summary>
            ''' Kept as a list of strings; any matching on these operation names is left to the
            ''' caller.
            ''' </summary>
            Public Property allowedCustomerOperations As List(Of String)
            Public Property sandboxType As String
            Public Property sessionMode As String
        End Class
        Public Class SaaSbeneficiary
            Public Property emailId As String
            Public Property objectId As String
            Public Property tenantId As String
            Public Property pid As String
        End Class
        Public Class SaaSpurchaser
            Public Property emailId As String
            Public Property objectId As String
            Public Property tenantId As String
            Public Property pid As String
        End Class
        Public Class SaaSTerm
            Public Property termUnit As String
            Public Property startDate As DateTime
            Public Property endDate As DateTime
        End Class
        ''' <summary>
        ''' Uses the fully qualified name, which resolves to the same class as the plain
        ''' subscriptionPlan just below.
        ''' </summary>
        Public Class subscriptionPlans
            Public Property plans As List(Of Marketplace.Azure.subscriptionPlan)
        End Class
        Public Class subscriptionPlan
            Public Property planId As String
            Public Property displayName As String
            Public Property isPrivate As Boolean
        End Class
        ''' <summary>
        ''' Carries only planId, so serializing it gives a body holding that one field.
        ''' </summary>
        Public Class subscriptionPlanUpdate
            Public Property planId As String
        End Class
        ''' <summary>
        ''' Carries only quantity, so serializing it gives a body holding that one number.
        ''' </summary>
        Public Class subscriptionQTYUpdate
            Public Property quantity As Integer
        End Class
        Public Class SasSSubscriptionActivationInfo
            Public Property planId As String
            Public Property quantity As Integer
        End Class
        ''' <summary>
        ''' Combines flat fields with a full subscription and an existingSubscription, either of
        ''' which is Nothing when not in the JSON.
        ''' </summary>
        Public Class SasSSubscriptionResolve
            Public Property id As String
            Public Property subscriptionName As String
            Public Property offerId As String
            Public Property planId As String
            Public Property quantity As Integer
            Public Property subscription As SasSSubscription
            Public Property existingSubscription As existingSubscription
        End Class
        ''' <summary>
        ''' Pairs a subscription with a Partners.Partner from another model namespace, plus two data
        ''' center code strings.
        ''' </summary>
        Public Class existingSubscription
            Public Property subscription As SasSSubscription
            Public Property partner As Partners.Partner
            Public Property dataCenterCode As String
            Public Property dataCenterProvisioningCode As String
        End Class
        ''' <summary>
        ''' Unlike subscriptionEvent, quantity here is a string and the plan property is spelled
        ''' planid; Newtonsoft matches keys case-insensitively when reading, so a planId key in JSON
        ''' still fills it.
        ''' </summary>
        Public Class SasSSubscriptionEvent
            Public Property action As String
            Public Property planid As String
            Public Property quantity As String
            Public Property source As String
            Public Property status As String
            Public Property timestamp As DateTime
        End Class
        ''' <summary>
        ''' Only a status field, so serializing it yields a body holding status alone.
        ''' </summary>
        Public Class SasSSubscriptionOperationStatusUpdate
            Public Property status As String
        End Class
        ''' <summary>
        ''' Inherits every SasSSubscriptionOperation field and adds the two error fields, so one
        ''' object can be used as either type.
        ''' </summary>
        Public Class SasSSubscriptionOperationStatus
            Inherits SasSSubscriptionOperation
            Public Property errorStatusCode As String
            Public Property errorMessage As String
        End Class
        Public Class SasSSubscriptionOperations
            Public Property operations As List(Of SasSSubscriptionOperation)
        End Class
        Public Class SasSSubscriptionOperation
            Public Property id As String
            Public Property activityId As String
            Public Property subscriptionId As String
            Public Property offerId As String
            Public Property publichserId As String
            Public Property planId As String
            Public Property quantity As Integer
            Public Property action As String
            Public Property timestamp As DateTime
            Public Property status As String
        End Class
        ''' <summary>
        ''' Token and partner code travel together as strings, and nothing here validates either
        ''' one.
        ''' </summary>
        Public Class SasSSubscriptionActivation
            Public Property token As String
            Public Property partnerCode As String
        End Class

    End Class
End Class
End Namespace
