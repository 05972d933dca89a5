' Defines plain data shapes for data centers, their processing status, logs, servers and
' hypervisor sites, all nested in one container class with no behaviour of their own. Inheritance
' shares fields: DataCenterDetail extends DataCenter, and Site and UpdateSite both extend
' baseSite, which holds one property object per cloud or vSphere platform. The Status class and
' the StatusThread enum name the same ten processing threads, so any mapping between them depends
' on those names lining up. Only ProfileServer carries validation attributes, taken from the
' DataAnnotations import.
Imports System.ComponentModel.DataAnnotations
Imports RalmeVan.QuadaRix
Namespace Models
''' <summary>
''' Serves only as a grouping container, so callers outside it reach every model by qualified name,
''' for example DataCenters.Site or DataCenters.StatusThread.
''' </summary>
Public Class DataCenters
    Public Class DataCenter
        Public Property DataCenterCode As String
        Public Property Description As String
        Public Property FTPServerAddress As String
        Public Property ResourceAllocationType As String
        Public Property Hypervisor As String
        Public Property h5Gateway As String
        Public Property rdpSecureGateway As String
        Public Property Domain As String
        ''' <summary>
        ''' Online is a Boolean separate from the Status and StatusDetail text, and it reads False
        ''' whenever nothing sets it.
        ''' </summary>
        Public Property Online As Boolean
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property Version As String
        Public Property DirectoryType As String
        ''' <summary>
        ''' The heartbeat time is held as text, unlike Log.DateTime, so any comparison or age check
        ''' has to parse it first.
        ''' </summary>
        Public Property HeartBeatTimeUTC As String
        Public Property CRAUserGroup As String
        Public Property PAMClientAuthorization As Boolean
        Public Property ActiveWorkspaces As Integer
        Public Property CloudInsightsTenantId As String
    End Class
    ''' <summary>
    ''' Adds Timezone on top of every DataCenter field, so a DataCenterDetail can be passed anywhere
    ''' a DataCenter is expected.
    ''' </summary>
    Public Class DataCenterDetail
        Inherits DataCenter
        Public Property Timezone As String
    End Class
    ''' <summary>
    ''' Each property holds one thread's state as text, and each name matches a StatusThread member
    ''' with the word Status appended.
    ''' </summary>
    Public Class Status
        Public Property NewClientProcessingStatus As String
        Public Property ClientUpdateProcessingStatus As String
        Public Property ClientDeleteProcessingStatus As String
        Public Property NewUserProcessingStatus As String
        Public Property UserUpdateProcessingStatus As String
        Public Property UserDeleteProcessingStatus As String
        Public Property ServerCacheProcessingStatus As String
        Public Property NewApplicationServiceProcessingStatus As String
        Public Property ApplicationServiceUpdateProcessingStatus As String
        Public Property ApplicationServiceDeleteProcessingStatus As String
    End Class
    ''' <summary>
    ''' One entry per logged operation, and detailAvailable marks the entries that have further
    ''' detail.
    ''' </summary>
    Public Class Log
        Public Property LogID As String
        Public Property operation As String
        Public Property DateTime As DateTime
        Public Property message As String
        Public Property ClientCompanyCode As String
        Public Property detailAvailable As Boolean
    End Class
    ''' <summary>
    ''' LogDetail carries only a time and a message, with no LogID, so linking detail rows back to
    ''' their Log is up to whoever fetches them.
    ''' </summary>
    Public Class LogDetail
        Public Property DateTime As DateTime
        Public Property message As String
    End Class
    Public Class ProfileServer
        ''' <summary>
        ''' With the default AllowEmptyStrings of False, a null, empty or whitespace-only value
        ''' fails Required, but only when a DataAnnotations validator actually runs on the object.
        ''' </summary>
        <Required>
        Public Property Name As String
        <Required>
        Public Property StorageDrive As String
        ''' <summary>
        ''' Configured has no Required attribute, and as a non-nullable Boolean it is False when the
        ''' input omits it.
        ''' </summary>
        Public Property Configured As Boolean
    End Class
    Public Class DCPlatformServer
        Public Property Name As String
        Public Property Online As Boolean
        Public Property CPU As Integer
        ''' <summary>
        ''' RAM is Decimal while CPU is Integer, so RAM can hold fractional amounts.
        ''' </summary>
        Public Property RAM As Decimal
        Public Property TimeZone As String
    End Class
    ''' <summary>
    ''' Shared fields for both creating a site (Site) and updating one (UpdateSite).
    ''' </summary>
    Public Class baseSite
        Public Property Enabled As Boolean
        Public Property SecureGatewayAddress As String
        Public Property h5PortalGatewayAddress As String
        Public Property RemoteAppWebAddress As String
        Public Property LocalVMAccountUsername As String
        Public Property LocalVMAccountPassword As String
        Public Property VmNamePrefix As String
        ''' <summary>
        ''' Nullable integers here and in the provider classes tell "not supplied" (Nothing) apart
        ''' from an explicit 0.
        ''' </summary>
        Public Property MaxConcurrentCreateServer As Integer?
        Public Property DefaultGateway As String
        Public Property Primary As Boolean
        Public Property MustSetIpAddressOfVM As Boolean
        Public Property PrimaryDnsServer As String
        Public Property SecondaryDnsServer As String
        Public Property SetDnsAddress As Boolean
        ''' <summary>
        ''' Nothing in this class ties these four objects to Site.Hypervisor or limits how many are
        ''' set, so consumers must check each one for Nothing.
        ''' </summary>
        Public Property AzureSiteProperties As AzureSiteProperties
        Public Property GCPSiteProperties As GCPSiteProperties
        Public Property AWSSiteProperties As AWSSiteProperties
        Public Property VsphereSiteProperties As VsphereSiteProperties
    End Class
    ''' <summary>
    ''' Site adds Name and Hypervisor to the shared baseSite fields.
    ''' </summary>
    Public Class Site
        Inherits baseSite
        Public Property Name As String
        Public Property Hypervisor As String

    End Class
    Public Class AzureSiteProperties
        Public Property SubscriptionId As String
        Public Property ResourceGroup As String
        Public Property ResourceGroupForVms As String
        Public Property ResourceGroupForVnets As String
        Public Property ResourceGroupForAzureNetApp As String
        Public Property ResourceGroupForLogAnalytics As String

        Public Property Location As String
        Public Property RecoveryServicesVault As String
        Public Property StorageAccountForScript As String
        Public Property ClientId As String
        Public Property TenantId As String
        Public Property Network As String
        Public Property ClientSubnet As String
        Public Property SubnetMask As String
        Public Property AzureNetAppFilesAccount As String
        Public Property MinAvailableCores As Integer?
        Public Property MinAvailableVMs As Integer?
        Public Property LoadVhdsAsTemplates As Boolean
        Public Property HypervisorAccountSecretKey As String
        Public Property URL As String
        Public Property AddressRange As String
        Public Property PeerToDataCenterSite As String

    End Class
    Public Class GCPSiteProperties
        Public Property HypervisorAccountUsername As String
        Public Property HypervisorAccountPassword As String
        Public Property ProjectId As String
        Public Property KeyFileBase64String As String
        Public Property ServiceAccountEmail As String
        Public Property ZoneName As String
        Public Property Network As String
        Public Property Subnet As String
        Public Property MinAvailableCores As Integer?
        Public Property MinAvailableVMs As Integer?
        Public Property MinHDFreeSpaceGB As Integer?
        Public Property CreateVMsWithExternalIPAddress As Boolean
        Public Property UseCustomMachineSizes As Boolean
        Public Property Tags As String
    End Class
    Public Class AWSSiteProperties
        Public Property Region As String
        Public Property SecurityGroup As String
        Public Property Subnet As String
        Public Property MinAvailableVMs As Integer?
        Public Property HypervisorAccountUsername As String
        Public Property HypervisorAccountPassword As String
    End Class
    Public Class VsphereSiteProperties
        Public Property HypervisorAccountUsername As String
        Public Property HypervisorAccountPassword As String

        Public Property DataCenter As String
        Public Property Cluster As String
        Public Property ResourcePool As String
        Public Property HostName As String
        Public Property VMFolder As String
        Public Property MaxVMsInDatastore As Integer?
        Public Property MinHDFreeSpaceInDataStoreGB As Integer?

        Public Property MinFreeRamGB As Integer?
        Public Property ExcludeDatastores As String
        Public Property ExcludeResourcePools As String
        Public Property ExcludeClusters As String
        Public Property SubnetMask As String
        Public Property URL As String
    End Class
    ''' <summary>
    ''' UpdateSite adds no members, so an update object carries every baseSite field but cannot
    ''' carry Name or Hypervisor.
    ''' </summary>
    Public Class UpdateSite
        Inherits baseSite
    End Class

    ''' <summary>
    ''' Lists the choices available per provider rather than chosen values, and every member can be
    ''' Nothing when a provider has no options.
    ''' </summary>
    Public Class siteConfigOptions
        Public Property AzureSiteConfigOptions As AzureSiteConfigOptions
        Public Property AWSSiteConfigOptions As AWSSiteConfigOptions
        Public Property GCPSiteConfigOptions As GCPSiteConfigOptions
    End Class
    Public Class AzureSiteConfigOptions
        Public Property locations As List(Of String)
        Public Property resourceGroups As List(Of resourceGroup)
    End Class
    ''' <summary>
    ''' Azure nests vaults and networks under each resource group, while GCPSiteConfigOptions lists
    ''' its networks directly with no grouping.
    ''' </summary>
    Public Class resourceGroup
        Public Property name As String
        Public Property recoveryServicesVaults As List(Of String)
        Public Property networks As List(Of VirtualNetworkInfo)
    End Class
    Public Class AWSSiteConfigOptions
        Public Property regions As List(Of String)
    End Class
    Public Class GCPSiteConfigOptions
        Public Property networks As List(Of VirtualNetworkInfo)
    End Class

    ''' <summary>
    ''' Each member is a subset of the matching SiteProperties class: for example, all five
    ''' AzureSiteConfig fields also appear on AzureSiteProperties, and the three VsphereConfig
    ''' fields also appear on VsphereSiteProperties.
    ''' </summary>
    Public Class siteConfig
        Public Property AzureSiteConfig As AzureSiteConfig
        Public Property GCPSiteConfig As GCPSiteConfig
        Public Property AWSSiteConfig As AWSSiteConfig
        Public Property VsphereConfig As VsphereConfig
    End Class
    Public Class AzureSiteConfig
        Public Property SubscriptionId As String
        Public Property ClientId As String
        Public Property TenantId As String
        Public Property HypervisorAccountSecretKey As String
        Public Property URL As String
    End Class
    Public Class GCPSiteConfig
        Public Property KeyFileBase64String As String
        Public Property ServiceAccountEmail As String
    End Class

    Public Class AWSSiteConfig
        Public Property HypervisorAccountUsername As String
        Public Property HypervisorAccountPassword As String
        Public Property Region As String
    End Class

    Public Class VsphereConfig
        Public Property HypervisorAccountUsername As String
        Public Property HypervisorAccountPassword As String
        Public Property URL As String
    End Class
    ''' <summary>
    ''' Values are numbered from 0 in declaration order, which differs from the property order in
    ''' Status. ClientDeleteProcessing is 0, but ClientDeleteProcessingStatus is the third property
    ''' of Status, so map between the two by name, never by number.
    ''' </summary>
    Public Enum StatusThread
        ClientDeleteProcessing
        ClientUpdateProcessing
        NewClientProcessing
        NewUserProcessing
        ServerCacheProcessing
        UserDeleteProcessing
        UserUpdateProcessing
        ApplicationServiceDeleteProcessing
        ApplicationServiceUpdateProcessing
        NewApplicationServiceProcessing
    End Enum

    ''' <summary>
    ''' Started is 0 and Stopped is 1 under the default enum numbering.
    ''' </summary>
    Public Enum SetStatus
        Started
        Stopped
    End Enum


End Class
End Namespace
