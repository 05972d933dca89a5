''' <summary>
''' Holds one data center site's settings as auto-implemented properties with no logic, validation
''' or defaults beyond the language's own, so both Int32 ids start at 0, strings at Nothing and
''' every Nullable property at Nothing until a caller assigns it.
''' </summary>
Public Class DataCenterSite
	''' <summary>
	''' A plain Int32, so an unassigned instance reads 0 and a stored 0 can't be told apart from
	''' "not set" by this property alone.
	''' </summary>
	Public Property DataCenterSiteId As Int32
	''' <summary>
	''' This id and the DataCenter string property below are independent; nothing in the class keeps
	''' them in step.
	''' </summary>
	Public Property DataCenterId As Int32
	Public Property Name As String
	Public Property SecureGatewayAddress As String
	Public Property h5PortalGatewayAddress As String
	Public Property RemoteAppWebAddress As String
	Public Property HypervisorType As String
	Public Property Url As String
	Public Property OrgName As String
	Public Property VdcName As String
	Public Property Network As String
	Public Property Version As String
	Public Property PrefixForCacheVms As String
	Public Property VmNamePrefix As String
	Public Property DataCenter As String
	Public Property ResourcePool As String
	Public Property HostName As String
	Public Property VMFolder As String
	''' <summary>
	''' Nothing and 0 are different states here; reading Value while it is Nothing throws
	''' InvalidOperationException, so a reader must check HasValue or use GetValueOrDefault, which
	''' yields 0.
	''' </summary>
	Public Property MinRamFreeGB As Nullable(Of Int32)
	Public Property MinHDFreeSpaceGB As Nullable(Of Int32)
	Public Property MaxVMsInDataStore As Nullable(Of Int32)
	Public Property SubscriptionId As String
	Public Property CertificateIssuerName As String
	Public Property ZoneName As String
	''' <summary>
	''' Held as one String; the class does no splitting or checking of it, and the same holds for
	''' the other Exclude properties.
	''' </summary>
	Public Property ExcludeDataStores As String
	Public Property ServiceAccountEmail As String
	''' <summary>
	''' Stored exactly as assigned; nothing here decodes it.
	''' </summary>
	Public Property KeyFileBase64String As String
	Public Property ProjectId As String
	Public Property MinHDFreeSpaceInDataStoreGB As Nullable(Of Int32)
	Public Property TenantId As String
	Public Property IdentityUrl As String
	Public Property ComputeUrl As String
	Public Property NetworkLabel As String
	Public Property StorageAccount As String
	Public Property CloudServiceName As String
	Public Property ManagementCertificate As String
	Public Property Path As String
	Public Property VirtualNetworkName As String
	Public Property Location As String
	Public Property MinAvailableCores As Nullable(Of Int32)
	Public Property MinAvailableCloudServices As Nullable(Of Int32)
	Public Property Tags As String
	Public Property HostGroup As String
	Public Property MinVMFree As Nullable(Of Int32)
	Public Property SubnetName As String
	Public Property Cluster As String
	''' <summary>
	''' A Nullable Boolean has three states, and an If on it treats Nothing as False, so unset and
	''' explicit False take the same branch unless HasValue is checked.
	''' </summary>
	Public Property CreateVMsWithExternalIPAddress As Nullable(Of Boolean)
	Public Property MaxConcurrentCreateServer As Nullable(Of Int32)
	Public Property MustUseEvenNumCpus As Nullable(Of Boolean)
	Public Property SecurityGroup As String
	Public Property ExcludeHosts As String
	Public Property ExcludeResourcePools As String
	Public Property ExcludeClusters As String
	Public Property MustSetIpAddressOfVM As Nullable(Of Boolean)
	Public Property DefaultGateway As String
	Public Property Subnet As String
	Public Property HypervisorUserName As String
	''' <summary>
	''' The class neither encrypts nor decrypts; whatever string is assigned is returned unchanged.
	''' </summary>
	Public Property HypervisorPasswordEncrypted As String
	Public Property IsDefault As Nullable(Of Boolean)
	Public Property LocalAdminUserName As String
	Public Property LocalAdminPasswordEncrypted As String
	Public Property ResourceGroup As String
	Public Property ClientId As String
	Public Property UseCustomMachineSizes As Nullable(Of Boolean)
	Public Property HardwareProfile As String
	Public Property LibraryServer As String
	Public Property LibraryPath As String
	Public Property RecoveryServicesVault As String
	Public Property ExcludeDiskVolumes As String
	Public Property MaxConcurrentChangeResources As Nullable(Of Int32)
	Public Property Status As String
	Public Property StatusDetail As String
	Public Property StorageSyncName As String
	Public Property StorageAccountForScript As String
	Public Property EachVmInUniqueVapp As Nullable(Of Boolean)
	Public Property LoadVhdsAsTemplates As Nullable(Of Boolean)
	Public Property PrimaryDnsServer As String
	Public Property SecondaryDnsServer As String
	Public Property SetDnsAddress As Nullable(Of Boolean)
	Public Property CpuFamily As String
	Public Property AzureNetAppFilesAccount As String
	Public Property ResourceGroupForVms As String
	Public Property ResourceGroupForVnets As String
	Public Property ResourceGroupForAzureNetApp As String
	Public Property ResourceGroupForLogAnalytics As String
	Public Property Enabled as Nullable(Of Boolean)
	''' <summary>
	''' Enabled and IsDeleted are separate flags, so nothing stops both from being True at once.
	''' </summary>
	Public Property IsDeleted As Nullable(Of Boolean)
	''' <summary>
	''' Nothing here sets this on write or checks DateTime.Kind, so UTC is not enforced by the
	''' class.
	''' </summary>
	Public Property LastWriteDateTimeUtc As Nullable(Of DateTime)
End Class
