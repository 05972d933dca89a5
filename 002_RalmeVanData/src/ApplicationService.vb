''' <summary>
''' Describes a partner's application service in a data center. It carries flags that block local
''' drive and printing access, flags for creation and pending update or delete, and audit fields.
''' Three collections link it to groups, users and applications, and the constructor fills them so
''' callers can add to them at once.
''' </summary>
Public Class ApplicationService

    ''' <summary>
    ''' Each collection starts as an empty HashSet, so adding the same object twice keeps one entry.
    ''' </summary>
    Public Sub New()
        ApplicationServiceGroups = New HashSet(Of ApplicationServiceGroup)
        ApplicationServiceUsers = New HashSet(Of ApplicationServiceUser)
        ApplicationServiceApplications = New HashSet(Of ApplicationServiceApplication)
    End Sub

    Public Property ApplicationServiceId As Integer
    Public Property ApplicationServiceCode As String
    Public Property partnerId As Integer
    Public Property Name As String
    Public Property DataCenter As String
    Public Property DisableLocalDriveAccess As Boolean
    Public Property DisablePrintingAccess As Boolean
    Public Property provisioningTemplateId As Integer
    Public Property requiresDataShare As Boolean
    Public Property Created As Boolean
    Public Property PendingUpdate As Boolean
    Public Property PendingDelete As Boolean
    Public Property UpdatedBy As String
    ''' <summary>
    ''' These stamps are nullable, so they can be absent, unlike CreatedDateTime, which always holds
    ''' a value.
    ''' </summary>
    Public Property UpdatedDateTime As Nullable(Of DateTime)
    Public Property DeletedBy As String
    Public Property DeletedDateTime As Nullable(Of DateTime)
    Public Property CreatedBy As String
    Public Property CreatedDateTime As DateTime
    Public Property Deleted As Boolean
    Public Property UserProfileDisk As Nullable(Of Boolean)
    Public Property DelayedDelete As Nullable(Of Boolean)
    Public Property DynamicSecurity As Nullable(Of Boolean)

    Public Overridable Property ApplicationServiceGroups As ICollection(Of ApplicationServiceGroup)
    Public Overridable Property ApplicationServiceUsers As ICollection(Of ApplicationServiceUser)
    Public Overridable Property ApplicationServiceApplications As ICollection(Of ApplicationServiceApplication)


End Class
