' Defines the data shapes for requesting, updating and reporting an AWS-hosted data center, with
' validation rules expressed as System.ComponentModel.DataAnnotations attributes and no behaviour
' of its own. Request types (NewAWSDataCenter, UpdatedAWSDataCenter) extend BaseDataCenter with an
' author field. ProvisionedAWSDataCenter extends the same base with status, server lists and
' paired IsValid flag and message properties, and replaces the base-typed sections with subtypes
' that add such pairs. ProvisioningStatus repeats those flag and message pairs in one flat object
' without the request inputs.
Imports System.ComponentModel.DataAnnotations

Namespace DataCenterProvisioning
Public Class AWSDataCenterProvisioning

    ''' <summary>
    ''' Shared input fields for a data center. A string marked Required fails DataAnnotations
    ''' validation when null, empty or whitespace-only.
    ''' </summary>
    Public Class BaseDataCenter

        <Required>
        Public Property Name As String
        <Required>
        Public Property RemoteDesktopGatewayExternalDNSAddress As String
        <Required>
        Public Property HTML5GatewayExternalDNSAddress As String
        <Required>
        Public Property RemoteAppExternalDNSAddress As String
        <Required>
        Public Property CWMGRExternalDNSAddress As String
        ''' <summary>
        ''' FTPExternalDNSAddress carries no Required attribute, unlike the other external DNS
        ''' addresses, so null passes validation.
        ''' </summary>
        Public Property FTPExternalDNSAddress As String
        ''' <summary>
        ''' ProductKeys is not Required, and the standard Validator does not descend into nested
        ''' objects. Its own SPLANumber rule is checked only when the ProductKeys instance is
        ''' validated directly.
        ''' </summary>
        Public Property ProductKeys As ProductKeys
        <Required>
        Public Property NumberOfRDGateways As Integer
        <Required>
        Public Property NumberOfDomainControllers As Integer
        <Required>
        Public Property NumberOfHTML5PortalGateways As Integer
        <Required>
        Public Property FTPServer As Boolean
        ''' <summary>
        ''' Declared with the derived AWSInfrastructure type, so its IsValid and ValidationMessage
        ''' travel inside this object. The sections below use base types instead.
        ''' </summary>
        Public Property AWSInfrastructure As AWSInfrastructure
        ''' <summary>
        ''' Overridable, but the subclass replaces it with Shadows. An override would have to keep
        ''' the BaseAWSAccounts type, while the subclass uses a different type.
        ''' </summary>
        Public Overridable Property Accounts As BaseAWSAccounts
        Public Overridable Property Domain As BaseDomain
        Public Overridable Property Email As BaseEmail
        <Required>
        Public Property WindowsOS As String
        <Required>
        Public Property TimeZone As String
        Public Property ThinPrint As Boolean
        Public Property SingleServer As Boolean
        Public Property AutomaticSSL As Boolean
        Public Property AutomaticSMTP As Boolean
        Public Property NetworkSubnet As String
        Public Property IsDomainAlreadyConfigured As Boolean

        <Required>
        Public Property WildcardCertificate As Byte()
        <Required>
        Public Property WildcardCertificatePassword As String

    End Class

    ''' <summary>
    ''' SMTP settings. SMTPPort and SMTPRequiresTLS are value types, so their Required attributes
    ''' accept 0 and False.
    ''' </summary>
    Public Class BaseEmail
        <Required>
        Public Property SMTPServer As String
        <Required>
        Public Property SMTPPort As Integer
        <Required>
        Public Property SMTPRequiresTLS As Boolean
        <Required>
        Public Property FromAddress As String
        <Required>
        Public Property SupportAddress As String
        <Required>
        Public Property ReportingAddress As String
        <Required>
        Public Property SMTPUsername As String

        <Required>
        Public Property SMTPPassword As String
    End Class

    ''' <summary>
    ''' Adds result pairs for the SMTP server check and the SMTP account check on top of the
    ''' submitted settings.
    ''' </summary>
    Public Class Email
        Inherits BaseEmail

        Public Property IsValidSMTP As Boolean
        Public Property SMTPValidationMessage As String
        Public Property IsValidSMTPAccount As Boolean
        Public Property SMTPAccountValidationMessage As String
    End Class

    ''' <summary>
    ''' Input for creating a data center. Requires CreatedBy in addition to the base rules.
    ''' </summary>
    Public Class NewAWSDataCenter
        Inherits BaseDataCenter

        <Required>
        Public Property CreatedBy As String
    End Class
    ''' <summary>
    ''' Input for changing a data center. Requires UpdatedBy in place of CreatedBy.
    ''' </summary>
    Public Class UpdatedAWSDataCenter
        Inherits BaseDataCenter

        <Required>
        Public Property UpdatedBy As String
    End Class

    ''' <summary>
    ''' AWS credentials and region. All three must be non-blank strings to pass Required.
    ''' </summary>
    Public Class BaseAWSInfrastructure
        <Required>
        Public Property AccessKey As String
        <Required>
        Public Property SecretKey As String
        <Required>
        Public Property Region As String
    End Class

    Public Class AWSInfrastructure
        Inherits BaseAWSInfrastructure

        Public Property IsValid As Boolean
        Public Property ValidationMessage As String
    End Class

    ''' <summary>
    ''' Differs from BaseAWSAccounts only by the extra Required LocalVMAdminUsername.
    ''' </summary>
    Public Class BaseAccounts

        <Required>
        Public Property LocalVMAdminUsername As String
        <Required>
        Public Property LocalVMAdminPassword As String
        ''' <summary>
        ''' The technician list is not Required, so a null or empty list passes. Each
        ''' Level3Technician's own rules apply only if that item is validated itself.
        ''' </summary>
        Public Property Level3Technicians As List(Of Level3Technician)
        <Required>
        Public Property SQLSAPassword As String

    End Class

    Public Class BaseAWSAccounts

        <Required>
        Public Property LocalVMAdminPassword As String
        Public Property Level3Technicians As List(Of Level3Technician)
        <Required>
        Public Property SQLSAPassword As String

    End Class

    ''' <summary>
    ''' Inherits BaseAccounts, not BaseAWSAccounts. The shadowing Accounts property on
    ''' ProvisionedAWSDataCenter therefore also exposes LocalVMAdminUsername.
    ''' </summary>
    Public Class Accounts
        Inherits BaseAccounts

        Public Property IsValidLocalVMAccount As Boolean
        Public Property LocalVMAccountValidationMessage As String
        Public Property IsValidLevel3TechnicianAccounts As Boolean
        Public Property Level3TechnicianAccountsValidationMessage As String
        Public Property IsValidSQLSAPassword As Boolean
        Public Property SQLSAPasswordValidationMessage As String

    End Class

    Public Class Level3Technician
        <Required>
        Public Property Username As String
        <Required>
        Public Property Password As String
    End Class

    Public Class BaseDomain
        <Required>
        Public Property DomainFQDN As String
        <Required>
        Public Property ServerConnectionDNSAddress As String
    End Class

    ''' <summary>
    ''' Domain settings plus result pairs for the FQDN and the server connection address.
    ''' </summary>
    Public Class Domain
        Inherits BaseDomain

        Public Property IsValidDomainFQDN As Boolean
        Public Property DomainFQDNValidationMessage As String
        Public Property IsValidServerConnectionDNSAddress As Boolean
        Public Property ServerConnectionDNSAddressValidationMessage As String

    End Class

    ''' <summary>
    ''' Only SPLANumber is Required. Every Office key may be null.
    ''' </summary>
    Public Class ProductKeys
        <Required>
        Public Property SPLANumber As String
        Public Property Office2016StandardProductKey As String
        Public Property Office2016ProfessionalProductKey As String
        Public Property Office2013StandardProductKey As String
        Public Property Office2013ProfessionalProductKey As String
        Public Property Office2010ProfessionalProductKey As String
        Public Property Office2010StandardProductKey As String
    End Class

    ''' <summary>
    ''' Full record of a provisioned data center. Optional CreatedBy and UpdatedBy here mean a
    ''' stored record passes validation without either author.
    ''' </summary>
    Public Class ProvisionedAWSDataCenter
        Inherits BaseDataCenter

        Public Property HyperVisor As String
        Public Property DataCenterCode As String
        ''' <summary>
        ''' Held as a String, so no date format is enforced by this type.
        ''' </summary>
        Public Property RequestedDateTime As String
        Public Property CreatedBy As String
        Public Property UpdatedBy As String
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property IsValidRemoteDesktopGatewayExternalDNSAddress As Boolean
        Public Property RemoteDesktopGatewayExternalDNSAddressValidationMessage As String
        Public Property IsValidHTML5GatewayExternalDNSAddress As Boolean
        Public Property HTML5GatewayExternalDNSAddressValidationMessage As String
        Public Property RemoteAppExternalDNSAddressValidationMessage As String
        Public Property IsValidRemoteAppExternalDNSAddress As Boolean
        Public Property IsValidCWMGRExternalDNSAddress As Boolean
        Public Property CWMGRExternalDNSValidationMessage As String
        Public Property IsValidFTPExternalDNSAddress As Boolean
        Public Property FTPExternalDNSValidationMessage As String
        ''' <summary>
        ''' Shadows hides the base property by name. Code holding a BaseDataCenter reference reads
        ''' the base property, which has separate storage, while a ProvisionedAWSDataCenter
        ''' reference reads this one. A value set through one is not seen through the other.
        ''' </summary>
        Public Shadows Property Accounts As Accounts
        Public Shadows Property Domain As Domain
        ''' <summary>
        ''' Servers of the data center, each with a name and internal and external address strings.
        ''' </summary>
        Public Property PlatformServers As List(Of PlatformServer)
        Public Shadows Property Email As Email
        Public Property RDPEnabled As Boolean

        Public Property NetworkIsValid As Boolean
        Public Property NetworkValidationMessage As String

        Public Property IsDomainAlreadyConfiguredIsValid As Boolean
        Public Property IsDomainAlreadyConfiguredValidationMessage As String

        Public Property IsValidWildcardCertificate As Boolean
        Public Property WildcardCertificateValidationMessage As String

    End Class

    Public Class PlatformServer
        Public Property Name As String
        Public Property InternalIPAddress As String
        Public Property ExternalIPAddress As String
    End Class

    ''' <summary>
    ''' Flattened validation result. It copies the IsValid and message pairs from
    ''' ProvisionedAWSDataCenter and its Email, Accounts and Domain subtypes, but not the submitted
    ''' values, so it can be returned without credentials.
    ''' </summary>
    Public Class ProvisioningStatus
        Public Property Status As String
        Public Property RemoteAppExternalDNSAddressValidationMessage As String
        Public Property IsValidRemoteAppExternalDNSAddress As Boolean
        Public Property IsValidRemoteDesktopGatewayExternalDNSAddress As Boolean
        Public Property RemoteDesktopGatewayExternalDNSAddressValidationMessage As String
        Public Property IsValidHTML5GatewayExternalDNSAddress As Boolean
        Public Property HTML5GatewayExternalDNSAddressValidationMessage As String
        Public Property IsValidCWMGRExternalDNSAddress As Boolean
        Public Property CWMGRExternalDNSValidationMessage As String
        Public Property IsValidFTPExternalDNSAddress As Boolean
        Public Property FTPExternalDNSValidationMessage As String
        Public Property IsValidSMTP As Boolean
        Public Property SMTPValidationMessage As String
        Public Property IsValidSMTPAccount As Boolean
        Public Property SMTPAccountValidationMessage As String
        ''' <summary>
        ''' Corresponds to IsValid and ValidationMessage on AWSInfrastructure, which
        ''' ProvisionedAWSDataCenter keeps inside that nested object.
        ''' </summary>
        Public Property IsValidAWSInfratructure As Boolean
        Public Property AWSInfratructureValidationMessage As String
        Public Property IsValidLocalVMAccount As Boolean
        Public Property LocalVMAccountValidationMessage As String
        Public Property IsValidSQLSAPassword As Boolean
        Public Property SQLSAPasswordValidationMessage As String
        Public Property IsValidLevel3TechnicianAccounts As Boolean
        Public Property Level3TechnicianAccountsValidationMessage As String
        Public Property IsValidDomainFQDN As Boolean
        Public Property DomainFQDNValidationMessage As String
        Public Property IsValidServerConnectionDNSAddress As Boolean
        Public Property ServerConnectionDNSAddressValidationMessage As String
        ''' <summary>
        ''' Same PlatformServer type as ProvisionedAWSDataCenter.PlatformServers, so the server list
        ''' can be passed over unchanged.
        ''' </summary>
        Public Property PlatformServers As List(Of PlatformServer)

        Public Property NetworkIsValid As Boolean
        Public Property NetworkValidationMessage As String

        Public Property IsDomainAlreadyConfiguredIsValid As Boolean
        Public Property IsDomainAlreadyConfiguredValidationMessage As String

        Public Property IsValidWildcardCertificate As Boolean
        Public Property WildcardCertificateValidationMessage As String

    End Class

End Class
End Namespace
