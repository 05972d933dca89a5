Imports System.ComponentModel.DataAnnotations

Namespace Users


    ''' <summary>
    ''' This is the read model for an account. It inherits every newUser field and adds the state
    ''' the service assigns. The nullable dates are Nothing when the event has not happened, for
    ''' example an account that has never been updated or deleted. ApplicationServices has no
    ''' initializer, so it can be Nothing as well as empty.
    ''' </summary>
    Public Class User
        Inherits newUser
        ''' <summary>
        ''' The user identifier
        ''' </summary>
        Public Property UserId As Integer

        ''' <summary>
        ''' The status of the user
        ''' </summary>
        Public Property Status As String

        ''' <summary>
        ''' Any further status details
        ''' </summary>
        Public Property StatusDetail As String

        ''' <summary>
        ''' If true then this user has updates which can be sent to the Enterprise
        ''' </summary>
        Public Property PendingUpdate As Boolean


        ''' <summary>
        ''' If true then this user has been marked for deletion
        ''' </summary>
        Public Property PendingDelete As Boolean

        ''' <summary>
        ''' If true then this user has been Deleted
        ''' </summary>
        Public Property Deleted As Boolean

        ''' <summary>
        ''' The Created Date And Time
        ''' </summary>
        Public Property CreatedDateTime As Date


        ''' <summary>
        ''' The user who updated this workspace
        ''' </summary>
        Public Property UpdatedBy As String

        ''' <summary>
        ''' The date and time that this workspace was updated
        ''' </summary>
        Public Property UpdatedDateTime As Date?

        ''' <summary>
        ''' The user who deleted this workspace
        ''' </summary>
        Public Property DeletedBy As String

        ''' <summary>
        ''' The date and time that this workspace was deleted
        ''' </summary>
        Public Property DeletedDateTime As Date?

        ''' <summary>
        ''' The Users Initial Account Password
        ''' </summary>
        ''' <returns></returns>
        Public Property InitialAccountPassword As String

        ''' <summary>
        ''' If the Account is Locked
        ''' </summary>
        ''' <returns></returns>
        Public Property AccountLocked As Boolean

        ''' <summary>
        ''' When the account expires.
        ''' </summary>
        ''' <returns></returns>
        Public Property AccountExpiresUTC As Date?

        ''' <summary>
        ''' If true, this user will be required to change their password at their nextlogon
        ''' </summary>
        ''' <returns></returns>
        Public Property ForceUserPasswordChangeOnNextLogon As Boolean

        ''' <summary>
        ''' This will display when the users password expires, or will display "Never" if set to not expire.
        ''' </summary>
        ''' <returns></returns>
        Public Property PasswordExpires As String

        ''' <summary>
        ''' If Account Locked is enabled, when the account will be locked.
        ''' </summary>
        ''' <returns></returns>
        Public Property AccountLockoutTimeUTC As Date?

        ''' <summary>
        ''' The name of the company
        ''' </summary>
        ''' <returns></returns>
        Public Property CompanyName As String

        ''' <summary>
        ''' The code for the company
        ''' </summary>
        ''' <returns></returns>
        Public Property CompanyCode As String
        ''' <summary>
        ''' The name of the partner
        ''' </summary>
        ''' <returns></returns>
        Public Property PartnerName As String

        ''' <summary>
        ''' The code for the partner
        ''' </summary>
        ''' <returns></returns>
        Public Property PartnerCode As String


        ''' <summary>
        ''' The name of the data center
        ''' </summary>
        ''' <returns></returns>
        Public Property DataCenter As String

        ''' <summary>
        ''' If the user is online (device has reported in the last five minutes)
        ''' </summary>
        ''' <returns></returns>
        Public Property Online As Boolean

        ''' <summary>
        ''' The server the user is connected to
        ''' </summary>
        ''' <returns></returns>
        Public Property ConnectedToServer As String

        ''' <summary>
        ''' How the user is connected
        ''' </summary>
        ''' <returns></returns>
        Public Property UserAccountConnectedState As String


        ''' <summary>
        ''' If the client has MFA enabled on their account
        ''' </summary>
        ''' <returns></returns>
        Public Property ClientMFAEnabled As Boolean


        ''' <summary>
        ''' Indicates the last time the users logged on.
        ''' </summary>
        ''' <returns></returns>
        Public Property LastLogonUTC As Date?

        ''' <summary>
        ''' The list of applicationServices available to a client via a partner.
        ''' </summary>
        ''' <returns></returns>
        Public Property ApplicationServices As List(Of UserApplicationService)
    End Class

    ''' <summary>
    ''' Required cannot reject a Boolean because a Boolean is never Nothing, so these attributes
    ''' never fail validation. A field the caller leaves out keeps the default False, and that
    ''' includes ForcePasswordReset. This class inherits newUser rather than User, so a create
    ''' request carries none of the server-side fields such as UserId, Status or the audit dates.
    ''' </summary>
    Public Class NewCloudWorkspaceUser
        Inherits newUser

        ''' <summary>
        ''' If true, then MobileDrive is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property MobileDrive As Boolean
        ''' <summary>
        ''' If true, then PowerUser is enabled for this user
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property PowerUser As Boolean


        ''' <summary>
        ''' If true, then WakeOnDemanad is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property WakeOnDemand As Boolean


        ''' <summary>
        ''' The PowerUser template to apply. If blank, this will be ignored
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUserTemplate As String

        ''' <summary>
        ''' The PowerUser template Storage Type to apply. If blank, this will be ignored
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUserTemplateStorageType As String

        ''' <summary>
        ''' If true then this user will be able to access clientside drives
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property LocalDriveAccessEnabled As Boolean

        ''' <summary>
        ''' If true then the user will be forced to reset their password when they next log in
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property ForcePasswordReset As Boolean = False
    End Class

    ''' <summary>
    ''' These flags mirror NewCloudWorkspaceUser, minus ForcePasswordReset, and also appear on
    ''' CloudWorkspaceUser. A flag added to one model usually needs adding to the others. An update
    ''' that leaves out a flag sends False, so it cannot be told apart from a request to turn that
    ''' feature off. Callers should send every flag with its current value.
    ''' </summary>
    Public Class UpdatedCloudWorkspaceUser
        Inherits UpdatedUser


        ''' <summary>
        ''' If true, then MobileDrive is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property MobileDrive As Boolean
        ''' <summary>
        ''' If true, then PowerUser is enabled for this user
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property PowerUser As Boolean


        ''' <summary>
        ''' If true, then WakeOnDemanad is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property WakeOnDemand As Boolean


        ''' <summary>
        ''' The PowerUser template to apply. If blank, this will be ignored
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUserTemplate As String

        ''' <summary>
        ''' The PowerUser template Storage Type to apply. If blank, this will be ignored
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUserTemplateStorageType As String

        ''' <summary>
        ''' If true then this user will be able to access clientside drives
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property LocalDriveAccessEnabled As Boolean
    End Class

    ''' <summary>
    ''' This is the read model for a cloud workspace user. It carries no Required attributes because
    ''' it is returned to callers, not bound from requests. The upgrade, downgrade and mobile drive
    ''' dates are Nothing when there has been no such change. Applications has no initializer, so it
    ''' may be Nothing.
    ''' </summary>
    Public Class CloudWorkspaceUser
        Inherits User

        ''' <summary>
        ''' If true, then MobileDrive is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        Public Property MobileDrive As Boolean
        ''' <summary>
        ''' If true, then PowerUser is enabled for this user
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUser As Boolean


        ''' <summary>
        ''' If true, then WakeOnDemanad is enabled for this user.
        ''' </summary>
        ''' <returns></returns>
        Public Property WakeOnDemand As Boolean

        ''' <summary>
        ''' How to access the mobile drive.
        ''' </summary>
        ''' <returns></returns>
        Public Property MobileDriveAddress As String

        ''' <summary>
        ''' If this user was recently upgraded to PowerUser, it will show the date here.
        ''' </summary>
        ''' <returns></returns>
        Public Property UpgradedToPowerUser As Date?

        ''' <summary>
        ''' If this uesr was recently downgraded from PowerUser, it will show the date here.
        ''' </summary>
        ''' <returns></returns>
        Public Property DowngradedFromPowerUser As Date?

        ''' <summary>
        ''' If this user was recently assigned a mobile drive, it will show the date here.
        ''' </summary>
        ''' <returns></returns>
        Public Property AddedMobileDrive As Date?

        ''' <summary>
        ''' If this user was recently removed from a mobiledrive the date will be here.
        ''' </summary>
        ''' <returns></returns>
        Public Property RemovedMobileDrive As Date?


        ''' <summary>
        ''' The server that the PowerUser component is located on.
        ''' </summary>
        ''' <returns></returns>
        Public Property PowerUserServer As String

        ''' <summary>
        ''' The list of applications this user has access to.
        ''' </summary>
        ''' <returns></returns>
        Public Property Applications As List(Of UserApplication)

        ''' <summary>
        ''' If the user has access to the client side drives.
        ''' </summary>
        ''' <returns></returns>
        Public Property LocalDriveAccessEnabled As Boolean


        ''' <summary>
        ''' Indicates the type of Directory this user will sit in (for shared apps). See lookup Users\DirectoryTypes
        ''' </summary>
        ''' <returns></returns>
        Public Property DirectoryType As String
        ''' <summary>
        ''' Indicates if a user is an external user
        ''' </summary>
        ''' <returns></returns>
        Public Property ExternalUser As Boolean


    End Class


    ''' <summary>
    ''' This adds read-back fields to the assignment shape. Because it inherits UserNewApplication,
    ''' it also carries that class's Required attributes, which would apply if this type were ever
    ''' validated as input. InheritedFromGroup tells directly assigned entries apart from entries
    ''' that come through a group.
    ''' </summary>
    Public Class UserApplication
        Inherits UserNewApplication

        ''' <summary>
        ''' The name of the application.
        ''' </summary>
        ''' <returns></returns>
        Public Property Name As String


        ''' <summary>
        ''' If the Application was assigned by a group(GroupApplicationId) and was not directly assigned to the User.
        ''' </summary>
        ''' <returns></returns>
        Public Property InheritedFromGroup As Boolean

        ''' <summary>
        ''' The userId of the user this belongs to
        ''' </summary>
        ''' <returns></returns>
        Public Property UserId As Integer
    End Class


    ''' <summary>
    ''' This is the smallest shape needed to assign an application. As with the Boolean flags,
    ''' Required cannot catch a missing ClientApplicationId: an omitted id binds as 0 and still
    ''' passes validation.
    ''' </summary>
    Public Class UserNewApplication

        ''' <summary>
        ''' The clientApplicationId
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property ClientApplicationId As Integer


        ''' <summary>
        ''' If the icon is on the User Desktop
        ''' </summary>
        ''' <returns></returns>
        <Required>
        Public Property OnDesktop As Boolean
    End Class

    ''' <summary>
    ''' No validation attributes sit at this level, so a missing UserName or a UserApplications list
    ''' of Nothing is not rejected by annotations. The handler has to check for both.
    ''' </summary>
    Public Class UpdateUsersApplications
        ''' <summary>
        ''' The Username of the user
        ''' </summary>
        ''' <returns></returns>
        Public Property UserName As String


        ''' <summary>
        ''' The ClientApplication Identifiers
        ''' </summary>
        ''' <returns></returns>
        Public Property UserApplications As List(Of UserNewApplication)
    End Class

    ''' <summary>
    ''' Password is held in plain text in this model. Treat any instance as a secret: keep it out of
    ''' logs and error output, and do not store it beyond the response that returns it. No
    ''' annotations are present, so nothing here checks that any field is filled in.
    ''' </summary>
    Public Class ShadowCredentials
        ''' <summary>
        ''' The user who has initiated roleBasedAuth and their user PUID 
        ''' </summary>
        Public Property UserName As String

        ''' <summary>
        ''' The (plain text) password generated for the user
        ''' </summary>
        Public Property Password As String

        ''' <summary>
        ''' The FQDN of the urlGateway configured
        ''' </summary>
        Public Property h5Gateway As String

        ''' <summary>
        ''' The domain of the user
        ''' </summary>
        Public Property Domain As String

        ''' <summary>
        ''' The server the user is connected to
        ''' </summary>
        Public Property Server As String
    End Class

End Namespace
