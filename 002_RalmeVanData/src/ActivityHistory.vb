''' <summary>
''' Holds one activity record as a flat set of read-write auto-properties with no logic, validation
''' or constructor beyond the default, so any combination of fields may be filled and nothing ties a
''' field to a given ActivityType. ActivityHistoryID is a plain Integer that starts at 0. Every
''' other numeric, Boolean and DateTime property is nullable and starts as Nothing, so an unset
''' value stays distinct from 0 or False. String properties also start as Nothing. Several values
''' appear twice, with and without a "Previous" prefix (RAM, CPU, MachineType, drive space), so both
''' values can be kept side by side in one object.
''' </summary>
Public Class ActivityHistory

    Public Property ActivityHistoryID As Integer
    Public Property ActivityType As String
    Public Property PartnerID As Integer?
    Public Property ClientID As Integer?
    Public Property UserID As Integer?
    Public Property ServerName As String
    Public Property PreviousRAM As Integer?
    Public Property PreviousCPU As Integer?
    Public Property RAM As Integer?
    Public Property CPU As Integer?
    Public Property PreviousMachineType As String
    Public Property MachineType As String
    Public Property ClientApplicationID As Integer?
    Public Property ActivityHistoryDateTimeUTC As DateTime?
    Public Property PreviousCompanyName As String
    Public Property PreviousAddress1 As String
    Public Property PreviousAddress2 As String
    Public Property PreviousCity As String
    Public Property PreviousState As String
    Public Property PreviousZip As String
    Public Property PreviousCountry As String
    Public Property PreviousPhone As String
    Public Property PreviousWebsite As String
    Public Property PreviousTimezone As String
    Public Property PreviousPrimaryAccountManager As String
    Public Property PreviousDisableLocalDriveAccess As Integer?
    Public Property PreviousDisablePrintingAccess As Integer?
    Public Property PreviousForcePasswordComplexity As Integer?
    Public Property PreviousEnableTaskManager As Integer?
    Public Property PreviousRemoteAppAccessEnabled As Boolean?
    Public Property TotalCloudWorkspaceUsers As Integer?
    Public Property Source As String
    Public Property PreviousApplicationVersion As String
    Public Property PreviousAppLockerEnabled As Boolean?
    Public Property UpgradeToVersion As String
    Public Property DriveLetter As String
    Public Property DriveSpaceAvailableGB As Integer?
    Public Property DriveSpaceTotalGB As Integer?
    Public Property PreviousDriveSpaceAvailableGB As Integer?
    Public Property PreviousDriveSpaceTotalGB As Integer?
    Public Property PreviousLoginIdentifier As String
    Public Property HyperVisorTemplateName As String
    Public Property ServerRole As String
    Public Property StorageType As String
    Public Property RequestedBy As String
    Public Property ResourcePoolName As String
    Public Property AdditionalRAMGB As Integer?
    Public Property AdditionalCPU As Integer?
    Public Property PreviousUserDataStorage As Boolean?
    Public Property PreviousClientType As String
    Public Property PreviousUserName As String
    Public Property ApplicationServiceId As Integer?
    Public Property ApplicationServiceUserId As Integer?
    Public Property ApplicationServiceGroupId As Integer?
    Public Property DeletedApplicationServiceMember As String
    Public Property DeletedApplicationServiceMemberCompanyCode As String
    Public Property SecurityGroupName As String
    Public Property SecurityGroupMember As String
    Public Property ServiceBoardRequestId As String
    Public Property ApplicationServiceMember As String
    Public Property ApplicationServiceMemberCompanyCode As String
    Public Property ApplicationServiceApplicationId As Integer?
    Public Property DataCenterCode As String
End Class
