''' <summary>
''' Holds one data center provisioning request as a flat record of settings for the cloud
''' infrastructure (Azure, GCP, AWS), networking, accounts, domain, email, certificates and server
''' counts, each kept as a plain property with no logic of its own. Most inputs are paired with a
''' nullable IsValid flag and a ValidationMessage string, so a result and its explanation can be
''' stored beside the value they describe. Four collections of related records hang off the request,
''' and the constructor creates them empty so callers can add items straight away.
''' </summary>
Public Class DataCenterProvisioning
    Public Sub New()
        ' Creating all four collections here means a new instance never exposes Nothing for them,
        ' so code can call Add or For Each on a fresh request without a null check; a setter can
        ' still replace them later.
        DataCenterProvisioningsPlatformServers = New HashSet(Of DataCenterProvisioningsPlatformServer)()
        DataCenterProvisioningsProductKeys = New HashSet(Of DataCenterProvisioningsProductKey)()
        DataCenterProvisioningsTechAccounts = New HashSet(Of DataCenterProvisioningsTechAccount)()
        DataCenterProvisioningsLogs = New HashSet(Of DataCenterProvisioningsLog)()
    End Sub

    ''' <summary>
    ''' Integer key for the request; it is 0 on a new instance until something assigns it.
    ''' </summary>
    Public Property DataCenterProvisioningId As Integer
    Public Property DataCenterCode As String
    Public Property Name As String
    ''' <summary>
    ''' The AzureInfrastructure group gathers the Azure sign-in, subscription, tenant, application
    ''' and location values, with AzureInfrastructureIsValid and
    ''' AzureInfrastructureValidationMessage further down recording the outcome for the group as a
    ''' whole.
    ''' </summary>
    Public Property AzureInfrastructureUsername As String
    Public Property AzureInfrastructurePassword As String
    Public Property AzureInfrastructureSubscriptionId As String
    Public Property AzureInfrastructureManagmentCertificate As String
    Public Property AzureInfrastructureTenantId As String
    Public Property AzureInfrastructureDSApplicationClientId As String
    Public Property AzureInfrastructureDSApplicationKey As String
    Public Property AzureInfrastructureDSApplicationName As String
    Public Property AzureInfrastructureLocation As String
    ''' <summary>
    ''' The start and end addresses are free text, and nothing in this class checks that they parse
    ''' or that the start comes before the end; NetworkIsValid and NetworkValidationMessage hold any
    ''' such verdict.
    ''' </summary>
    Public Property NetworkingStartIPAddress As String
    Public Property NetworkingEndIPAddress As String
    Public Property AccountLocalVMAdminUsername As String
    Public Property AccountLocalVMAdminPassword As String
    Public Property AccountSMTPUsername As String
    Public Property AccountSMTPPassword As String
    ''' <summary>
    ''' Nullable(Of Boolean) gives three states: True, False, or Nothing when no value has been set,
    ''' so callers reading it must handle Nothing and not treat it as False.
    ''' </summary>
    Public Property DomainAzureActiveDirectory As Nullable(Of Boolean)
    Public Property DomainFQDN As String
    Public Property EmailSMTPServer As String
    ''' <summary>
    ''' The port is nullable, so a request may carry a server name with no port; any default has to
    ''' come from the code that reads it.
    ''' </summary>
    Public Property EmailSMTPPort As Nullable(Of Integer)
    Public Property EmailSMTPRequiresTLS As Nullable(Of Boolean)
    Public Property EmailFromAddress As String
    Public Property EmailSupportAddress As String
    Public Property EmailReportAddress As String
    ''' <summary>
    ''' The certificate is kept as raw bytes, with its password held separately in
    ''' WildcardCertificatePassword and its check result in IsValidWildcardCertificate.
    ''' </summary>
    Public Property WildcardCertificate As Byte()
    ''' <summary>
    ''' PartnerId is a plain Integer, not nullable, so an unset value reads as 0 rather than
    ''' Nothing.
    ''' </summary>
    Public Property PartnerId As Integer
    Public Property CreatedBy As String
    Public Property Status As String
    ''' <summary>
    ''' The fields from here through the validation messages pair each input area with a flag and a
    ''' text. For example, AccountIsValidSMTPAccount set to False would go with a reason in
    ''' AccountSMTPAccountValidationMessage.
    ''' </summary>
    Public Property AccountIsValidLocalVMAccount As Nullable(Of Boolean)
    Public Property AccountIsValidSMTPAccount As Nullable(Of Boolean)
    Public Property AccountLocalVMAccountValidationMessage As String
    Public Property AccountSMTPAccountValidationMessage As String
    Public Property AzureInfrastructureIsValid As Nullable(Of Boolean)
    Public Property AzureInfrastructureValidationMessage As String
    Public Property DomainFQDNValidationMessage As String
    Public Property DomainIsValidFQDN As Nullable(Of Boolean)
    Public Property EmailIsValidSMTP As Nullable(Of Boolean)
    Public Property EmailSMTPValidationMessage As String
    ''' <summary>
    ''' Server counts are nullable Integers, so 0 (none requested) stays distinct from Nothing
    ''' (never specified).
    ''' </summary>
    Public Property PlatformServerNumberOfRDGateways As Nullable(Of Integer)
    Public Property PlatformServerNumberOfDomainControllers As Nullable(Of Integer)
    Public Property PlatformServerNumberOfHTML5PortalGateways As Nullable(Of Integer)
    Public Property PlatformServerFTPServer As Nullable(Of Boolean)
    Public Property PlatformServerMobileDriveServer As Nullable(Of Boolean)
    Public Property NetworkIsValid As Nullable(Of Boolean)
    Public Property NetworkValidationMessage As String
    Public Property WildcardCertificateValidationMessage As String
    Public Property IsValidWildcardCertificate As Nullable(Of Boolean)
    ''' <summary>
    ''' RequestedDateTime is a non-nullable DateTime and defaults to DateTime.MinValue unless
    ''' assigned, whereas UpdatedDateTime below stays Nothing until an update is recorded.
    ''' </summary>
    Public Property RequestedDateTime As DateTime
    Public Property UpdatedBy As String
    Public Property UpdatedDateTime As Nullable(Of DateTime)
    Public Property WildcardCertificatePassword As String
    Public Property RemoteDesktopGatewayExternalDNSAddress As String
    Public Property IsValidRemoteDesktopGatewayExternalDNSAddress As Nullable(Of Boolean)
    Public Property RemoteDesktopGatewayExternalDNSAddressValidationMessage As String
    Public Property HTML5GatewayExternalDNSAddress As String
    Public Property IsValidHTML5GatewayExternalDNSAddress As Nullable(Of Boolean)
    Public Property CWMGRExternalDNSAddress As String
    Public Property CWMGRExternalDNSValidationMessage As String
    Public Property IsValidCWMGRExternalDNSAddress As Nullable(Of Boolean)
    Public Property HTML5GatewayExternalDNSAddressValidationMessage As String
    Public Property Level3TechnicianAccountsValidationMessage As String
    Public Property IsValidLevel3TechnicianAccounts As Nullable(Of Boolean)
    Public Property DomainServerConnectionDNSAddress As String
    Public Property DomainIsValidServerConnectionDNSAddress As Nullable(Of Boolean)
    Public Property DomainServerConnectionDNSAddressValidationMessage As String
    Public Property DomainIsValidAzureActiveDirectory As Nullable(Of Boolean)
    Public Property DomainAzureActiveDirectoryValidationMessage As String
    Public Property HyperVisor As String
    Public Property AccountSQLSAPassword As String
    Public Property AccountIsValidSQLSAPassword As Nullable(Of Boolean)
    Public Property AccountSQLSAPasswordValidationMessage As String
    Public Property RemoteAppExternalDNSAddress As String
    Public Property IsValidRemoteAppDNSAddress As Nullable(Of Boolean)
    Public Property RemoteAppExternalDNSAddressValidationMessage As String
    Public Property FTPExternalDNSAddress As String
    Public Property IsValidFTPDNSAddress As Nullable(Of Boolean)
    Public Property FTPExternalDNSAddressValidationMessage As String
    Public Property MobileDriveExternalDNSAddress As String
    Public Property IsValidMobileDriveDNSAddress As Nullable(Of Boolean)
    Public Property MobileDriveExternalDNSAddressValidationMessage As String
    Public Property AzureRMDeployment As Nullable(Of Boolean)
    ''' <summary>
    ''' GCP settings follow the same pattern as Azure: connection values, then an IsValid flag and a
    ''' message for the group.
    ''' </summary>
    Public Property GCPInfrastructureP12KeyFile As String
    Public Property GCPInfrastructureOAuthEmail As String
    Public Property GCPInfrastructureProjectID As String
    Public Property GCPInfrastructureZone As String
    Public Property GCPInfrastructureIsValid As Nullable(Of Boolean)
    Public Property GCPInfrastructureValidationMessage As String
    Public Property WindowsOS As String
    Public Property TimeZone As String
    Public Property ThinPrint As Nullable(Of Boolean)
    Public Property IsSingleServerSddc As Nullable(Of Boolean)
    Public Property DNSRegistrationCompleted As Nullable(Of Boolean)
    Public Property AutomaticSSL As Nullable(Of Boolean)
    Public Property AzureDomain As String
    Public Property AutomaticSMTP As Nullable(Of Boolean)
    Public Property AzureGovernment As Nullable(Of Boolean)
    Public Property NetworkSubnet As String
    Public Property SPLASubscription As Nullable(Of Boolean)
    Public Property AzureFileServices As Nullable(Of Boolean)
    Public Property IsDomainAlreadyConfigured As Nullable(Of Boolean)
    Public Property IsDomainAlreadyConfiguredIsValid As Nullable(Of Boolean)
    Public Property IsDomainAlreadyConfiguredValidationMessage As String
    Public Property NetAppFilesStorageType As String
    Public Property NetAppFilesStorageSize As Nullable(Of Integer)
    Public Property NetAppFiles As Nullable(Of Boolean)
    Public Property Network As String
    Public Property ExistingADUsername As String
    Public Property ExistingADPassword As String
    Public Property ExistingADNetworkName As String
    ''' <summary>
    ''' AWS settings likewise pair the access values and region with AWSInfrastructureIsValid and
    ''' its message.
    ''' </summary>
    Public Property AWSInfrastructureAccessKey As String
    Public Property AWSInfrastructureSecretKey As String
    Public Property AWSInfrastructureRegion As String
    Public Property AWSInfrastructureIsValid As Nullable(Of Boolean)
    Public Property AWSInfrastructureValidationMessage As String
    Public Property AzureInfrastructureResourceGroup As String
    Public Property DeployToExistingNetwork As Nullable(Of Boolean)
    Public Property DomainNetBIOS As String
    ''' <summary>
    ''' The navigation collections are Overridable, so a derived type can replace how they are
    ''' loaded; each holds the child records that belong to this request.
    ''' </summary>
    Public Overridable Property DataCenterProvisioningsPlatformServers As ICollection(Of DataCenterProvisioningsPlatformServer)
    Public Overridable Property DataCenterProvisioningsProductKeys As ICollection(Of DataCenterProvisioningsProductKey)
    Public Overridable Property DataCenterProvisioningsTechAccounts As ICollection(Of DataCenterProvisioningsTechAccount)
    Public Overridable Property DataCenterProvisioningsLogs As ICollection(Of DataCenterProvisioningsLog)
End Class
