' Defines the request, validation-result and status shapes used to provision an Azure data center,
' all nested inside one container class, so outside code names them through it. Incoming requests
' are NewAzureDataCenter or UpdatedAzureDataCenter, which share every BaseDataCenter field and
' differ only in the audit name they carry. ProvisionedAzureDataCenter holds the same fields plus
' a Boolean flag and message string for each checked input. ProvisioningStatus repeats those flags
' and messages without the request data. DataAnnotations Required attributes mark the inputs that
' validation must reject when missing.
Imports System.ComponentModel.DataAnnotations

Namespace DataCenterProvisioning
    ''' <summary>
    ''' Holds no members of its own and only groups the nested model types and the DeploymentType
    ''' enum.
    ''' </summary>
    Public Class AzureDataCenterProvisioning

#Region "New Azure Data Center Request Model"
        ''' <summary>
        ''' Shared request body for creating, updating and reporting a data center; nested sections
        ''' for infrastructure, accounts, domain and email hang off it as child objects.
        ''' </summary>
        Public Class BaseDataCenter

            ''' <summary>
            ''' On String properties, Required rejects Nothing, an empty string and, by default, a
            ''' string of only whitespace.
            ''' </summary>
            <Required()>
            Public Property Name() As String
            <Required()>
            Public Property RemoteDesktopGatewayExternalDNSAddress() As String
            <Required()>
            Public Property HTML5GatewayExternalDNSAddress() As String
            <Required()>
            Public Property RemoteAppExternalDNSAddress() As String
            <Required()>
            Public Property CWMGRExternalDNSAddress() As String
            ''' <summary>
            ''' Carries no Required attribute, unlike the other four external DNS addresses, so an
            ''' empty value passes attribute validation.
            ''' </summary>
            Public Property FTPExternalDNSAddress() As String
            ''' <summary>
            ''' Required on a non-nullable Integer can never fail, because the value is never
            ''' Nothing; an omitted NumberOfRDGateways reads as 0 and still passes.
            ''' </summary>
            <Required()>
            Public Property NumberOfRDGateways() As Integer
            <Required()>
            Public Property NumberOfDomainControllers() As Integer
            <Required()>
            Public Property NumberOfHTML5PortalGateways() As Integer
            ''' <summary>
            ''' As with the counts, Required cannot fail on a plain Boolean; a missing value reads
            ''' as False.
            ''' </summary>
            <Required()>
            Public Property FTPServer() As Boolean

#Region "Virtual Instance For Dapper Multimapping"
            ''' <summary>
            ''' These child sections are Overridable so a derived type can replace them.
            ''' ProvisionedAzureDataCenter instead declares same-named properties of the richer
            ''' result types, which hide these. Code holding it as BaseDataCenter therefore reads a
            ''' separate value from code holding it as ProvisionedAzureDataCenter.
            ''' </summary>
            Public Overridable Property AzureInfrastructure() As BaseAzureInfrastructure
            Public Overridable Property Accounts() As BaseAccounts
            Public Overridable Property Domain As BaseDomain
            Public Overridable Property Email As BaseEmail
#End Region

            <Required()>
            Public Property TimeZone() As String
            Public Property ThinPrint() As Boolean
            Public Property SingleServer() As Boolean
            Public Property AzureGovernment() As Boolean
            Public Property AzureFileServices() As Boolean

            Public Property IsDomainAlreadyConfigured As Boolean
            Public Property AzureNetAppFiles As Boolean
            ''' <summary>
            ''' Nullable, so a request that omits the size leaves Nothing rather than 0, and callers
            ''' can tell "not given" from zero.
            ''' </summary>
            Public Property NetAppFilesStorageSize As Integer?
            Public Property NetAppFilesStorageType As String
            ''' <summary>
            ''' Holds the cjDeploy network descriptions, a type whose members are not shown here.
            ''' The list is Nothing unless the request supplies it.
            ''' </summary>
            Public Property Network As List(Of Models.cjDeploy.Network)
            Public Property DeployToExistingNetwork As Boolean
        End Class

        Public Class BaseEmail
            <Required()>
            Public Property FromAddress As String
            <Required()>
            Public Property SupportAddress As String
            <Required()>
            Public Property ReportingAddress As String

        End Class

        ''' <summary>
        ''' Create request; CreatedBy is the only field added to the shared base, and it must be
        ''' non-blank.
        ''' </summary>
        Public Class NewAzureDataCenter
            Inherits BaseDataCenter

            <Required()>
            Public Property CreatedBy() As String

        End Class

        ''' <summary>
        ''' Update request; like the create request except that the required audit name is
        ''' UpdatedBy.
        ''' </summary>
        Public Class UpdatedAzureDataCenter
            Inherits BaseDataCenter

            <Required()>
            Public Property UpdatedBy() As String
        End Class

#End Region

#Region "Azure Classic Data Center Infrastructure"

        ''' <summary>
        ''' Subscription and region for the deployment. ExistingResourceGroupName is optional, so an
        ''' empty value passes validation.
        ''' </summary>
        Public Class BaseAzureInfrastructure
            <Required()>
            Public Property SubscriptionId() As String
            <Required()>
            Public Property Location() As String
            Public Property ExistingResourceGroupName As String
        End Class

