' Plain data shapes for requesting, updating and reporting the provisioning of a data center on
' GCP, with no behavior of their own. NewGCPDataCenter and UpdatedGCPDataCenter carry the request
' fields inherited from BaseDataCenter. ProvisionedGCPDataCenter and ProvisioningStatus carry the
' result, where each checked input gets a Boolean flag and a message string side by side. Input
' rules live only in DataAnnotations attributes such as Required, so they take effect only when a
' validator runs over the object.
Imports System.ComponentModel.DataAnnotations

Namespace DataCenterProvisioning
    ''' <summary>
    ''' Container only: it has no members of its own, and every type is nested, so outside code
    ''' names them as GCPDataCenterProvisioning.NewGCPDataCenter and so on.
    ''' </summary>
    Public Class GCPDataCenterProvisioning

#Region "GCP Objects"
#Region "New GCP Objects"
        ''' <summary>
        ''' Creation request: every BaseDataCenter field plus the required CreatedBy.
        ''' </summary>
        Public Class NewGCPDataCenter
            Inherits BaseDataCenter

            ''' <summary>
            ''' With default settings, Required on a String rejects Nothing, an empty string and a
            ''' string of only whitespace.
            ''' </summary>
            <Required>
            Public Property CreatedBy As String

        End Class
#End Region

#Region "Updated GCP Objects"
        ''' <summary>
        ''' Update request: the same shape as the creation request, but it carries UpdatedBy instead
        ''' of CreatedBy.
        ''' </summary>
        Public Class UpdatedGCPDataCenter
            Inherits BaseDataCenter

            <Required>
            Public Property UpdatedBy As String

        End Class
#End Region

        ''' <summary>
        ''' Fields shared by the new, updated and provisioned shapes; only the properties marked
        ''' Required are enforced, and only when this object is validated.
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
            ''' FTP and MobileDrive addresses have no Required attribute, and no attribute ties them
            ''' to the FTPServer or MobileDriveServer flags below.
            ''' </summary>
            Public Property FTPExternalDNSAddress As String

            Public Property MobileDriveExternalDNSAddress As String

            ''' <summary>
            ''' Required on a Byte array rejects Nothing, but a zero-length array still passes,
            ''' since the attribute only treats strings as empty.
            ''' </summary>
            <Required>
            Public Property WildcardCertificate As Byte()

            <Required>
            Public Property WildcardCertificatePassword As String

            Public Property ProductKeys As ProductKeys

            ''' <summary>
            ''' Required on a non-nullable Integer is always met because the value can never be
            ''' Nothing; 0 or a negative count passes, as no range attribute is set.
            ''' </summary>
            <Required>
            Public Property NumberOfRDGateways As Integer

            <Required>
            Public Property NumberOfDomainControllers As Integer

            <Required>
            Public Property NumberOfHTML5PortalGateways As Integer

            ''' <summary>
            ''' Required on a plain Boolean never fails either; an unset value simply reads as
            ''' False.
            ''' </summary>
            <Required>
            Public Property FTPServer As Boolean

            <Required>
            Public Property MobileDriveServer As Boolean

            ''' <summary>
            ''' Typed as the derived GCPInfrastructure, not the base, so the same object can later
            ''' carry its own IsValid and ValidationMessage result.
            ''' </summary>
            Public Property GCPInfrastructure As GCPInfrastructure

            ''' <summary>
            ''' Overridable, but ProvisionedGCPDataCenter declares its own Accounts, Domain and
            ''' Email of other types, which hide these by name rather than override them.
            ''' </summary>
            Public Overridable Property Accounts As BaseGCPAccounts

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
        End Class

        ''' <summary>
        ''' GCP credentials and location plus one flag and message for the whole infrastructure
        ''' block.
        ''' </summary>
        Public Class GCPInfrastructure
            Inherits BaseGCPInfrastructure
            Public Property IsValid As Boolean
            Public Property ValidationMessage As String
        End Class

        ''' <summary>
        ''' Result shape for accounts; it derives from BaseAccounts, where LocalVMAdminUsername is
        ''' Required, not from BaseGCPAccounts used on requests.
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

        ''' <summary>
        ''' Domain inputs plus a flag and message pair for the FQDN, the server connection address
        ''' and the Azure Active Directory choice.
        ''' </summary>
        Public Class Domain
            Inherits BaseDomain

            Public Property IsValidDomainFQDN As Boolean
            Public Property DomainFQDNValidationMessage As String
            Public Property IsValidServerConnectionDNSAddress As Boolean
            Public Property ServerConnectionDNSAddressValidationMessage As String
            Public Property AzureActiveDirectoryValidationMessage As String
            Public Property IsValidAzureActiveDirectory As Boolean
        End Class

        ''' <summary>
        ''' Email inputs plus separate flag and message pairs for the server settings and for the
        ''' account credentials.
        ''' </summary>
        Public Class Email
            Inherits BaseEmail
            Public Property IsValidSMTP As Boolean
            Public Property SMTPValidationMessage As String
            Public Property IsValidSMTPAccount As Boolean
            Public Property SMTPAccountValidationMessage As String
        End Class

        ''' <summary>
        ''' Result shape: the request fields plus status text and one IsValid flag and message pair
        ''' per checked input.
        ''' </summary>
        Public Class ProvisionedGCPDataCenter
            Inherits BaseDataCenter
            Public Property HyperVisor As String
            Public Property DataCenterCode As String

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
            Public Property IsValidMobileDriveExternalDNSAddress As Boolean
            Public Property MobileDriveExternalDNSValidationMessage As String
            Public Property IsValidWildcardCertificate As Boolean
            Public Property WildcardCertificateValidationMessage As String

            ''' <summary>
            ''' Hides the inherited BaseGCPAccounts Accounts; the two are separate storage, so code
            ''' holding a BaseDataCenter reference reads and writes the base one, not this one.
            ''' Domain and Email below behave the same way.
            ''' </summary>
            Public Property Accounts As Accounts
            Public Property Domain As Domain
            ''' <summary>
            ''' Name plus internal and external IP address for each server, with no attribute making
            ''' any of them required.
            ''' </summary>
            Public Property PlatformServers As List(Of PlatformServer)
            Public Property Email As Email
            Public Property RDPEnabled As Boolean
            Public Property NetworkIsValid As Boolean
            Public Property NetworkValidationMessage As String
            Public Property IsDomainAlreadyConfiguredIsValid As Boolean
            Public Property IsDomainAlreadyConfiguredValidationMessage As String
        End Class

        Public Class ProductKeys

            ''' <summary>
            ''' SPLANumber is the only required key, and only when the ProductKeys object itself is
            ''' validated; each Office key is optional.
            ''' </summary>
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
        ''' One technician login; both fields are required whenever an entry is validated.
        ''' </summary>
        Public Class Level3Technician
            <Required>
            Public Property Username As String
            <Required>
            Public Property Password As String
        End Class

        ''' <summary>
        ''' Inherited by the result-side Domain.
        ''' </summary>
        Public Class BaseDomain
            <Required>
            Public Property AzureActiveDirectory As System.Nullable(Of Boolean)
            <Required>
            Public Property DomainFQDN As String
            <Required>
            Public Property ServerConnectionDNSAddress As String
            ''' <summary>
            ''' Optional as a whole; the six Required fields in AADS apply only once an AADS
            ''' instance is present and validated.
            ''' </summary>
            Public Property AzureActiveDirectoryServices As AADS

            Public Class AADS
                <Required>
                Public Property TenantId As String
                <Required>
                Public Property DirectoryServiceApplicationClientId As String
                <Required>
                Public Property DirectoryServiceApplicationKey As String
                <Required>
                Public Property DirectoryServiceApplicationName As String
                <Required>
                Public Property Username As String
                <Required>
                Public Property Password As String
            End Class

        End Class

        Public Class BaseEmail
            <Required>
            Public Property SMTPServer As String
            ''' <summary>
            ''' Required cannot reject a missing port on an Integer; 0 passes, and no range is set.
            ''' </summary>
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
        ''' Inherited by GCPInfrastructure; all four fields are required strings.
        ''' </summary>
        Public Class BaseGCPInfrastructure
            <Required>
            Public Property P12KeyFile As String
            <Required>
            Public Property OAuthEmail As String
            <Required>
            Public Property ProjectID As String
            <Required>
            Public Property Zone As String
        End Class

        ''' <summary>
        ''' Inherited by the result-side Accounts.
        ''' </summary>
        Public Class BaseAccounts
            <Required>
            Public Property LocalVMAdminUsername As String

            <Required>
            Public Property LocalVMAdminPassword As String

            ''' <summary>
            ''' Level3Technicians has no Required attribute, so Nothing or an empty list passes here
            ''' too.
            ''' </summary>
            Public Property Level3Technicians As List(Of Level3Technician)

            <Required>
            Public Property SQLSAPassword As String

        End Class

        ''' <summary>
        ''' Same fields as BaseAccounts except that LocalVMAdminUsername is not Required, so the
        ''' request side may leave it out.
        ''' </summary>
        Public Class BaseGCPAccounts

            Public Property LocalVMAdminUsername As String

            <Required>
            Public Property LocalVMAdminPassword As String

            Public Property Level3Technicians As List(Of Level3Technician)

            <Required>
            Public Property SQLSAPassword As String

        End Class

        Public Class PlatformServer
            Public Property Name As String
            Public Property InternalIPAddress As String
            Public Property ExternalIPAddress As String
        End Class

        ''' <summary>
        ''' Flat status report repeating the flag and message pairs spread across
        ''' ProvisionedGCPDataCenter and its Accounts, Domain and Email, so the whole result fits in
        ''' one object without nesting.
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

            Public Property IsValidMobileDriveExternalDNSAddress As Boolean
            Public Property MobileDriveExternalDNSValidationMessage As String

            Public Property IsValidWildcardCertificate As Boolean
            Public Property WildcardCertificateValidationMessage As String

            Public Property IsValidSMTP As Boolean
            Public Property SMTPValidationMessage As String
            Public Property IsValidSMTPAccount As Boolean
            Public Property SMTPAccountValidationMessage As String
            ''' <summary>
            ''' The pair for the GCPInfrastructure block; note the spelling "Infratructure" when
            ''' mapping GCPInfrastructure.IsValid and ValidationMessage into it by name.
            ''' </summary>
            Public Property IsValidGCPInfratructure As Boolean
            Public Property GCPInfratructureValidationMessage As String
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
            ''' Same PlatformServer list as on ProvisionedGCPDataCenter.
            ''' </summary>
            Public Property PlatformServers As List(Of PlatformServer)
            Public Property AzureActiveDirectoryValidationMessage As String
            Public Property IsValidAzureActiveDirectory As Boolean

            Public Property NetworkIsValid As Boolean
            Public Property NetworkValidationMessage As String

            ''' <summary>
            ''' The flag name repeats its subject, the IsDomainAlreadyConfigured input, with IsValid
            ''' added at the end.
            ''' </summary>
            Public Property IsDomainAlreadyConfiguredIsValid As Boolean
            Public Property IsDomainAlreadyConfiguredValidationMessage As String
        End Class
#End Region

    End Class
End Namespace
