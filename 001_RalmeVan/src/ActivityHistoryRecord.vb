''' <summary>
''' Holds the record shapes for activity history entries as nested classes made only of
''' auto-implemented properties, with no methods or shared state. Several shapes inherit an existing
''' partner, client, user or application-service type and add an ActivityHistoryID and a UTC
''' timestamp to it. The rest stand alone and declare those two fields themselves. Update shapes
''' pair current values with Previous-prefixed ones, so one record carries both sides of a change.
''' ahUpdatedClient and ahApplicationServiceApplicationMember extend other nested shapes here, so a
''' field added to ahClient or ahApplicationServiceMember also appears in them.
''' </summary>
Public Class ActivityHistoryRecord
    Class ahPartner
        Inherits Models.Partners.basePartner
        Property ActivityHistoryID As Integer
        ''' <summary>
        ''' Nothing enforces UTC here: a DateTime property keeps whatever Kind the assigned value
        ''' has, and an unset one stays DateTime.MinValue.
        ''' </summary>
        Property ActivityHistoryDateTimeUTC As DateTime
        ''' <summary>
        ''' DeletedBy and CreatedBy are separate strings that default to Nothing, so a record can
        ''' fill only the actor of the action it describes.
        ''' </summary>
        Property DeletedBy As String
        Property CreatedBy As String
        Property PartnerCode As String
    End Class

    Class ahClient
        Inherits Clients.CloudWorkspaceClient
        Property ActivityHistoryID As Integer
        Property TotalCloudWorkspaceUsers As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
    End Class
    ''' <summary>
    ''' Current client values come from ahClient and its base type, and the Previous fields below
    ''' hold the values before the change.
    ''' </summary>
    Class ahUpdatedClient
        Inherits ahClient
        Property PreviousCompanyName As String
        Property PreviousAddress1 As String
        Property PreviousAddress2 As String
        Property PreviousCity As String
        Property PreviousState As String
        Property PreviousZip As String
        Property PreviousCountry As String
        Property PreviousPhone As String
        Property PreviousWebSite As String
        Property PreviousPrimaryAccountManager As String
        Property PreviousTimeZone As String
        ''' <summary>
        ''' Nullable flags let Nothing mean no earlier value was recorded, which a plain Boolean
        ''' would turn into False.
        ''' </summary>
        Property PreviousAppLockerEnabled As Boolean?
        Property PreviousRemoteAppAccessEnabled As Boolean?
        Property PreviousDisablePrintingAccess As Boolean?
        Property PreviousForcePasswordComplexity As Boolean?
        Property PreviousEnableTaskManager As Boolean?
    End Class
    ''' <summary>
    ''' Standalone shape that keeps one actor field per lifecycle step (added, installed, upgraded,
    ''' removed) instead of a single actor plus an action type.
    ''' </summary>
    Class ahClientApplication
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property TotalCloudWorkspaceUsers As Integer
        Property ClientApplicationID As Integer
        Property ApplicationName As String
        Property ApplicationVersion As String
        ''' <summary>
        ''' PreviousApplicationVersion and UpgradeToVersion sit beside ApplicationVersion so an
        ''' upgrade record can show the old, target and current versions.
        ''' </summary>
        Property PreviousApplicationVersion As String
        Property UpgradeToVersion As String
        Property AddedBy As String
        Property InstalledBy As String
        Property UninstalledBy As String
        Property UpgradeRequestedBy As String
        Property UpgradeCompletedBy As String
        Property RemovedBy As String
        Property DataCenter As String
        Property ServiceBoardRequestId As String
    End Class
    Class ahUser
        Inherits Users.CloudWorkspaceUser
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property TotalCloudWorkspaceUsers As Integer
        Property UpdatedUserName As String
        Property UpgradedToPowerUserBy As String
        Property DowngradedFromPowerUserBy As String
    End Class

    Class ahUserApplication
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime

        Property CompanyCode As String
        Property TotalCloudWorkspaceUsers As Integer
        Property UserName As String

        Property ClientApplicationID As Integer
        Property ApplicationName As String
        Property ApplicationVersion As String

        Property AddedBy As String
        Property RemovedBy As String

        Property DataCenter As String

        Property ServiceBoardRequestId As String

    End Class

    Class ahServer
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property ServerName As String
        ''' <summary>
        ''' RAM and CPU are plain Integers here, so an unset value reads as 0; ahResourceUpdate uses
        ''' Integer? for the same fields.
        ''' </summary>
        Property RAM As Integer
        Property CPU As Integer
        Property MachineType As String
        Property Source As String
        Property ActivityType As String
        Property HyperVisorTemplateName As String
        Property ServerRole As String
        Property StorageType As String
        Property RequestedBy As String
        Property DataCenter As String
    End Class

    Class ahActivatedServer
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property ServerName As String
        Property ActivityType As String
        Property DataCenter As String
    End Class

    Class ahResourceUpdate
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property ServerName As String
        ''' <summary>
        ''' Nullable sizes let a resource change record only what moved, for example CPU 4 to 8 with
        ''' RAM left as Nothing, rather than reporting a RAM of 0.
        ''' </summary>
        Property RAM As Integer?
        Property CPU As Integer?
        Property MachineType As String
        Property PreviousRAM As Integer?
        Property PreviousCPU As Integer?
        Property PreviousMachineType As String
        Property Source As String
        Property RequestedBy As String
        Property ActivityType As String
        Property ResourcePoolName As String
        Property DataCenter As String
    End Class

    Class ahStorageUpdate
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property ServerName As String
        Property Source As String
        Property DriveLetter As String
        ''' <summary>
        ''' Drive sizes are plain Integers in whole gigabytes, so a missing previous size cannot be
        ''' told apart from 0.
        ''' </summary>
        Property DriveSpaceAvailableGB As Integer
        Property DriveSpaceTotalGB As Integer
        Property PreviousDriveSpaceAvailableGB As Integer
        Property PreviousDriveSpaceTotalGB As Integer
        Property DataCenter As String
    End Class
    ''' <summary>
    ''' Application-service history adds PartnerName to the inherited service fields; membership
    ''' changes use the separate member shapes below.
    ''' </summary>
    Class ahApplicationService
        Inherits ApplicationServices.AppService
        Property ActivityHistoryID As Integer
        Property PartnerName As String
        Property ActivityHistoryDateTimeUTC As DateTime
    End Class
    Class ahApplicationServiceMember
        Property ActivityHistoryID As Integer
        Property PartnerCode As String
        Property PartnerName As String
        Property ApplicationServiceCode As String
        Property CompanyCode As String
        Property Member As String
        Property ActivityHistoryDateTimeUTC As DateTime
        Property DataCenter As String
    End Class
    ''' <summary>
    ''' Inherits every member field and adds Application and Version for members that are
    ''' applications rather than companies or users.
    ''' </summary>
    Class ahApplicationServiceApplicationMember
        Inherits ahApplicationServiceMember
        Property Application As String
        Property Version As String

    End Class
    Class ahSecurityGroupMember
        Property ActivityHistoryID As Integer
        Property ActivityHistoryDateTimeUTC As DateTime
        Property CompanyCode As String
        Property SecurityGroupName As String
        Property SecurityGroupMember As String
        Property DataCenter As String
    End Class

End Class