#End Region

#Region "Azure Resource Manager Data Center Infrastructure"
        ''' <summary>
        ''' Stand-alone credential set for a directory application. No other type in this file
        ''' references it, and it repeats the first four AADS fields with SubscriptionId added.
        ''' </summary>
        Public Class BaseAzureRM

            <Required()>
            Public Property SubscriptionId() As String
            <Required()>
            Public Property TenantId() As String
            <Required()>
            Public Property DirectoryServiceApplicationClientId() As String
            <Required()>
            Public Property DirectoryServiceApplicationKey() As String
            <Required()>
            Public Property DirectoryServiceApplicationName() As String

        End Class

#End Region

        ''' <summary>
        ''' Infrastructure input paired with one overall validity flag and message, the shape
        ''' ProvisionedAzureDataCenter exposes.
        ''' </summary>
        Public Class AzureInfrastructure
            Inherits BaseAzureInfrastructure
            Public Property IsValid() As Boolean
            Public Property ValidationMessage() As String
        End Class

#Region "Accounts Information"
        ''' <summary>
        ''' Required covers the local VM administrator pair and the SQL SA password; the technician
        ''' list may be Nothing or empty.
        ''' </summary>
        Public Class BaseAccounts

            <Required()>
            Public Property LocalVMAdminUsername() As String
            <Required()>
            Public Property LocalVMAdminPassword() As String
            ''' <summary>
            ''' Each Level3Technician entry has its own Required username and password.
            ''' </summary>
            Public Property Level3Technicians() As List(Of Level3Technician)
            <Required()>
            Public Property SQLSAPassword() As String

        End Class

        ''' <summary>
        ''' Adds one flag and message per credential group, so a failure can be reported against the
        ''' local account, the technician list or the SA password on its own.
        ''' </summary>
        Public Class Accounts
            Inherits BaseAccounts

            Public Property IsValidLocalVMAccount() As Boolean
            Public Property LocalVMAccountValidationMessage() As String

            Public Property IsValidLevel3TechnicianAccounts() As Boolean
            Public Property Level3TechnicianAccountsValidationMessage() As String

            Public Property IsValidSQLSAPassword() As Boolean
            Public Property SQLSAPasswordValidationMessage() As String
        End Class
#End Region

        Public Class Level3Technician
            <Required()>
            Public Property Username() As String
            <Required()>
            Public Property Password() As String
        End Class

        ''' <summary>
        ''' Domain settings. The three Existing AD fields have no Required attribute, so attribute
        ''' validation alone does not enforce them for an existing directory.
        ''' </summary>
        Public Class BaseDomain

            Public Property ExistingADUsername() As String
            Public Property ExistingADPassword() As String
            Public Property ExistingADNetworkName() As String
            <Required()>
            Public Property AzureActiveDirectory() As Boolean
            <Required()>
            Public Property DomainFQDN() As String
            <Required()>
            Public Property ServerConnectionDNSAddress() As String

#Region "Azure Active Directory Information"
            ''' <summary>
            ''' Filled when AzureActiveDirectory is True. All six AADS fields are Required, but
            ''' attribute validation checks them only when this nested object is itself validated.
            ''' </summary>
            Public Property AzureActiveDirectoryServices() As AADS

            Public Class AADS

                <Required()>
                Public Property TenantId() As String
                <Required()>
                Public Property DirectoryServiceApplicationClientId() As String
                <Required()>
                Public Property DirectoryServiceApplicationKey() As String
                <Required()>
                Public Property DirectoryServiceApplicationName() As String
                <Required()>
                Public Property Username() As String
                <Required()>
                Public Property Password() As String

            End Class

#End Region
            ''' <summary>
            ''' Optional NetBIOS name; it carries no Required attribute, unlike DomainFQDN.
            ''' </summary>
            Public Property DomainNetBIOS() As String
        End Class

        ''' <summary>
        ''' Validation result for the domain section, with a flag and message for the FQDN, the
        ''' server connection address and the Azure AD settings.
        ''' </summary>
        Public Class Domain
            Inherits BaseDomain

            Public Property IsValidDomainFQDN() As Boolean
            Public Property DomainFQDNValidationMessage() As String
            Public Property IsValidServerConnectionDNSAddress() As Boolean
            Public Property ServerConnectionDNSAddressValidationMessage() As String

            Public Property AzureActiveDirectoryValidationMessage() As String
            Public Property IsValidAzureActiveDirectory() As Boolean

        End Class

        ''' <summary>
        ''' Full record of a data center after submission: the request fields plus identifiers,
        ''' audit names, status text and per-field validation results.
        ''' </summary>
        Public Class ProvisionedAzureDataCenter
            Inherits BaseDataCenter

            Public Property HyperVisor() As String
            Public Property DataCenterCode() As String
            ''' <summary>
            ''' Stored as a String, not a date type, so its format is whatever the producer writes.
            ''' </summary>
            Public Property RequestedDateTime() As String
            Public Property CreatedBy() As String
            Public Property UpdatedBy() As String

#Region "Provisioning Status Information"

            Public Property Status() As String

            Public Property StatusDetail() As String

#Region "Validate External DNS Address(es) for Cloud Client (1 Required / 2 Permitted)"
            Public Property IsValidRemoteDesktopGatewayExternalDNSAddress() As Boolean
            Public Property RemoteDesktopGatewayExternalDNSAddressValidationMessage() As String

            Public Property IsValidHTML5GatewayExternalDNSAddress() As Boolean
            Public Property HTML5GatewayExternalDNSAddressValidationMessage() As String

            Public Property RemoteAppExternalDNSAddressValidationMessage() As String
            Public Property IsValidRemoteAppExternalDNSAddress() As Boolean

            Public Property IsValidCWMGRExternalDNSAddress() As Boolean
            Public Property CWMGRExternalDNSValidationMessage() As String

            Public Property IsValidFTPExternalDNSAddress() As Boolean
            Public Property FTPExternalDNSValidationMessage() As String

#End Region

            ''' <summary>
            ''' These three hide the base navigation properties and use the result subclasses, so
            ''' each section's flags travel with its data.
            ''' </summary>
            Public Property AzureInfrastructure() As AzureInfrastructure
            Public Property Accounts() As Accounts
            Public Property Domain As Domain
            ''' <summary>
            ''' Servers created for this data center, each with a name and internal and external IP
            ''' address strings.
            ''' </summary>
            Public Property PlatformServers As List(Of PlatformServer)
            Public Property RDPEnabled As Boolean

            Public Property NetworkIsValid As Boolean
            Public Property NetworkValidationMessage As String
            Public Property IsDomainAlreadyConfiguredIsValid As Boolean
            Public Property IsDomainAlreadyConfiguredValidationMessage As String
            Public Property NetworkList As List(Of Models.cjDeploy.Network)
#End Region

        End Class

        Public Class PlatformServer
            Public Property Name() As String
            Public Property InternalIPAddress() As String
            Public Property ExternalIPAddress() As String
        End Class

        ''' <summary>
        ''' Flat status report: the same flag and message pairs as ProvisionedAzureDataCenter and
        ''' its sections, gathered on one object without the request values.
        ''' </summary>
        Public Class ProvisioningStatus

            Public Property Status() As String

            Public Property RemoteAppExternalDNSAddressValidationMessage() As String
            Public Property IsValidRemoteAppExternalDNSAddress() As Boolean
            Public Property IsValidRemoteDesktopGatewayExternalDNSAddress() As Boolean
            Public Property RemoteDesktopGatewayExternalDNSAddressValidationMessage() As String
            Public Property IsValidHTML5GatewayExternalDNSAddress() As Boolean
            Public Property HTML5GatewayExternalDNSAddressValidationMessage() As String
            Public Property IsValidCWMGRExternalDNSAddress() As Boolean
            Public Property CWMGRExternalDNSValidationMessage() As String
            Public Property IsValidFTPExternalDNSAddress() As Boolean
            Public Property FTPExternalDNSValidationMessage() As String

            ''' <summary>
            ''' Corresponds to IsValid and ValidationMessage on AzureInfrastructure, moved up to the
            ''' top level here.
            ''' </summary>
            Public Property IsValidAzureInfratructure() As Boolean
            Public Property AzureInfratructureValidationMessage() As String
            Public Property IsValidLocalVMAccount() As Boolean
            Public Property LocalVMAccountValidationMessage() As String
            Public Property IsValidSQLSAPassword() As Boolean
            Public Property SQLSAPasswordValidationMessage() As String
            Public Property IsValidLevel3TechnicianAccounts() As Boolean
            Public Property Level3TechnicianAccountsValidationMessage() As String
            Public Property IsValidDomainFQDN() As Boolean
            Public Property DomainFQDNValidationMessage() As String
            Public Property IsValidServerConnectionDNSAddress() As Boolean
            Public Property ServerConnectionDNSAddressValidationMessage() As String
            Public Property AzureActiveDirectoryValidationMessage() As String
            Public Property IsValidAzureActiveDirectory() As Boolean

            Public Property NetworkIsValid As Boolean
            Public Property NetworkValidationMessage As String
            Public Property IsDomainAlreadyConfiguredIsValid As Boolean
            Public Property IsDomainAlreadyConfiguredValidationMessage As String


        End Class

        ''' <summary>
        ''' Unknown is first, so it has value 0 and is what an unassigned DeploymentType variable
        ''' holds.
        ''' </summary>
        Public Enum DeploymentType
            Unknown
            ''' <summary>
            ''' Single-server and multi-server variants pair a server layout with a directory or
            ''' network choice; Azure AD DS appears only in the single-server group.
            ''' </summary>
            SingleServer_NativeAD
            SingleServer_ExistingAD
            SingleServer_AzureADDS
            SingleServer_ExistingNet
            MultiServer_NativeAD
            MultiServer_ExistingAD
            MultiServer_ExistingNet
            ''' <summary>
            ''' Primary and PrimaryBackup name a role rather than a server-count and directory
            ''' combination.
            ''' </summary>
            Primary
            PrimaryBackup
        End Enum

    End Class

End Namespace
