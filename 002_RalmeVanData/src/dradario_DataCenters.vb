''' <summary>
''' Holds one data-center record as public auto-properties, with no logic or validation; optional
''' values use Nullable types so that "not set" stays distinct from a default value, and only the
''' schedule collection is given a starting value.
''' </summary>
Public Class dradario_DataCenters
    ''' <summary>
    ''' As a plain Integer, this property is 0 on a new instance until it is assigned.
    ''' </summary>
    Public Property DataCenterId As Integer
    Public Property DataCenterCode As String
    Public Property DefaultH5PortalAddress As String
    Public Property DefaultCloudWorkspaceInstallerLink As String
    Public Property SecureGatewayAddress As String
    Public Property CurrentCloudWorkspaceWindowsClientVersion As String
    Public Property QuadaRixWebServiceAddress As String
    Public Property Location As String
    Public Property h5PortalGatewayAddress As String
    Public Property Domain As String
    Public Property MobileDriveAddress As String
    Public Property FTPServerAddress As String
    Public Property ServerConnectionDomain As String
    Public Property ResourceAllocationType As String
    Public Property CurrentQuadaRixAPIVersion As String
    Public Property DeployedQuadaRixAPIVersion As String
    ''' <summary>
    ''' Nothing means no value was set; reading .Value while it is Nothing throws, so check HasValue
    ''' or use GetValueOrDefault first.
    ''' </summary>
    Public Property LastQuadaRixDeploymentDateTimeUTC As Nullable(Of Date)
    Public Property RemoteAppWebAddress As String
    ''' <summary>
    ''' This has three states: True, False or Nothing; in a VB If test, Nothing behaves as False.
    ''' </summary>
    Public Property DisableProvisioning As Nullable(Of Boolean)
    Public Property CurrentAutomationEngineVersion As String
    Public Property DeployedAutomationEngineVersion As String
    Public Property LastAutomationEngineDeploymentDateTimeUTC As Nullable(Of Date)
    Public Property VdcToolsVersionRunningAtVdc As String
    Public Property VdcToolsReleasedVersion As String
    Public Property VdcToolsReleaseDateUTC As Nullable(Of Date)
    Public Property MultiSite As Nullable(Of Boolean)
    Public Property HyperVisor As String
    Public Property CWClientVersion As String
    Public Property CWClientURL As String
    Public Property Status As String
    Public Property StatusDetail As String
    Public Property AzureAD_TenantID As String
    Public Property AzureAD_ClientID As String
    Public Property AzureAD_SecretKeyEncrypted As String
    Public Property AzureAD_WVDClientID As String
    Public Property AzureAD_WVDSecretKeyEncrypted As String
    Public Property HeartBeatTimeUTC As Nullable(Of Date)
    Public Property HeartBeatIntervalMin As Nullable(Of Integer)
    Public Property Environment As String
    Public Property CRAUserGroup As String
    Public Property PAMClientAuthRequired As Nullable(Of Boolean)
    Public Property AzureAD_WVDTenantId As String
    Public Property WVDEnabled As Nullable(Of Boolean)
    Public Property CloudInsightsTenantId As String
    Public Property QuadaRixStatus As Nullable(Of Integer)
    Public Property CwAutomationServiceStatus As Nullable(Of Integer)
    Public Property ClassRef As String
    ''' <summary>
    ''' Starts as an empty HashSet so a new instance can Add schedules without a null check; the
    ''' setter can still replace it with Nothing, and the set ignores an item equal to one it
    ''' already holds.
    ''' </summary>
    Public Overridable Property DataCenterWorkloadSchedules As ICollection(Of DataCenterWorkloadSchedule) = New HashSet(Of DataCenterWorkloadSchedule)

End Class
