' Plain data classes describe backup schedules and client accounts, with no behaviour of their own
' beyond property storage and validation attributes. The schedule types share retention and
' frequency settings through a common base, and each subclass adds its own Time and audit fields.
' Client types share company, address and security settings through BaseClient. newClient adds
' nested user, application-service and group lists, while Client adds status, audit, partner and
' hosting fields.
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' This outer class only groups the schedule types, so callers refer to them as
''' BackupSchedules.BackupSchedule and so on.
''' </summary>
Public Class BackupSchedules
Public Class BaseBackupSchedule
    Public Property Enabled As Boolean
    Public Property Frequency As String
    Public Property Day As String
    ''' <summary>
    ''' Retention counts are plain integers with no range attributes, so zero or negative values
    ''' pass unchecked here.
    ''' </summary>
    Public Property RetainDailyForDays As Integer
    Public Property RetainWeeklyForWeeks As Integer
    Public Property RetainMonthlyForMonths As Integer
    Public Property RetainYearlyForYears As Integer
End Class

Public Class BackupSchedule
    Inherits BaseBackupSchedule
    Public Property ServerType As String
    ''' <summary>
    ''' Time sits in each subclass rather than the base, so code holding only a BaseBackupSchedule
    ''' cannot read it.
    ''' </summary>
    Public Property Time As System.TimeSpan
    Public Property ModifiedBy As String
    Public Property ModifiedDateTImeUTC As DateTime?
End Class

Public Class UpdatedBackupSchedule
    Inherits BaseBackupSchedule
    Public Property Time As System.TimeSpan
End Class

Public Class ServerBackupSchedule
    Inherits BaseBackupSchedule
    Public Property Time As System.TimeSpan
    Public Property CreatedBy As String
    Public Property CreatedDateTimeUTC As DateTime?
    Public Property ModifiedBy As String
    Public Property ModifiedDateTImeUTC As DateTime?
End Class
End Class

Namespace Clients
Public Class BaseClient
    ''' <summary>
    ''' Required attributes take effect only when a DataAnnotations validator or model binder checks
    ''' the object, not when a property is assigned.
    ''' </summary>
    <Required>
    Public Property CompanyName As String
    <Required>
    Public Property Address1 As String
    Public Property Address2 As String
    <Required>
    Public Property City As String
    <Required>
    Public Property State As String
    <Required>
    Public Property Zip As String
    <Required>
    Public Property Country As String
    <Required>
    Public Property LoginIdentifier As String
    Public Property Phone As String
    Public Property Website As String
    <Required>
    Public Property CreatedBy As String
    <Required>
    Public Property PrimaryAccountManager As String
    <Required>
    Public Property DataCenter As String
    Public Property PartnerInternalCustomerNumber As String
    <Required>
    Public Property UserDataStorage As Boolean
    <Required>
    Public Property forcePasswordComplexity As Boolean
    <Required>
    Public Property MFAEnabled As Boolean
    ''' <summary>
    ''' Nullable, so an unset quota stays distinct from a quota of zero.
    ''' </summary>
    Public Property MaxUserQuota As Integer?


End Class

Public Class newClient
    Inherits BaseClient
    Public Property Users As List(Of RalmeVan.Users.newUser)
    Public Property ApplicationServices As List(Of ApplicationService)
    Public Property Groups As List(Of Groups.Group)

End Class

Public Class Client
    Inherits BaseClient
    Public Property CompanyCode As String
    Public Property Status As String
    Public Property StatusDetail As String
    Public Property PendingUpdate As Boolean
    Public Property PendingDelete As Boolean
    Public Property Deleted As Boolean
    ''' <summary>
    ''' Only the creation time is non-nullable, while update and delete times stay Nothing until
    ''' those events occur.
    ''' </summary>
    Public Property CreatedDateTime As DateTime
    Public Property UpdatedBy As String
    Public Property UpdatedDateTime As DateTime?
    Public Property DeletedBy As String
    Public Property DeletedDateTime As DateTime?
    Public Property ClientType As String
    Public Property TotalUsers As Integer
    Public Property ResourceAllocationType As String
    Public Property PartnerCode As String
    Public Property PartnerName As String
    Public Property HasApplicationServices As Boolean
    Public Property StateId As Integer?
    Public Property Hypervisor As String
    Public Property DataCenterDescription As String
    ''' <summary>
    ''' Unlike newClient, application services here are plain strings rather than ApplicationService
    ''' objects.
    ''' </summary>
    Public Property ApplicationServices As List(Of String)
    Public Property DirectoryType As String
    Public Property Demo As Boolean
    Public Property CloudInsightsTenantId As String
    Public Property DeploymentOnline As Boolean
End Class

End Namespace
