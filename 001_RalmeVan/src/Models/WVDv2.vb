' Plain property-bag classes, all nested in WVDv2, describe workspaces, host pools, application
' groups, remote and start-menu applications, session hosts, user sessions, role entries,
' directory objects and diagnostic logging. The rm-prefixed types share one outline: name, id,
' type, sometimes location, and a properties object. Their list wrappers pair a nextLink string
' with a value list, the shape of one page of results. The new and update types are smaller
' subsets that a caller fills in, and the unprefixed types such as workspace, hostpool and
' applicationGroup add a site and other fields to the same data. Holding no logic apart from one
' string conversion in userSession, the classes rely on .NET defaults: Integer fields read 0,
' Boolean fields False, and lists and objects Nothing until something is assigned.
Namespace Models

    ''' <summary>
    ''' Declares no members of its own and serves only as an enclosing scope, so code elsewhere
    ''' reaches each type as WVDv2 plus its name, for example WVDv2.hostpool or WVDv2.rmSessionHost.
    ''' </summary>
    Public Class WVDv2

        ''' <summary>
        ''' Holds the three editable workspace settings and is reused as the properties of both
        ''' newRMWorkspace and updateRMWorkspace, so any field added here appears in the create body
        ''' and the update body alike.
        ''' </summary>
        Class newWorkspace

            Public Property description As String
            Public Property friendlyName As String
            ''' <summary>
            ''' An instance whose diagnosticsEnabled was never assigned reads False, so it is
            ''' indistinguishable from one that sets False explicitly.
            ''' </summary>
            Public Property diagnosticsEnabled As Boolean

        End Class

        ''' <summary>
        ''' Location sits beside the properties here, but updateRMWorkspace has no location field,
        ''' so among these shapes only the create body can carry one.
        ''' </summary>
        Public Class newRMWorkspace

            Public Property location As String
            Public Property properties As newWorkspace

        End Class

        Public Class updateRMWorkspace

            Public Property properties As newWorkspace

        End Class


        ''' <summary>
        ''' Combines the workspace's name, a separate appGroups list and its site with the same
        ''' workspaceProperties type that rmWorkspace uses; it has no id, type or location of its
        ''' own, and the location is reached through site.
        ''' </summary>
        Public Class workspace

            Public Property name As String
            ''' <summary>
            ''' Kept apart from properties.applicationGroupReferences, and nothing in these classes
            ''' keeps the two lists in step, so code that changes one must update the other itself.
            ''' </summary>
            Public Property appGroups As List(Of String)
            Public Property properties As workspaceProperties
            Public Property site As site

        End Class

        ''' <summary>
        ''' One page of workspaces: value holds the items and nextLink is a plain string that is
        ''' Nothing unless set.
        ''' </summary>
        Public Class rmWorkspaces

            Public Property nextLink As String
            Public Property value As List(Of rmWorkspace)

        End Class

        Public Class rmWorkspace

            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property location As String
            ''' <summary>
            ''' Has the same type as workspace.properties, so one object can be assigned from an
            ''' rmWorkspace to a workspace; because it is a class, both then refer to the same
            ''' instance and a change through one is seen through the other.
            ''' </summary>
            Public Property properties As workspaceProperties

        End Class


        Public Class workspaceProperties

            Public Property description As String
            Public Property friendlyName As String
            ''' <summary>
            ''' Nothing until assigned, so a reader has to check for Nothing before enumerating, not
            ''' assume an empty list.
            ''' </summary>
            Public Property applicationGroupReferences As List(Of String)
            Public Property diagnosticsEnabled As Boolean

        End Class


        Public Class provider

            Public Property id As String
            ''' <summary>
            ''' Square brackets let the keyword Namespace serve as a property name; code reads it as
            ''' provider.Namespace.
            ''' </summary>
            Public Property [Namespace] As String
            Public Property registrationState As String
            Public Property registrationPolicy As String

        End Class


        Public Class tenantInfo

            Public Property wvdSupported As Boolean
            Public Property InitializationRequired As Boolean
            ''' <summary>
            ''' Has no As clause, so the property is typed Object and holds whatever value is
            ''' assigned, unlike the String subscriptionId on site.
            ''' </summary>
            Public Property subscriptionId

        End Class


        ''' <summary>
        ''' Shared by workspace, hostpool and applicationGroup to record where each object lives:
        ''' location, subscription, resource group and tenant, plus an isDefault flag and
        ''' wvdMetadataLocation.
        ''' </summary>
        Public Class site

            Public Property location As String
            Public Property name As String
            Public Property resourceGroup As String
            Public Property subscriptionId As String
            Public Property isDefault As Boolean
            Public Property tenantId As String
            Public Property wvdMetadataLocation As String

        End Class


        ''' <summary>
        ''' Extends host pool data with its site, a session host count, a managed flag and a
        ''' vmTemplate, none of which appear in rmHostPool.
        ''' </summary>
        Public Class hostpool

            Public Property name As String
            Public Property properties As hostPoolProperties
            Public Property site As site
            ''' <summary>
            ''' Reads 0 both when a pool has no session hosts and when the count was never filled
            ''' in, so 0 alone does not tell the two apart.
            ''' </summary>
            Public Property sessionHostsCount As Integer
            Public Property managed As Boolean
            Public Property vmTemplate As vmTemplate

        End Class

        ''' <summary>
        ''' Describes the machines of a pool; maxSpotCostPercent is an Integer percentage that reads
        ''' 0 when unset, and nothing in this class ties it to SpotInstance.
        ''' </summary>
        Public Class vmTemplate

            Public Property EphemeralDisk As Boolean
            Public Property TemplateName As String
            Public Property MachineSize As String
            Public Property SpotInstance As Boolean
            Public Property maxSpotCostPercent As Integer

        End Class

        ''' <summary>
        ''' Inherits all five vmTemplate fields and adds StorageType and Quantity; because it
        ''' derives from vmTemplate, an instance can also be assigned to hostpool.vmTemplate.
        ''' </summary>
        Public Class newVmTemplate
            Inherits vmTemplate

            Public Property StorageType As String
            ''' <summary>
            ''' Reads 0 until set, so a template built without assigning Quantity asks for zero
            ''' machines.
            ''' </summary>
            Public Property Quantity As Integer

        End Class


        ''' <summary>
        ''' Unlike the rm shapes, customRDPProperty here is an object of eight flags rather than a
        ''' String, and workspace is a plain String rather than a workspace object.
        ''' </summary>
        Public Class hostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property hostPoolType As String
            Public Property personalDesktopAssignmentType As String
            Public Property loadBalancerType As String
            Public Property maxSessionLimit As Integer
            Public Property registrationInfo As registrationInfo
            Public Property customRDPProperty As customRDPProperty
            Public Property validationEnvironment As Boolean
            Public Property workspace As String
            Public Property diagnosticsEnabled As Boolean
            Public Property ProfileSharePath As String

        End Class

        Public Class updateHostPool

            Public Property properties As updateHostPoolProperties

        End Class

        ''' <summary>
        ''' Omits hostPoolType, registrationInfo and workspace, so those cannot be changed through
        ''' this shape; the remaining fields match hostPoolProperties by name and type.
        ''' </summary>
        Public Class updateHostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property loadBalancerType As String
            ''' <summary>
            ''' Integer with no Nothing state: an update that never sets it carries 0, the same
            ''' value as an explicit limit of zero.
            ''' </summary>
            Public Property maxSessionLimit As Integer
            Public Property personalDesktopAssignmentType As String
            Public Property customRDPProperty As customRDPProperty
            Public Property validationEnvironment As Boolean
            Public Property diagnosticsEnabled As Boolean
            Public Property ProfileSharePath As String

        End Class

        ''' <summary>
        ''' Wraps rmUpdateHostPoolProperties, whose customRDPProperty is a String, so the flag
        ''' object from updateHostPoolProperties has to be turned into a string by the caller before
        ''' it fits here.
        ''' </summary>
        Public Class rmUpdateHostPool
            Public Property properties As rmUpdateHostPoolProperties
        End Class

        Public Class rmUpdateHostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property loadBalancerType As String
            Public Property maxSessionLimit As Integer
            Public Property customRDPProperty As String
            Public Property validationEnvironment As Boolean

        End Class

        ''' <summary>
        ''' vmTemplate sits beside properties rather than inside them, so code building the create
        ''' body for a pool must carry it across separately.
        ''' </summary>
        Public Class newHostPool

            Public Property vmTemplate As newVmTemplate
            Public Property properties As newHostPoolProperties

        End Class


        ''' <summary>
        ''' Has no maxSessionLimit, while rmNewHostPoolProperties does, so when one is built from
        ''' the other that limit stays 0 unless the caller supplies it.
        ''' </summary>
        Public Class newHostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property hostPoolType As String
            Public Property loadBalancerType As String
            Public Property personalDesktopAssignmentType As String
            Public Property validationEnvironment As Boolean
            Public Property diagnosticsEnabled As Boolean
            Public Property ProfileSharePath As String

        End Class

        ''' <summary>
        ''' Eight independent Boolean flags that all default to False, so a freshly created instance
        ''' has every flag off until each is set.
        ''' </summary>
        Public Class customRDPProperty

            Public Property diskDrives As Boolean
            Public Property comPorts As Boolean
            Public Property clipboard As Boolean
            Public Property printers As Boolean
            Public Property smartCards As Boolean
            Public Property audioInput As Boolean
            Public Property audioOutput As Boolean
            Public Property fullScreenMode As Boolean

        End Class


        ''' <summary>
        ''' Create body for a host pool: location plus the reduced property set, with no vmTemplate
        ''' field, so template data must travel elsewhere.
        ''' </summary>
        Public Class rmNewHostPool

            Public Property location As String
            Public Property properties As rmNewHostPoolProperties

        End Class

        Public Class rmNewHostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property hostPoolType As String
            Public Property maxSessionLimit As Integer
            Public Property loadBalancerType As String
            Public Property validationEnvironment As Boolean

        End Class


        ''' <summary>
        ''' One page of host pools, shaped like the other list wrappers: nextLink beside a value
        ''' list.
        ''' </summary>
        Public Class rmHostPools

            Public Property nextLink As String
            Public Property value As List(Of rmHostPool)

        End Class

        Public Class rmHostPool

            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property location As String
            Public Property properties As rmHostPoolProperties
            ''' <summary>
            ''' A top-level list separate from properties.applicationGroupReferences; either may be
            ''' Nothing, and they are not linked to each other.
            ''' </summary>
            Public Property ApplicationGroupReference As List(Of String)

        End Class


        Public Class rmHostPoolProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property hostPoolType As String
            Public Property personalDesktopAssignmentType As String
            Public Property applicationGroupReferences As List(Of String)
            ''' <summary>
            ''' A single String here, in contrast to the customRDPProperty flag object on
            ''' hostPoolProperties.
            ''' </summary>
            Public Property customRdpProperty As String
            Public Property maxSessionLimit As Integer
            Public Property loadBalancerType As String
            Public Property registrationInfo As registrationInfo
            ''' <summary>
            ''' Nullable, so Nothing records that the value was absent, which differs from False;
            ''' read it with HasValue or GetValueOrDefault.
            ''' </summary>
            Public Property validationEnvironment As Boolean?


        End Class


        ''' <summary>
        ''' Shared by hostPoolProperties and rmHostPoolProperties; expirationTime is nullable, so
        ''' Nothing stands for no expiry value rather than a default date.
        ''' </summary>
        Public Class registrationInfo

            Public Property expirationTime As DateTime?
            Public Property token As String
            Public Property resetToken As Boolean
            Public Property registrationTokenOperation As String

        End Class


        ''' <summary>
        ''' A full properties body that carries newRegistrationInfo together with the other host
        ''' pool fields, so a caller can send the registration request and the pool's settings in
        ''' one object.
        ''' </summary>
        Public Class rmHostPoolRegistrationInfo

            Public Property location As String
            Public Property properties As rmHostPoolRegistrationInfoProperties

        End Class

        Public Class rmHostPoolRegistrationInfoProperties

            Public Property registrationInfo As newRegistrationInfo
            Public Property description As String
            Public Property friendlyName As String
            Public Property hostPoolType As String
            Public Property customRdpProperty As String
            Public Property maxSessionLimit As Integer
            Public Property loadBalancerType As String
            ''' <summary>
            ''' Integer fields here such as ring and maxSessionLimit read 0 until assigned.
            ''' </summary>
            Public Property ring As Integer
            Public Property ssoContext As String
            ''' <summary>
            ''' A String in this shape, whereas hostpool and newHostPool hold vmTemplate as an
            ''' object.
            ''' </summary>
            Public Property vmTemplate As String
            Public Property validationEnvironment As Boolean?

        End Class

        Public Class newRegistrationInfo

            ''' <summary>
            ''' Not nullable, unlike registrationInfo.expirationTime, so when unset it holds
            ''' DateTime's default value rather than Nothing.
            ''' </summary>
            Public Property expirationTime As DateTime
            Public Property registrationTokenOperation As String

        End Class


        ''' <summary>
        ''' Create body for an application group: properties plus an applicationGroupMembers object
        ''' listing users and groups.
        ''' </summary>
        Class newApplicationGroup

            Public Property properties As newApplicationGroupProperties
            Public Property members As applicationGroupMembers

        End Class


        Class newApplicationGroupProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property applicationGroupType As String
            Public Property diagnosticsEnabled As Boolean

        End Class

        ''' <summary>
        ''' remoteApplications here is a list of strings, whereas
        ''' applicationGroup.remoteApplications holds remoteApplication objects, so the two cannot
        ''' be assigned to each other directly.
        ''' </summary>
        Class updateApplicationGroup

            Public Property properties As updateApplicationGroupProperties
            Public Property members As applicationGroupMembers
            Public Property remoteApplications As List(Of String)

        End Class

        ''' <summary>
        ''' Carries properties only, without members or remoteApplications, so member changes need
        ''' the fuller updateApplicationGroup shape.
        ''' </summary>
        Class updateRMApplicationGroup

            Public Property properties As updateApplicationGroupProperties

        End Class

        Class updateApplicationGroupProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property diagnosticsEnabled As Boolean

        End Class


        ''' <summary>
        ''' Create body that ties a new group to its host pool and workspace through the two path
        ''' strings in its properties, together with a location.
        ''' </summary>
        Public Class rmNewApplicationGroup

            Public Property location As String
            Public Property properties As rmNewApplicationGroupProperties

        End Class


        Public Class rmNewApplicationGroupProperties

            Public Property applicationGroupType As String
            Public Property hostPoolArmPath As String
            Public Property workspaceArmPath As String

        End Class

        ''' <summary>
        ''' Carries a workspace's applicationGroupReferences list together with a location.
        ''' </summary>
        Public Class rmNewWorkspaceApplicationGroupReference
            Public Property location As String
            Public Property properties As rmNewWorkspaceApplicationGroupReferenceProperties
        End Class

        Public Class rmNewWorkspaceApplicationGroupReferenceProperties
            Public Property applicationGroupReferences As List(Of String)
        End Class

        ''' <summary>
        ''' One page of application groups, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmApplicationGroups

            Public Property nextLink As String
            Public Property value As List(Of rmApplicationGroup)

        End Class


        Public Class rmApplicationGroup

            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property location As String
            Public Property properties As rmApplicationGroupProperties

        End Class


        ''' <summary>
        ''' Links the group to its host pool and workspace through hostPoolArmPath and
        ''' workspaceArmPath strings.
        ''' </summary>
        Public Class rmApplicationGroupProperties

            Public Property hostPoolArmPath As String
            Public Property workspaceArmPath As String
            Public Property description As String
            Public Property friendlyName As String
            Public Property applicationGroupType As String

        End Class


        ''' <summary>
        ''' Gathers a group's properties, members, remote applications and site; any of these object
        ''' or list fields is Nothing until assigned.
        ''' </summary>
        Public Class applicationGroup

            Public Property name As String
            Public Property properties As applicationGroupProperties
            Public Property members As applicationGroupMembers
            Public Property remoteApplications As List(Of remoteApplication)
            Public Property site As site

        End Class


        Public Class applicationGroupProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property applicationGroupType As String
            ''' <summary>
            ''' Plain Strings named hostPool and workspace, whereas the rm form carries
            ''' hostPoolArmPath and workspaceArmPath.
            ''' </summary>
            Public Property hostPool As String
            Public Property workspace As String
            Public Property diagnosticsEnabled As Boolean

        End Class


        ''' <summary>
        ''' Wraps a value list with no nextLink, unlike the rm list types.
        ''' </summary>
        Public Class roleDefinitions

            Public Property value As List(Of roleDefinition)

        End Class


        Public Class roleDefinition

            Public Property id As String
            Public Property type As String
            Public Property name As String
            Public Property properties As roleDefinitionProperties

        End Class


        ''' <summary>
        ''' Each entry ties a principalId and principalType to a roleDefinitionId at a scope string.
        ''' </summary>
        Public Class roleDefinitionProperties

            Public Property roleDefinitionId As String
            Public Property principalId As String
            Public Property principalType As String
            Public Property scope As String

        End Class


        Public Class newRoleDefinition

            Public Property properties As newRoleDefinitionProperties

        End Class

        ''' <summary>
        ''' Has no scope field, and canDelegate reads False unless set.
        ''' </summary>
        Class newRoleDefinitionProperties

            Public Property roleDefinitionId As String
            Public Property principalId As String
            Public Property canDelegate As Boolean

        End Class


        ''' <summary>
        ''' Like roleDefinitions, a value list with no nextLink.
        ''' </summary>
        Public Class tenantObjects

            Public Property value As List(Of tenantObject)

        End Class


        Public Class tenantObject

            Public Property objectId As String
            Public Property objectType As String
            Public Property userPrincipalName As String
            Public Property displayName As String

        End Class


        ''' <summary>
        ''' Request shape: a list of object ids plus a flag; objectIds is Nothing until assigned.
        ''' </summary>
        Class objectIds

            Public Property includeDirectoryObjectReferences As Boolean
            Public Property objectIds As List(Of String)

        End Class


        ''' <summary>
        ''' Users and Groups are separate string lists, and either can be Nothing when a group has
        ''' only one kind of member.
        ''' </summary>
        Public Class applicationGroupMembers

            Public Property Users As List(Of String)
            Public Property Groups As List(Of String)

        End Class


        ''' <summary>
        ''' One page of remote applications, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmRemoteApplications

            Public Property nextLink As String
            Public Property value As List(Of rmRemoteApplication)

        End Class

        Public Class rmRemoteApplication

            Public Property id As String
            Public Property type As String
            Public Property name As String
            Public Property properties As rmRemoteApplicationProperties

        End Class


        ''' <summary>
        ''' Read shape that includes iconHash and IconContent, which
        ''' newRMRemoteApplicationProperties leaves out.
        ''' </summary>
        Public Class rmRemoteApplicationProperties

            Public Property description As String
            Public Property friendlyName As String
            Public Property filePath As String
            Public Property commandLineSetting As String
            Public Property commandLineArguments As String
            Public Property showInPortal As Boolean
            Public Property iconPath As String
            ''' <summary>
            ''' Reads 0 when unset, the same value as an explicit first icon.
            ''' </summary>
            Public Property iconIndex As Integer
            Public Property iconHash As String
            Public Property IconContent As String

        End Class

        Public Class newRMRemoteApplication
            Public Property properties As newRMRemoteApplicationProperties
        End Class

        ''' <summary>
        ''' Create shape: the read fields minus iconHash and IconContent.
        ''' </summary>
        Public Class newRMRemoteApplicationProperties
            Public Property description As String
            Public Property friendlyName As String
            Public Property filePath As String
            Public Property commandLineSetting As String
            Public Property commandLineArguments As String
            Public Property showInPortal As Boolean
            Public Property iconPath As String
            Public Property iconIndex As Integer
        End Class

        ''' <summary>
        ''' One page of start menu applications, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmStartMenuApplications

            Public Property nextLink As String
            Public Property value As List(Of rmStartMenuApplication)

        End Class


        Public Class rmStartMenuApplication

            Public Property id As String
            Public Property type As String
            Public Property name As String
            Public Property properties As rmStartMenuApplicationProperties


        End Class


        ''' <summary>
        ''' Mirrors the remote application fields a caller would copy across, plus appAlias.
        ''' </summary>
        Public Class rmStartMenuApplicationProperties

            Public Property appAlias As String
            Public Property friendlyName As String
            Public Property filePath As String
            Public Property commandLineArguments As String
            Public Property iconPath As String
            Public Property iconIndex As Integer

        End Class


        ''' <summary>
        ''' Pairs a name with rmRemoteApplicationProperties, so its properties can be assigned
        ''' straight from an rmRemoteApplication.
        ''' </summary>
        Public Class remoteApplication

            Public Property name As String
            Public Property properties As rmRemoteApplicationProperties

        End Class


        ''' <summary>
        ''' One page of session hosts, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmSessionHosts

            Public Property nextLink As String
            Public Property value As List(Of rmSessionHost)

        End Class

        Public Class rmSessionHost

            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property properties As rmSessionHostProperties

        End Class


        Public Class rmSessionHostProperties

            ''' <summary>
            ''' The DateTime? fields in this class are Nothing when no time is present, so readers
            ''' should test HasValue before using them.
            ''' </summary>
            Public Property lastHeartBeat As DateTime?
            ''' <summary>
            ''' An Integer count that reads 0 when unset, the same as a host with no sessions.
            ''' </summary>
            Public Property sessions As Integer
            Public Property agentVersion As String
            Public Property allowNewSession As Boolean
            Public Property assignedUser As String
            Public Property [status] As String
            Public Property statusTimestamp As DateTime?
            Public Property osVersion As String
            Public Property sxSStackVersion As String
            Public Property updateState As String
            Public Property lastUpdateTime As DateTime?
            Public Property updateErrorMessage As String

        End Class


        ''' <summary>
        ''' Update body that carries only allowNewSession; since that Boolean reads False when
        ''' unset, a fresh instance sends False.
        ''' </summary>
        Public Class updateRMSessionHost

            Public Property properties As updateRMSessionHostProperties

        End Class


        Public Class updateRMSessionHostProperties

            Public Property allowNewSession As Boolean

        End Class

        ''' <summary>
        ''' Update body that carries only assignedUser, Nothing until set.
        ''' </summary>
        Public Class updateRMSessionHostAssignedUser
            Public Property properties As updateRMSessionHostAssignedUserProperties
        End Class

        Public Class updateRMSessionHostAssignedUserProperties
            Public Property assignedUser As String
        End Class

        ''' <summary>
        ''' Pairs a name with sessionHostProperties, the extended form of the rm session host
        ''' properties.
        ''' </summary>
        Class sessionHost

            Public Property name As String
            Public Property properties As sessionHostProperties

        End Class


        ''' <summary>
        ''' Inherits every rmSessionHostProperties field, so an instance can be used wherever those
        ''' properties are expected, and adds statusDetail, online, managed, isRegistered and
        ''' VMName.
        ''' </summary>
        Class sessionHostProperties
            Inherits rmSessionHostProperties

            Public Property statusDetail As String
            Public Property online As Boolean
            Public Property managed As Boolean
            Public Property isRegistered As Boolean
            ''' <summary>The virtual machine's name: the session host's name up to its first dot.</summary>
            Public Property VMName As String

        End Class


        ''' <summary>
        ''' Flattened view of one user session; sessionId is an Integer, unlike the string id and
        ''' name on rmUserSession.
        ''' </summary>
        Class userSession

            Public Property applicationType As String
            Public Property sessionHostName As String
            Public Property userPrincipalName As String
            Public Property createTime As Date
            Public Property sessionId As Integer
            Public Property sessionState As String

            ''' <summary>The session's id as the routes take it (the last segment of its resource name).</summary>
            Public Function getSessionIdFromLink() As String
                ' CStr gives the decimal form of the Integer with no padding; for example
                ' sessionId 7 returns "7".
                Return CStr(sessionId)
            End Function

        End Class

        ''' <summary>
        ''' One page of user sessions, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmUserSessions
            Public Property nextLink As String
            Public Property value As List(Of rmUserSession)
        End Class

        Public Class rmUserSession
            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property properties As rmUserSessionProperties
        End Class

        Public Class rmUserSessionProperties
            Public Property userPrincipalName As String
            Public Property sessionState As String
            Public Property applicationType As String
            Public Property activeDirectoryUserName As String
            ''' <summary>
            ''' Not nullable, so an unset createTime holds DateTime's default value.
            ''' </summary>
            Public Property createTime As DateTime
        End Class

        ''' <summary>
        ''' Update body that changes only description and friendlyName.
        ''' </summary>
        Public Class updateRMSessionDesktop
            Public Property properties As updateRMSessionDesktopProperties
        End Class

        Public Class updateRMSessionDesktopProperties
            Public Property description As String
            Public Property friendlyName As String
        End Class

        ''' <summary>
        ''' One page of session desktops, shaped like the other list wrappers.
        ''' </summary>
        Public Class rmSessionDesktops
            Public Property nextLink As String
            Public Property value As List(Of rmSessionDesktop)
        End Class

        Public Class rmSessionDesktop
            Public Property name As String
            Public Property id As String
            Public Property type As String
            Public Property properties As rmSessionDesktopProperties
        End Class

        ''' <summary>
        ''' Read shape; it adds iconHash and iconContent to the two fields that sessionDesktop and
        ''' the update shape carry.
        ''' </summary>
        Public Class rmSessionDesktopProperties
            Public Property description As String
            Public Property friendlyName As String
            Public Property iconHash As String
            Public Property iconContent As String
        End Class

        Public Class sessionDesktop
            Public Property description As String
            Public Property friendlyName As String
        End Class


        ''' <summary>
        ''' Wraps a value list with no nextLink.
        ''' </summary>
        Public Class diagnosticSettings

            Public Property value As List(Of diagnosticSetting)

        End Class

        Public Class diagnosticSetting

            Public Property id As String
            Public Property name As String
            Public Property type As String
            Public Property location As String
            Public Property kind As String
            ''' <summary>
            ''' Typed as a single String, not a collection.
            ''' </summary>
            Public Property tags As String
            Public Property properties As diagnosticSettingProperties

        End Class

        Public Class newdiagnosticSettings
            Public Property properties As diagnosticSettingProperties
        End Class

        ''' <summary>
        ''' Shared by diagnosticSetting and newdiagnosticSettings; the destination id strings are
        ''' Nothing unless set, and logs and metrics are separate lists.
        ''' </summary>
        Public Class diagnosticSettingProperties

            Public Property storageAccountId As String
            Public Property serviceBusRuleId As String
            Public Property workspaceId As String
            Public Property eventHubAuthorizationRuleId As String
            Public Property eventHubName As String
            Public Property logAnalyticsDestinationType As String
            Public Property logs As List(Of diagnosticSettingLog)
            Public Property metrics As List(Of diagnosticSettingMetric)

        End Class

        ''' <summary>
        ''' Uses the same retention policy type as diagnosticSettingLog, so one policy object can be
        ''' reused for both.
        ''' </summary>
        Public Class diagnosticSettingMetric

            Public Property category As String
            Public Property enabled As Boolean
            Public Property retentionPolicy As diagnosticSettingLogRetentionPolicy

        End Class

        Public Class diagnosticSettingLog

            Public Property category As String
            Public Property enabled As Boolean
            Public Property retentionPolicy As diagnosticSettingLogRetentionPolicy

        End Class

        Public Class diagnosticSettingLogRetentionPolicy

            Public Property enabled As Boolean
            ''' <summary>
            ''' Reads 0 when unset, as do the other Integer fields.
            ''' </summary>
            Public Property days As Integer

        End Class


        ''' <summary>
        ''' Create body: a location plus properties that hold retentionInDays and a sku.
        ''' </summary>
        Public Class newlogAnalyticsWorkspace

            Public Property properties As newLogAnalyticsWorkspaceProperties
            Public Property location As String

        End Class

        Public Class newLogAnalyticsWorkspaceProperties

            Public Property retentionInDays As Integer
            Public Property sku As logAnalyticsWorkspaceSku

        End Class

        Public Class logAnalyticsWorkspaceSku

            ''' <summary>
            ''' The only field on the sku: its name string.
            ''' </summary>
            Public Property name As String

        End Class


        ''' <summary>
        ''' Wraps a value list with no nextLink.
        ''' </summary>
        Public Class logAnalyticsWorkspaces

            Public Property value As List(Of logAnalyticsWorkspace)

        End Class

        Public Class logAnalyticsWorkspace

            Public Property id As String
            Public Property name As String
            Public Property type As String
            Public Property location As String
            Public Property properties As logAnalyticsWorkspaceProperties

        End Class

        Public Class logAnalyticsWorkspaceProperties

            ''' <summary>
            ''' The only property kept for a workspace here; other fields in the data have no place
            ''' in this class.
            ''' </summary>
            Public Property customerId As String

        End Class


        ''' <summary>
        ''' Query result: a list of tables, each with its own columns and rows.
        ''' </summary>
        Class logAnalyticsWorkspaceTables

            Public Property tables As List(Of logAnalyticsWorkspaceTable)

        End Class

        Public Class logAnalyticsWorkspaceTable

            Public Property columns As List(Of logAnalyticsWorkspaceColumn)
            ''' <summary>
            ''' Rows are untyped Objects, so a reader has to cast each one itself; the columns list
            ''' gives the name and type strings that describe them.
            ''' </summary>
            Public Property rows As List(Of Object)

        End Class

        Public Class logAnalyticsWorkspaceColumn

            Public Property name As String
            Public Property type As String

        End Class

    End Class

End Namespace
