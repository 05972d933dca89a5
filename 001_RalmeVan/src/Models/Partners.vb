' Defines the data shapes for partner accounts, as nested classes whose Required attributes mark
' the fields that System.ComponentModel.DataAnnotations validation rejects when left null or
' blank. Shared contact and address fields sit in PartnerBase. basePartner adds branding and
' user-limit settings, and the create, update and read shapes all derive from it. Master-partner
' creation uses a separate root, baseNewMasterPartner, that repeats most of those fields. Payment,
' order, user, data-center-group and billing shapes are plain holders with no validation
' attributes.
Imports System.ComponentModel.DataAnnotations

Namespace Models
''' <summary>
''' Used only as a container, so each type is referenced as Partners.X and shares no state with the
''' others.
''' </summary>
Public Class Partners

#Region "Base Classes"
    ''' <summary>
    ''' Required string properties fail validation when null, empty or whitespace-only, because
    ''' AllowEmptyStrings is left at its default of False.
    ''' </summary>
    Public Class PartnerBase
        <Required>
        Public Property CompanyName As String
        <Required>
        Public Property Address1 As String
        Public Property Address2 As String
        <Required>
        Public Property City As String
        <Required>
        Public Property State As String
        <Required>
        Public Property Zip As String
        <Required>
        Public Property Country As String
        <Required>
        Public Property Phone As String
        <Required>
        Public Property WebSite As String
        <Required>
        Public Property ContactFirstName As String
        <Required>
        Public Property ContactLastName As String
        <Required>
        Public Property ContactEmailAddress As String
        ''' <summary>
        ''' Has no Required attribute, so a null list passes validation.
        ''' </summary>
        Public Property DataCenters As List(Of String)
    End Class

    ''' <summary>
    ''' Root of the create, update and read partner shapes, which all receive these settings and the
    ''' PartnerBase fields.
    ''' </summary>
    Public Class basePartner
        Inherits PartnerBase
        ''' <summary>
        ''' Required cannot reject a non-nullable Integer, so an unset value of 0 still validates.
        ''' </summary>
        <Required>
        Public Property MinimumClientCWUsers As Integer
        ''' <summary>
        ''' Each image is stored as raw bytes next to its own MIME type string, and no attribute
        ''' ties the two together.
        ''' </summary>
        Public Property Logo As Byte()
        Public Property LogoMimeType As String
        Public Property CWClientLogo As Byte()
        Public Property CWClientLogoMimeType As String
        ''' <summary>
        ''' As with the Integer above, an unset Boolean holds False and still passes Required.
        ''' </summary>
        <Required>
        Public Property ShowDefaultAppList As Boolean
    End Class

    Public Class newPartner
        Inherits basePartner
        <Required>
        Public Property CreatedBy As String
        ''' <summary>
        ''' These credentials are optional here but Required on baseNewMasterPartner.
        ''' </summary>
        Public Property CWMSUsername As String
        Public Property CWMSPassword As String
    End Class

    ''' <summary>
    ''' Does not inherit PartnerBase, so a change to the shared address or contact fields must be
    ''' made in both classes. Here WebSite is optional and DataCenters is absent.
    ''' </summary>
    Public Class baseNewMasterPartner
        <Required>
        Public Property CompanyName As String
        <Required>
        Public Property Address1 As String
        Public Property Address2 As String
        <Required>
        Public Property City As String
        <Required>
        Public Property State As String
        <Required>
        Public Property Zip As String
        <Required>
        Public Property Country As String
        <Required>
        Public Property Phone As String
        Public Property WebSite As String
        <Required>
        Public Property ContactFirstName As String
        <Required>
        Public Property ContactLastName As String
        <Required>
        Public Property ContactEmailAddress As String
        <Required>
        Public Property CWMSUsername As String
        <Required>
        Public Property CWMSPassword As String
    End Class

    ''' <summary>
    ''' Adds branding and tenant fields to the master-partner base, plus an optional order block.
    ''' </summary>
    Public Class NewDistributorMasterPartner
        Inherits baseNewMasterPartner
        Public Property Logo As Byte()
        Public Property LogoMimeType As String
        Public Property CWClientLogo As Byte()
        Public Property CWClientLogoMimeType As String
        Public Property AzureADTenantId As String
        <Required>
        Public Property ClientCreateDisabled As Boolean
        ''' <summary>
        ''' Has no Required attribute, so Nothing is accepted and orderCode and userQTY are then
        ''' absent.
        ''' </summary>
        Public Property OrderProperties As OrderProperties
    End Class

    Public Class OrderProperties
        Public Property orderCode As String
        Public Property userQTY As Integer
    End Class

    ''' <summary>
    ''' Extends the master-partner base with separate technical and billing contacts, payment
    ''' details and terms-of-service acceptance, and marks almost all of them Required.
    ''' </summary>
    Public Class NewMasterPartner
        Inherits baseNewMasterPartner
        Public Property Locality As String
        <Required>
        Public Property SalesRepresentative As String
        <Required>
        Public Property ContactPhone As String
        <Required>
        Public Property TechnicalContactFirstName As String
        <Required>
        Public Property TechnicalContactLastName As String
        <Required>
        Public Property TechnicalContactEmailAddress As String
        <Required>
        Public Property TechnicalContactPhone As String
        <Required>
        Public Property BillingContactFirstName As String
        <Required>
        Public Property BillingContactLastName As String
        <Required>
        Public Property BillingContactEmailAddress As String
        <Required>
        Public Property BillingContactPhone As String
        ''' <summary>
        ''' Required only checks that the object is not Nothing, and PaymentInfo's own fields carry
        ''' no attributes.
        ''' </summary>
        <Required>
        Public Property PaymentInfo As PaymentInfo
        <Required>
        Public Property TOSAcceptedBy As String
        <Required>
        Public Property TOSAcceptedByIPAddress As String
        <Required>
        Public Property TOSLink As String
    End Class


    ''' <summary>
    ''' Holds both bank and card fields without attributes, so which of them must be filled is not
    ''' enforced here.
    ''' </summary>
    Public Class PaymentInfo
        Public Property pay_method As String
        Public Property bank_acct_no As String
        Public Property bank_routing_no As String
        Public Property cc_number As String
        Public Property cc_expire_mm As String
        ''' <summary>
        ''' The expiry year is an Integer, while the expiry month is a String.
        ''' </summary>
        Public Property cc_expire_yyyy As Integer
        Public Property cvv As String
    End Class

    ''' <summary>
    ''' Read shape of a partner, carrying identity codes, billing contacts, terms acceptance and
    ''' external billing identifiers on top of basePartner.
    ''' </summary>
    Public Class Partner
        Inherits basePartner
        Public Property PartnerCode As String
        Public Property MasterPartnerCode As String
        ''' <summary>
        ''' Stored as a Boolean alongside MasterPartnerCode, and no rule in this class relates the
        ''' two values.
        ''' </summary>
        Public Property SubPartner As Boolean
        Public Property TotalActiveUsers As Integer
        Public Property BillingPaymentToken As String
        Public Property BillingContactFirstName As String
        Public Property BillingContactLastName As String
        Public Property BillingEmailAddresses As String
        Public Property BillingEmailAddressesCC As String
        Public Property ClientCreateDisabled As Boolean
        Public Property PendingSDDCDeployment As Boolean
        Public Property AzureADTenantId As String
        Public Property DistributorPartner As Boolean
        Public Property RequireOrderCode As Boolean
        Public Property TOSLink As String
        Public Property TOSAcceptedBy As String
        ''' <summary>
        ''' The acceptance time is kept as a String, while CreatedDateTime uses a nullable DateTime.
        ''' </summary>
        Public Property TOSAcceptedDateTime As String
        Public Property TOSAcceptedByIPAddress As String
        Public Property CreatedDateTime As DateTime?
        Public Property ZuoraId As String
        ''' <summary>
        ''' Nullable so that a partner without these billing profile ids can hold Nothing rather
        ''' than 0.
        ''' </summary>
        Public Property AuthorizeNetCustomerPaymentProfileId As Integer?
        Public Property AuthorizeNetCustomerProfileId As Integer?
        Public Property ZuoraSubscriptions As List(Of String)
        Public Property Demo As Boolean
    End Class

    ''' <summary>
    ''' The only field a sub-partner update adds is the Required UpdatedBy.
    ''' </summary>
    Public Class UpdatedSubPartner
        Inherits basePartner
        <Required>
        Public Property UpdatedBy As String
    End Class

    ''' <summary>
    ''' A master-partner update can also change billing contacts and tenant settings, which
    ''' sub-partner updates cannot.
    ''' </summary>
    Public Class UpdatedMasterPartner
        Inherits basePartner
        <Required>
        Public Property UpdatedBy As String
        Public Property BillingPaymentToken As String
        Public Property BillingContactFirstName As String
        Public Property BillingContactLastName As String
        Public Property BillingEmailAddresses As String
        Public Property BillingEmailAddressesCC As String
        <Required>
        Public Property ClientCreateDisabled As Boolean
        Public Property AzureADTenantId As String
    End Class
