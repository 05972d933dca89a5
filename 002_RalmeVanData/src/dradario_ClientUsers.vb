''' <summary>
''' Holds one client user's record as plain auto-implemented properties, with no methods, validation
''' or derived values, so callers alone decide what goes in and what it means. ID, ClientID and
''' Deleted are non-nullable Integers that start at 0. Most status flags are Integer? or Boolean?
''' and start as Nothing, so an unset value can be told apart from 0 or False. Actor names pair with
''' matching DateTime? stamps for creation, deletion, modification, completion and power-user
''' upgrade or downgrade. LocalDriveAccessDisabled and LocalDriveAccessEnabled are separate
''' properties that the class never ties together.
''' </summary>
Public Class dradario_ClientUsers
    Public Property ID As Integer
    Public Property ClientID As Integer
    Public Property FirstName As String
    Public Property LastName As String
    Public Property UserName As String
    Public Property DesktopUser As Integer?
    Public Property Deleted As Integer
    Public Property CreatedBy As String
    Public Property DeletedBy As String
    Public Property ModifiedBy As String
    Public Property CompletedBy As String
    Public Property ApplicationStatus As String
    Public Property InitialAccountPassword As String
    Public Property InitialLoginCompleted As Integer?
    Public Property InitialNotificationSent As Integer?
    Public Property AccountCreated As Integer?
    Public Property PendingDelete As Integer?
    Public Property PendingUpdate As Integer?
    Public Property PendingDeleteNotification As Integer?
    Public Property PendingUpdateNotification As Integer?
    Public Property CreatedDateTime As DateTime?
    Public Property DeletedDateTime As DateTime?
    Public Property ModifiedDateTime As DateTime?
    Public Property CompletedDateTime As DateTime?
    Public Property ExpressUser As Integer?
    Public Property ProductivitySoftware As Integer?
    Public Property CloudDrive As Integer?
    Public Property CWPowerUser As Integer?
    Public Property DedicatedServerName As String
    Public Property LockedForCreateOrUpdate As Integer?
    Public Property CWPowerUserInitialServerAppsInstalled As Integer?
    Public Property UpgradedToPowerUserDateTime As DateTime?
    Public Property AddMobileDriveDateTime As DateTime?
    Public Property DowngradedFromPowerUserDateTime As DateTime?
    Public Property RemovedMobileDriveDateTime As DateTime?
    Public Property UpdatedUserName As String
    Public Property UpgradedToPowerUserBy As String
    Public Property DowngradedFromPowerUserBy As String
    Public Property PowerUserTemplate As String
    Public Property PowerUserTemplateStorageType As String
    Public Property Email As String
    Public Property Phone As String
    Public Property LocalDriveAccessDisabled As Boolean?
    Public Property LocalDriveAccessEnabled As Boolean?
    Public Property WakeOnDemand As Boolean?
    Public Property DelayedDelete As Boolean?
    Public Property State As Integer?
End Class
