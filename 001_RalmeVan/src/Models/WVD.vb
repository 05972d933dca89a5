' Plain data models for a remote desktop service, covering tenants, host pools, session hosts,
' application groups, remote apps, user sessions and diagnostic activity. They are all nested
' inside one outer class and hold values only. The only logic is three read-only Id properties
' that build an identifier from other fields. Some models hold others: a tenant lists its host
' pools, an application group lists its users and remote apps, and a diagnostic activity lists its
' errors. Two models extend others by inheritance, so an instance of the derived class can stand
' wherever its base is expected.
Namespace Models
''' <summary>
''' WVD has no members of its own and only groups the models, so code outside refers to each one as
''' WVD.TenantInfo, WVD.HostPool and so on.
''' </summary>
Public Class WVD

    ''' <summary>
    ''' No property here has an initializer, so RDSOwners is Nothing until assigned, and each
    ''' Boolean is False until set.
    ''' </summary>
    Public Class WVDInfo
        Public Property WVDConsentRequired As Boolean
        Public Property WVDConsentURL As String
        Public Property AppConsentRequired As Boolean
        Public Property WVDSupported As Boolean
        Public Property AzureTenantId As String
        Public Property InitializationRequired As Boolean
        Public Property RDSOwners As List(Of String)
    End Class

    Public Class TenantInfo
        Public Property TenantName As String
        Public Property Location As String
        ''' <summary>The tenant's id in the helper's calls: its name.</summary>
        Public ReadOnly Property Id As String
            Get
                ' Id is computed on every read and has no setter, so it always matches the current
                ' TenantName, and it is Nothing while TenantName is Nothing.
                Return TenantName
            End Get
        End Property
        Public Property FriendlyName As String
        ''' <summary>
        ''' HostPool inherits TenantHostPool, so this list can hold HostPool instances as well as
        ''' plain TenantHostPool ones.
        ''' </summary>
        Public Property HostPools As List(Of TenantHostPool)
    End Class

    Public Class TenantRoleAssignments
        Public Property displayName As String
        Public Property objectType As String
        Public Property signInName As String
        Public Property roleDefinitionName As String
    End Class

    'User/Group ID to which to assign access to the application
    'App ID of the backend web API, 
    Public Class appRoleAssignment
        Public Property id As String
        Public Property principalId As String
        Public Property resourceId As String
    End Class

    Public Class NewTenant
        Public Property TenantGroupName As String
        Public Property AadTenantId As String
        Public Property TenantName As String
        Public Property Description As String
        Public Property FriendlyName As String
        ''' <summary>
        ''' The explicit Nothing is the same as a String's default, so the three SSO fields start
        ''' unset just like the fields without an initializer.
        ''' </summary>
        Public Property SsoAdfsAuthority As String = Nothing
        Public Property SsoClientId As String = Nothing
        Public Property SsoClientSecret As String = Nothing
        Public Property AzureSubscriptionId As String
    End Class
    ''' <summary>
    ''' Carries every NewTenant field plus two Log Analytics values, so one instance can be passed
    ''' wherever a NewTenant is accepted.
    ''' </summary>
    Public Class TenantWVD
        Inherits NewTenant
        Public Property LogAnalyticsWorkspaceId As String
        Public Property LogAnalyticsPrimaryKey As String
    End Class
    Public Class UpdateTenant
        Public Property FriendlyName As String
    End Class

    Public Class NewHostPool
        Public Property HostPoolType As String
        Public Property HostPoolName As String
        Public Property FriendlyName As String
        ''' <summary>
        ''' This is text, while HostPoolWVD holds LoadBalancerType as Integer?, so code moving the
        ''' value between the two must convert it, for example "1" to 1.
        ''' </summary>
        Public Property LoadBalancerType As String  '0 = BreadthFirst, 1 = DepthFirst
        Public Property ValidationEnv As Boolean
        ''' <summary>
        ''' A nested object that is Nothing unless set, so readers of SessionHostServer must handle
        ''' its absence.
        ''' </summary>
        Public Property SessionHostServer As SessionHostServer
    End Class

    Public Class UpdateHostPool
        Public Property FriendlyName As String
        Public Property LoadBalancerType As String '0 = BreadthFirst, 1 = DepthFirst
        Public Property ValidationEnv As Boolean
    End Class

    Public Class SessionHostServer
        Public Property Name As String
        Public Property Location As String
        Public Property Zone As String
        ''' <summary>
        ''' The Integer fields default to 0 and EphemeralDisk to False when left unset.
        ''' </summary>
        Public Property CpuCores As Integer
        Public Property MemoryMB As Integer
        Public Property MachineSizeType As String
        Public Property StorageType As String
        Public Property HyperVisorTemplateName As String
        Public Property Quantity As Integer
        Public Property EphemeralDisk As Boolean
    End Class

    Public Class HostPoolWVD
        Public Property TenantName As String
        Public Property TenantGroupName As String
        Public Property HostPoolName As String
        Public Property FriendlyName As String
        Public Property Description As String
        ''' <summary>
        ''' Persistent, MaxSessionLimit, LoadBalancerType and Ring are nullable, so "not given"
        ''' stays distinct from False or 0. ValidationEnv is a plain Boolean, so an unset value
        ''' cannot be told apart from False.
        ''' </summary>
        Public Property Persistent As Boolean?
        Public Property DiskPath As String
        Public Property ExcludeFolderPath As String
        Public Property ExcludeFilePath As String
        Public Property IncludeFilePath As String
        Public Property IncludeFolderPath As String
        Public Property CustomRdpProperty As String
        Public Property MaxSessionLimit As Integer?
        Public Property LoadBalancerType As Integer?
        Public Property ValidationEnv As Boolean
        Public Property Ring As Integer?
        ''' <summary>
        ''' This is held as text, not as a Boolean like the other switches in this class.
        ''' </summary>
        Public Property EnableUserProfileDisk As String
    End Class

    ''' <summary>
    ''' These are the non-nullable forms of the HostPoolWVD fields, so an unset Persistent reads as
    ''' False and an unset MaxSessionLimit as 0.
    ''' </summary>
    Public Class TenantHostPool
        Public Property HostPoolType As String
        Public Property HostPoolName As String
        Public Property FriendlyName As String
        Public Property Persistent As Boolean
        Public Property LoadBalancerType As String
        Public Property MaxSessionLimit As Integer
        Public Property TenantName As String
        Public Property ValidationEnv As Boolean
    End Class

    Public Class HostPool
        Inherits TenantHostPool
        ''' <summary>The host pool's id in the helper's calls: "tenant/host pool".</summary>
        Public ReadOnly Property Id As String
            Get
                ' Joins the tenant and host pool names with a slash, so TenantName "t1" and
                ' HostPoolName "hp1" give "t1/hp1". A Nothing part interpolates as empty text, so
                ' both Nothing gives "/".
                Return $"{TenantName}/{HostPoolName}"
            End Get
        End Property
        ''' <summary>
        ''' SessionHostsCount, EphemeralDisk, TemplateName, MachineSize and Managed exist only on
        ''' this subclass, not on TenantHostPool.
        ''' </summary>
        Public Property SessionHostsCount As Integer
        Public Property EphemeralDisk As Boolean
        Public Property TemplateName As String
        Public Property MachineSize As String
        Public Property Managed As Boolean
    End Class

    ''' <summary>
    ''' Has the same value fields as TenantHostPool, minus HostPoolType and TenantName.
    ''' </summary>
    Public Class ExistingHostPoolWVD
        Public Property HostPoolName As String
        Public Property FriendlyName As String
        Public Property Persistent As Boolean
        Public Property LoadBalancerType As String
        Public Property MaxSessionLimit As Integer
        Public Property ValidationEnv As Boolean
    End Class

    Public Class HostPoolActiveUser
        Public Property SessionHostName As String
        Public Property UserPrincipalName As String
        Public Property CreateTime As String
        Public Property SessionId As Integer
        Public Property SessionState As String
    End Class

    Public Class HostPoolUsers
        ''' <summary>
        ''' TotalUsers is declared without a type, so it is Object and accepts any value, and code
        ''' reading it must convert it before doing arithmetic.
        ''' </summary>
        Public Property TotalUsers
        Public Property AppGroups As List(Of AppGroup)
    End Class

    Public Class HostPoolSessionHost
        Public Property SessionHostName As String
        ''' <summary>
        ''' AllowNewSession, Online, Managed and IsRegistered all default to False, so a host built
        ''' without them looks closed and offline.
        ''' </summary>
        Public Property AllowNewSession As Boolean
        Public Property Sessions As Integer
        Public Property AssignedUser As String
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property LastHeartBeat As String
        Public Property Online As Boolean
        Public Property Managed As Boolean
        Public Property IsRegistered As Boolean
    End Class

    ''' <summary>
    ''' Has the same core session host fields as HostPoolSessionHost, adding tenant, group and host
    ''' pool names, StatusTimestamp and AgentVersion, but lacking StatusDetail, Online, Managed and
    ''' IsRegistered.
    ''' </summary>
    Public Class HostPoolSessionHostWVD
        Public Property TenantName As String
        Public Property TenantGroupName As String
        Public Property HostPoolName As String
        Public Property SessionHostName As String
        Public Property AllowNewSession As Boolean
        Public Property Sessions As Integer
        Public Property AssignedUser As String
        Public Property Status As String
        Public Property LastHeartBeat As String
        Public Property StatusTimestamp As String
        Public Property AgentVersion As String
    End Class

    Public Class AppGroup
        Public Property AppGroupName As String
        ''' <summary>The application group's id in the helper's calls: its name.</summary>
        Public ReadOnly Property Id As String
            Get
                ' Like TenantInfo.Id, this is read-only and always equals the current
                ' AppGroupName, including Nothing.
                Return AppGroupName
            End Get
        End Property
        Public Property FriendlyName As String
        Public Property ResourceType As Integer
        Public Property ResourceName As String
        ''' <summary>
        ''' Users and RemoteApps are Nothing until assigned, so loops over them need a Nothing
        ''' check.
        ''' </summary>
        Public Property Users As List(Of AppGroupUser)
        Public Property RemoteApps As List(Of AppGroupRemoteApps)
        Public Property RemoteDesktopFriendlyName As String
    End Class

    Public Class NewAppGroup
        Public Property AppGroupName As String
        Public Property FriendlyName As String
        ''' <summary>
        ''' The three lists are separate and each starts as Nothing, so an empty selection can be
        ''' Nothing rather than an empty list.
        ''' </summary>
        Public Property RemoteAppAliases As List(Of String)
        Public Property Usernames As List(Of String)
        Public Property Groups As List(Of String)
    End Class

    Public Class UpdateAppGroup
        Public Property FriendlyName As String
        ''' <summary>
        ''' Unlike NewAppGroup, this has no AppGroupName field and adds RemoteDesktopFriendlyName.
        ''' </summary>
        Public Property RemoteAppAliases As List(Of String)
        Public Property Usernames As List(Of String)
        Public Property Groups As List(Of String)
        Public Property RemoteDesktopFriendlyName As String
    End Class

    Public Class AppGroupWVD
        Public Property TenantGroupName As String
        Public Property TenantName As String
        Public Property HostPoolName As String
        Public Property AppGroupName As String
        Public Property FriendlyName As String
        Public Property Description As String
        Public Property ResourceType As Integer
    End Class

    Public Class AppGroupRemoteApps
        Public Property RemoteAppName As String
        Public Property FilePath As String
        Public Property AppAlias As String
        Public Property FriendlyName As String
        Public Property RequiredCommandLine As String
    End Class

    Public Class AppGroupUser
        Public Property UserPrincipalName As String
    End Class

    Public Class HostPoolRegistrationInfo
        ''' <summary>
        ''' Token and ExpirationTime are kept as raw strings, and nothing here parses or checks the
        ''' expiry.
        ''' </summary>
        Public Property Token As String
        Public Property ExpirationTime As String
        Public Property TenantGroupName As String
        Public Property TenantName As String
        Public Property HostPoolName As String
    End Class

    Public Class RDSStartMenuApp
        Public Property RemoteAppName As String
        Public Property AppAlias As String
        Public Property FilePath As String
        Public Property AppCommandLineArguments As String
        Public Property FriendlyName As String
    End Class
    ''' <summary>
    ''' CommandLineSetting and IconIndex default to 0 and ShowInWebFeed to False when not set.
    ''' </summary>
    Public Class NewRDSRemoteAppWVD
        Public Property TenantGroupName As String
        Public Property TenantName As String
        Public Property HostPoolName As String
        Public Property AppGroupName As String
        Public Property RemoteAppName As String
        Public Property FilePath As String
        Public Property AppAlias As String
        Public Property CommandLineSetting As Integer
        Public Property Description As String
        Public Property FriendlyName As String
        Public Property IconIndex As Integer
        Public Property IconPath As String
        Public Property RequiredCommandLine As String
        Public Property ShowInWebFeed As Boolean
    End Class

    ''' <summary>
    ''' Holds the same session fields as HostPoolActiveUser under lower-case names, plus adUserName.
    ''' </summary>
    Public Class RDSUserSession
        Public Property sessionHostName As String
        Public Property adUserName As String
        Public Property createTime As String
        Public Property sessionId As Integer
        Public Property sessionState As String
        Public Property userPrincipalName As String
    End Class

    Public Class DiagnosticActivity
        Public Property activityId As String
        Public Property activityType As String
        Public Property startTime As String
        Public Property endTime As String
        Public Property userName As String
        Public Property roleInstances As String
        Public Property outcome As String
        Public Property status As String
        Public Property lastHeartbeatTime As String
        ''' <summary>
        ''' Nothing until assigned, so an activity without errors may have Nothing here rather than
        ''' an empty list.
        ''' </summary>
        Public Property errors As List(Of DiagnosticActivityError)

    End Class

    Public Class DiagnosticActivityError
        ''' <summary>
        ''' errorCode is numeric while errorCodeSymbolic carries the text form, and the two are set
        ''' independently.
        ''' </summary>
        Public Property errorCode As Integer
        Public Property errorCodeSymbolic As String
        Public Property errorInternal As Boolean
        Public Property errorMessage As String
        Public Property errorOperation As String
        Public Property errorSource As String
        Public Property reportedBy As String
        Public Property time As String
    End Class

    Public Class RDSRemoteDesktop
        Public Property tenantGroupName As String
        Public Property tenantName As String
        Public Property hostPoolName As String
        Public Property appGroupName As String
        Public Property remoteDesktopName As String
        Public Property friendlyName As String
        Public Property description As String
        ''' <summary>
        ''' This is nullable, unlike ShowInWebFeed on NewRDSRemoteAppWVD, so "not specified" stays
        ''' distinct from False.
        ''' </summary>
        Public Property showInWebFeed As Boolean?
    End Class

End Class
End Namespace