#End Region

#Region "Partner User"

    ''' <summary>
    ''' Pairs a user with both a company and a partner by name and code, with no required fields.
    ''' </summary>
    Public Class BasePartnerUser
        Public Property CompanyName As String
        Public Property UserName As String
        Public Property PartnerName As String
        Public Property CompanyCode As String
        Public Property PartnerCode As String
        Public Property FirstName As String
        Public Property LastName As String
    End Class

    ''' <summary>
    ''' Keeps both a Deleted flag and a nullable DeletedDateTime, and nothing here keeps the two
    ''' consistent.
    ''' </summary>
    Public Class PartnerUser
        Inherits BasePartnerUser
        Public Property CreatedDateTime As DateTime?
        Public Property DeletedDateTime As DateTime?
        Public Property Deleted As Boolean
    End Class
#End Region

#Region "Partner Data Center Groups"
    ''' <summary>
    ''' Links a company and partner to a named group, with each side identified by both name and
    ''' code.
    ''' </summary>
    Public Class PartnerDataCenterGroup
        Public Property CompanyName As String
        Public Property CompanyCode As String
        Public Property PartnerName As String
        Public Property PartnerCode As String
        Public Property GroupName As String
    End Class
#End Region

    ''' <summary>
    ''' Carries the same four billing identifiers found on Partner, so they can be moved without the
    ''' rest of the partner record.
    ''' </summary>
    Public Class BillingInfo
        Public Property ZuoraId As String
        Public Property AuthorizeNetCustomerPaymentProfileId As Integer?
        Public Property AuthorizeNetCustomerProfileId As Integer?
        Public Property ZuoraSubscriptions As List(Of String)
    End Class

End Class
End Namespace
