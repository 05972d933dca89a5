' Records audit entries for partner, client, user, server and application-service changes. Callers
' fill an ActivityHistoryRecord with the activity type, the IDs involved and whatever prior values
' or request details apply, then pass it to WriteActivityHistory. That method opens its own
' database context, counts the client's non-deleted users, maps the record onto a new
' ActivityHistory entity while turning unset values into Nothing, and saves it. Unset is signalled
' by convention: blank strings, 0 for UserID and ClientApplicationID, and -1 for the integer
' settings and sizes that default to it.
Imports System.Data.Entity
Imports System.ComponentModel
Imports RalmeVan.Data
Imports System.Linq.Dynamic
Imports System.Web

''' <summary>
''' Groups the record type with the shared method that persists it; no state is held between calls.
''' </summary>
Public Class ActivityHistories

    ''' <summary>
    ''' Plain data carrier filled by the caller; each call to WriteActivityHistory turns one
    ''' instance into one row, and properties left at their defaults are either written as Nothing
    ''' or passed through unchanged, depending on the field.
    ''' </summary>
    Public Class ActivityHistoryRecord


        ''' <summary>
        ''' The type is stored by member name through ToString, so renaming a member changes the
        ''' text written for new rows; each Description repeats its member name.
        ''' </summary>
        Public Enum ActivityTypes
            <Description("CreateSubPartner")>
            CreateSubPartner
            <Description("DeleteSubPartner")>
            DeleteSubPartner
            <Description("CreateClient")>
            CreateClient
            <Description("UpdateClient")>
            UpdateClient
            <Description("DeleteClient")>
            DeleteClient
            <Description("AddClientApplication")>
            AddClientApplication
            <Description("UpgradeClientApplication")>
            UpgradeClientApplication
            <Description("RemoveClientApplication")>
            RemoveClientApplication
            <Description("CreateUser")>
            CreateUser
            <Description("DeleteUser")>
            DeleteUser
            <Description("AddUserApplication")>
            AddUserApplication
            <Description("RemoveUserApplication")>
            RemoveUserApplication
            <Description("UpgradeUserToPowerUser")>
            UpgradeUserToPowerUser
            <Description("DowngradeUserToStandardUser")>
            DowngradeUserToStandardUser
            <Description("AddMobileDrive")>
            AddMobileDrive
            <Description("RemoveMobileDrive")>
            RemoveMobileDrive
            <Description("CreateServer")>
            CreateServer
            <Description("ApplicationInstalled")>
            ApplicationInstalled
            <Description("ApplicationUnInstalled")>
            ApplicationUnInstalled
            <Description("ApplicationUpgraded")>
            ApplicationUpgraded
            <Description("CreateServerRequest")>
            CreateServerRequest
            <Description("DeleteServerRequest")>
            DeleteServerRequest
            <Description("UpdateResourceRequest")>
            UpdateResourceRequest
            <Description("UpdateUserName")>
            UpdateUserName
            <Description("CreateApplicationService")>
            CreateApplicationService
            <Description("DeleteApplicationService")>
            DeleteApplicationService
            <Description("AddApplicationServiceUser")>
            AddApplicationServiceUser
            <Description("AddApplicationServiceGroup")>
            AddApplicationServiceGroup
            <Description("DeleteApplicationServiceMember")>
            DeleteApplicationServiceMember
            <Description("AddSecurityGroupMember")>
            AddSecurityGroupMember
            <Description("RemoveSecurityGroupMember")>
            RemoveSecurityGroupMember
            <Description("DeleteDataCenter")>
            DeleteDataCenter
        End Enum

        Public Property ActivityType As ActivityTypes
        ''' <summary>
        ''' PartnerID and ClientID are copied unchanged, so 0 is written as 0 rather than Nothing;
        ''' ClientID also selects which users are counted.
        ''' </summary>
        Public Property PartnerID As Integer
        Public Property ClientID As Integer
        ''' <summary>
        ''' A UserID of 0 means no user and is written as Nothing.
        ''' </summary>
        Public Property UserID As Integer
        Public Property ServerName As String
        ''' <summary>
        ''' Follows the same 0-means-unset rule as UserID.
        ''' </summary>
        Public Property ClientApplicationID As Integer
        Public Property PreviousCompanyName As String
        Public Property PreviousAddress1 As String
        Public Property PreviousAddress2 As String
        Public Property PreviousCity As String
        Public Property PreviousState As String
        Public Property PreviousZip As String
        Public Property PreviousCountry As String
        Public Property PreviousPhone As String
        Public Property PreviousWebsite As String
        Public Property PreviousTimeZone As String
        Public Property PreviousApplicationVersion As String
        Public Property PreviousPrimaryAccountManager As String
        Public Property PreviousLoginIdentifier As String
        ''' <summary>
        ''' These integer settings start at -1 so that 0 can be recorded as a real previous value;
        ''' only -1 becomes Nothing, so PreviousEnableTaskManager = 0 is stored as 0 while an
        ''' untouched property is stored as Nothing.
        ''' </summary>
        Public Property PreviousDisablePrintingAccess As Integer = -1
        Public Property PreviousForcePasswordComplexity As Integer = -1
        Public Property PreviousEnableTaskManager As Integer = -1
        Public Property PreviousRemoteAppAccessEnabled As Integer = -1
        ''' <summary>
        ''' RAM and CPU use the same -1 sentinel, so a record that leaves them alone writes Nothing
        ''' for both.
        ''' </summary>
        Public Property RAM As Integer = -1
        Public Property CPU As Integer = -1
        Public Property MachineType As String
        Public Property PreviousAppLockerEnabled As Integer = -1
        Public Property UpgradeToVersion As String
        Public Property HyperVisorTemplateName As String
        Public Property ServerRole As String
        Public Property StorageType As String
        Public Property RequestedBy As String
        Public Property ResourcePoolName As String
        Public Property PreviousUserDataStorage As Integer = -1
        Public Property PreviousClientType As String
        Public Property PreviousUserName As String
        ''' <summary>
        ''' The three application-service IDs are copied as given, so unset ones are written as 0,
        ''' unlike UserID.
        ''' </summary>
        Public Property ApplicationServiceId As Integer
        Public Property ApplicationServiceUserId As Integer
        Public Property ApplicationServiceGroupId As Integer
        ''' <summary>
        ''' These two strings skip the blank check, so an empty string is written as an empty string
        ''' rather than Nothing.
        ''' </summary>
        Public Property DeletedApplicationServiceMember As String
        Public Property DeletedApplicationServiceMemberCompanyCode As String
        Public Property SecurityGroupName As String
        Public Property SecurityGroupMember As String
        Public Property ServiceBoardRequestId As String
        Public Property DataCenterCode As String

    End Class

    ''' <summary>
    ''' Builds and saves one history row in a context it creates and disposes itself, independent of
    ''' any context the caller holds. The timestamp is taken here in UTC at the time of writing
    ''' rather than supplied by the caller.
    ''' </summary>
    Public Shared Sub WriteActivityHistory(Activity As ActivityHistoryRecord)

        ' A null record is ignored without writing or tracing anything.
        If Activity Is Nothing Then Exit Sub

        ' Any exception from the count, the mapping or SaveChanges is caught and traced. The
        ' caller gets no sign that the entry was not written.
        Try

            Using dba As New RalmeVanDbContext()

                ' Counts the client's user rows with Deleted = 0 at the moment of writing, giving
                ' the entry a snapshot of the user count; AsNoTracking and selecting only ID keep
                ' it a read-only count. The query runs even when ClientID is 0, and its result is
                ' then dropped by the TotalCloudWorkspaceUsers mapping.
                Dim totalCloudUsers = (From t In dba.dradario_ClientUsers.AsNoTracking
                                       Where t.Deleted = 0 And t.ClientID = Activity.ClientID
                                       Select t.ID).Count

                Dim history As New ActivityHistory
                history.ActivityHistoryDateTimeUTC = DateTime.UtcNow
                ' ToString yields the member name, such as CreateClient, not the numeric value.
                history.ActivityType = Activity.ActivityType.ToString()
                history.PartnerID = Activity.PartnerID
                history.ClientID = Activity.ClientID
                ' DataCenterCode is copied without the blank check, so an empty string stays
                ' empty.
                history.DataCenterCode = Activity.DataCenterCode
                ' IIf evaluates both arguments and returns Object, which is converted to the
                ' entity property's type on assignment; the sentinel mappings below all follow
                ' this pattern.
                history.UserID = IIf(Activity.UserID = 0, Nothing, Activity.UserID)
                ' Empty and whitespace-only strings both become Nothing, so "   " is stored the
                ' same as an unset value.
                history.ServerName = IIf(String.IsNullOrWhiteSpace(Activity.ServerName), Nothing, Activity.ServerName)
                history.ClientApplicationID = IIf(Activity.ClientApplicationID = 0, Nothing, Activity.ClientApplicationID)
                history.PreviousCompanyName = IIf(String.IsNullOrWhiteSpace(Activity.PreviousCompanyName), Nothing, Activity.PreviousCompanyName)
                history.PreviousAddress1 = IIf(String.IsNullOrWhiteSpace(Activity.PreviousAddress1), Nothing, Activity.PreviousAddress1)
                history.PreviousAddress2 = IIf(String.IsNullOrWhiteSpace(Activity.PreviousAddress2), Nothing, Activity.PreviousAddress2)
                history.PreviousCity = IIf(String.IsNullOrWhiteSpace(Activity.PreviousCity), Nothing, Activity.PreviousCity)
                history.PreviousState = IIf(String.IsNullOrWhiteSpace(Activity.PreviousState), Nothing, Activity.PreviousState)
                history.PreviousZip = IIf(String.IsNullOrWhiteSpace(Activity.PreviousZip), Nothing, Activity.PreviousZip)
                history.PreviousCountry = IIf(String.IsNullOrWhiteSpace(Activity.PreviousCountry), Nothing, Activity.PreviousCountry)
                history.PreviousPhone = IIf(String.IsNullOrWhiteSpace(Activity.PreviousPhone), Nothing, Activity.PreviousPhone)
                history.PreviousWebsite = IIf(String.IsNullOrWhiteSpace(Activity.PreviousWebsite), Nothing, Activity.PreviousWebsite)
                history.PreviousTimezone = IIf(String.IsNullOrWhiteSpace(Activity.PreviousTimeZone), Nothing, Activity.PreviousTimeZone)
                history.PreviousApplicationVersion = IIf(String.IsNullOrWhiteSpace(Activity.PreviousApplicationVersion), Nothing, Activity.PreviousApplicationVersion)
                history.PreviousPrimaryAccountManager = IIf(String.IsNullOrWhiteSpace(Activity.PreviousPrimaryAccountManager), Nothing, Activity.PreviousPrimaryAccountManager)
                history.PreviousLoginIdentifier = IIf(String.IsNullOrWhiteSpace(Activity.PreviousLoginIdentifier), Nothing, Activity.PreviousLoginIdentifier)
                ' Only -1 counts as unset; 0, 1 or any other value passes through.
                history.PreviousDisablePrintingAccess = IIf(Activity.PreviousDisablePrintingAccess = -1, Nothing, Activity.PreviousDisablePrintingAccess)
                history.PreviousForcePasswordComplexity = IIf(Activity.PreviousForcePasswordComplexity = -1, Nothing, Activity.PreviousForcePasswordComplexity)
                history.PreviousEnableTaskManager = IIf(Activity.PreviousEnableTaskManager = -1, Nothing, Activity.PreviousEnableTaskManager)
                history.PreviousRemoteAppAccessEnabled = IIf(Activity.PreviousRemoteAppAccessEnabled = -1, Nothing, Activity.PreviousRemoteAppAccessEnabled)
                history.PreviousAppLockerEnabled = IIf(Activity.PreviousAppLockerEnabled = -1, Nothing, Activity.PreviousAppLockerEnabled)
                ' With ClientID 42 and three non-deleted users this stores 3; with ClientID 0 it
                ' stores Nothing whatever the count returned.
                history.TotalCloudWorkspaceUsers = IIf(Activity.ClientID = 0, Nothing, totalCloudUsers)
                ' Every entry written through this method carries the fixed source Requested.
                history.Source = "Requested"
                history.RAM = IIf(Activity.RAM = -1, Nothing, Activity.RAM)
                history.CPU = IIf(Activity.CPU = -1, Nothing, Activity.CPU)
                history.MachineType = IIf(String.IsNullOrWhiteSpace(Activity.MachineType), Nothing, Activity.MachineType)
                history.UpgradeToVersion = IIf(String.IsNullOrWhiteSpace(Activity.UpgradeToVersion), Nothing, Activity.UpgradeToVersion)
                history.HyperVisorTemplateName = IIf(String.IsNullOrWhiteSpace(Activity.HyperVisorTemplateName), Nothing, Activity.HyperVisorTemplateName)
                history.ServerRole = IIf(String.IsNullOrWhiteSpace(Activity.ServerRole), Nothing, Activity.ServerRole)
                history.StorageType = IIf(String.IsNullOrWhiteSpace(Activity.StorageType), Nothing, Activity.StorageType)
                history.RequestedBy = IIf(String.IsNullOrWhiteSpace(Activity.RequestedBy), Nothing, Activity.RequestedBy)
                history.ResourcePoolName = IIf(String.IsNullOrWhiteSpace(Activity.ResourcePoolName), Nothing, Activity.ResourcePoolName)
                history.PreviousUserDataStorage = IIf(Activity.PreviousUserDataStorage = -1, Nothing, Activity.PreviousUserDataStorage)
                history.PreviousClientType = IIf(String.IsNullOrWhiteSpace(Activity.PreviousClientType), Nothing, Activity.PreviousClientType)
                history.PreviousUserName = IIf(String.IsNullOrWhiteSpace(Activity.PreviousUserName), Nothing, Activity.PreviousUserName)
                ' These five fields bypass the sentinel and blank checks and copy values exactly
                ' as given.
                history.ApplicationServiceId = Activity.ApplicationServiceId
                history.ApplicationServiceUserId = Activity.ApplicationServiceUserId
                history.ApplicationServiceGroupId = Activity.ApplicationServiceGroupId
                history.DeletedApplicationServiceMember = Activity.DeletedApplicationServiceMember
                history.DeletedApplicationServiceMemberCompanyCode = Activity.DeletedApplicationServiceMemberCompanyCode
                history.SecurityGroupMember = IIf(String.IsNullOrWhiteSpace(Activity.SecurityGroupMember), Nothing, Activity.SecurityGroupMember)
                history.SecurityGroupName = IIf(String.IsNullOrWhiteSpace(Activity.SecurityGroupName), Nothing, Activity.SecurityGroupName)
                history.ServiceBoardRequestId = IIf(String.IsNullOrWhiteSpace(Activity.ServiceBoardRequestId), Nothing, Activity.ServiceBoardRequestId)
                ' Add only queues the insert; nothing reaches the database until SaveChanges.
                dba.ActivityHistories.Add(history)

                ' Commits the single new row; if this throws, no entry exists for the activity.
                dba.SaveChanges()

            End Using

        Catch ex As Exception
            ' ex.ToString includes type, message, stack trace and inner exceptions, which matters
            ' when the real cause is nested inside a database-layer exception.
            System.Diagnostics.Trace.TraceError("Activity history entry was not written: " & ex.ToString())
        End Try

    End Sub

End Class
