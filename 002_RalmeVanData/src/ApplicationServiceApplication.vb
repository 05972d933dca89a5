''' <summary>
''' Holds one application's record under an application service: its version, subscription, install,
''' upgrade and removal details, plus links to its owning service and to its group, license and user
''' rows. The constructor gives each child collection an empty set.
''' </summary>
Public Class ApplicationServiceApplication
    ''' <summary>
    ''' Because the collections start empty rather than Nothing, code can add to or loop over them
    ''' on a new instance without a null check.
    ''' </summary>
    Public Sub New()
        Me.ApplicationServiceApplicationGroups = New HashSet(Of ApplicationServiceApplicationGroup)
        Me.ApplicationServiceApplicationLicenses = New HashSet(Of ApplicationServiceApplicationLicens)
        Me.ApplicationServiceApplicationUsers = New HashSet(Of ApplicationServiceApplicationUser)
    End Sub

    Public Property ApplicationServiceApplicationId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property ApplicationID As Integer
    Public Property ApplicationVersion As String
    Public Property Subscribed As Boolean
    Public Property InstallationStatus As String
    ''' <summary>
    ''' Nullable dates stay Nothing until set, while AddedDateTime is a plain Date that holds
    ''' Date.MinValue if it is never assigned.
    ''' </summary>
    Public Property UpgradedDateTime As Date?
    Public Property UpgradedBy As String
    Public Property UpgradeToVersion As String
    Public Property AddedDateTime As Date
    Public Property AddedBy As String
    Public Property UnInstalled As Boolean
    ''' <summary>
    ''' Nothing means no associated entry is recorded.
    ''' </summary>
    Public Property AssociatedApplicationServiceApplicationId As Integer?
    Public Property InstalledBy As String
    Public Property InstalledDateTime As Date?
    Public Property UninstalledBy As String
    Public Property UninstalledDateTime As Date?
    Public Property IconOrFolderPath As String
    Public Property PreviousIconOrFolderPath As String
    Public Property UpgradeCompletedBy As String
    Public Property ApplicationRemovedBy As String
    Public Property ApplicationRemovedDateTime As Date?
    ''' <summary>
    ''' These four flags are Boolean? so an unset value (Nothing) stays distinct from False.
    ''' </summary>
    Public Property RemoteAppConfigurationUpdated As Boolean?
    Public Property EnableDisableRemoteApp As Boolean?
    Public Property UpdateSecurity As Boolean?
    Public Property EnableMonitoring As Boolean?

    ''' <summary>
    ''' Each child row also stores ApplicationServiceApplicationId, so the row and this collection
    ''' should agree on that key.
    ''' </summary>
    Public Overridable Property ApplicationServiceApplicationGroups As ICollection(Of ApplicationServiceApplicationGroup)
    Public Overridable Property ApplicationServiceApplicationLicenses As ICollection(Of ApplicationServiceApplicationLicens)
    Public Overridable Property ApplicationService As ApplicationService
    Public Overridable Property ApplicationServiceApplicationUsers As ICollection(Of ApplicationServiceApplicationUser)
End Class
