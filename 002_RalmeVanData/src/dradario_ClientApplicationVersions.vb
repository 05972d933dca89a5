''' <summary>
''' Carries the fields of a record that ties a client to an application and version, as
''' auto-implemented properties with no logic, so any checks or saving happen in the code that uses
''' it. The non-nullable id, ClientID and ApplicationID default to 0, and strings default to
''' Nothing. The Nullable dates and flags stay Nothing until set, so a missing value can be told
''' apart from zero or False.
''' </summary>
Public Class dradario_ClientApplicationVersions

    Public Property id As Integer
    Public Property ClientID As Integer
    Public Property ApplicationID As Integer
    Public Property ApplicationVersion As String
    ''' <summary>
    ''' The flags here come in two forms: Integer? on this, the lock and the uninstall fields, and
    ''' Boolean? on the remote app, update lock and monitoring fields, so each must be compared as
    ''' its own type.
    ''' </summary>
    Public Property Subscribed As Integer?
    Public Property InstallationStatus As String
    Public Property InstallationStatusAddtionalInfo As String
    ''' <summary>
    ''' Each Date? here must be checked with HasValue before Value is read, since reading Value on
    ''' an empty Nullable throws InvalidOperationException.
    ''' </summary>
    Public Property InstallationStatusUpdatedDateTime As Date?
    Public Property ModifiedDateTime As Date?
    Public Property ModifiedBy As String
    Public Property UpgradeToVersion As String
    Public Property UpgradeAdditionalNotes As String
    Public Property AddedDateTime As Date?
    Public Property LockedForApplicationInstallation As Integer?
    Public Property LockedForApplicationInstallationBy As String
    Public Property ApplicationAddedBy As String
    Public Property ApplicationUnInstalled As Integer?
    Public Property AssociatedClientAppID As Integer?
    Public Property InstalledBy As String
    Public Property InstalledDateTime As Date?
    Public Property ApplicationRemovedBy As String
    Public Property InternalNotes As String
    Public Property IconOrFolderPath As String
    Public Property ApplicationRemovedDateTime As Date?
    Public Property RemoteAppEnabled As Boolean?
    Public Property EnableDisableRemoteApp As Boolean?
    Public Property RemoteAppStatus As String
    Public Property RemoteAppConfigurationUpdated As Boolean?
    Public Property PreviousIconOrFolderPath As String
    Public Property UpgradeCompletedBy As String
    Public Property UninstalledBy As String
    Public Property LockedForUpdate As Boolean?
    Public Property EnableMonitoring As Boolean?

End Class
