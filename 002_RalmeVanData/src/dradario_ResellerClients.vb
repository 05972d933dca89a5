' Holds one reseller client's record as a flat bag of settable properties, plus a collection of
' related client application security groups. No property checks or converts its value, so any
' rules about allowed values must live in the code that fills or reads the object. The constructor
' is the only logic, and it gives the related collection a starting value. The class is Partial,
' so other declarations of the same class can add members to it.
Imports System
Imports System.Collections.Generic

Partial Public Class dradario_ResellerClients
    ''' <summary>
    ''' The collection starts as an empty HashSet, so callers can add to or loop over it straight
    ''' away without testing for Nothing. A HashSet also ignores an item that is equal to one it
    ''' already holds, so adding the same group object twice leaves one entry.
    ''' </summary>
    Public Sub New()
        ClientApplicationSecurityGroups = New HashSet(Of RalmeVan.Data.ClientApplicationSecurityGroup)()
    End Sub

    ''' <summary>
    ''' ID is not nullable, so a newly constructed object reports 0 here until a value is assigned.
    ''' </summary>
    Public Property ID As Integer
    ''' <summary>
    ''' ResellerID can hold Nothing, which is a different state from 0, so code reading it should
    ''' check HasValue before using Value.
    ''' </summary>
    Public Property ResellerID As Nullable(Of Integer)
    Public Property CompanyName As String
    Public Property ClientCode As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Country As String
    Public Property Phone As String
    Public Property Website As String
    Public Property ClientLoginIdentifier As String
    Public Property EstimatedClientSize As String
    Public Property SpecialInstructions As String
    ''' <summary>
    ''' Deleted and the other Nullable(Of Integer) flags below have three states: Nothing, 0 or
    ''' another number. Nothing in this class limits them to 0 and 1, so a test such as = 1 treats
    ''' both Nothing and 2 as not set.
    ''' </summary>
    Public Property Deleted As Nullable(Of Integer)
    Public Property CreatedBy As String
    Public Property DeletedBy As String
    Public Property ModifiedBy As String
    Public Property CompletedBy As String
    Public Property EstimatedDataSize As String
    Public Property TimeZone As String
    Public Property HoursOfOperation As String
    Public Property InitialNotificationSent As Nullable(Of Integer)
    Public Property ftpPassword As String
    Public Property AccountCreated As Nullable(Of Integer)
    Public Property PendingDelete As Nullable(Of Integer)
    Public Property PendingUpdate As Nullable(Of Integer)
    Public Property ReasonForDelete As String
    Public Property PendingDeleteNotification As Nullable(Of Integer)
    ''' <summary>
    ''' Each date property defaults to Nothing, and setting one does not fill in or change any other
    ''' date property.
    ''' </summary>
    Public Property CreatedDateTime As Nullable(Of Date)
    Public Property DeletedDateTime As Nullable(Of Date)
    Public Property ModifiedDateTime As Nullable(Of Date)
    Public Property CompletedDateTime As Nullable(Of Date)
    Public Property PrimaryAccountManager As String
    Public Property ExpressClient As Nullable(Of Integer)
    Public Property ExpressID As Nullable(Of Integer)
    Public Property DisableLocalDriveAccess As Nullable(Of Integer)
    Public Property DisablePrintingAccess As Nullable(Of Integer)
    Public Property ForcePasswordComplexity As Nullable(Of Integer)
    Public Property StandardApplicationListEnabled As Nullable(Of Integer)
    Public Property EnableTaskManager As Nullable(Of Integer)
    Public Property EnableInternetExplorer As Nullable(Of Integer)
    Public Property DataCenter As String
    Public Property PartnerInternalCustomerNumber As String
    Public Property DesktopType As String
    Public Property RecurringOrderNumber As String
    Public Property BillCycleCode As String
    Public Property MigrationModeEnd As Nullable(Of Date)
    Public Property PartnerInternalCW As Nullable(Of Integer)
    ''' <summary>
    ''' Each Nullable(Of Boolean) has three states, so If x = True is false when the value is
    ''' Nothing, and callers must decide what an unset value means.
    ''' </summary>
    Public Property RemoteAppAccessEnabled As Nullable(Of Boolean)
    Public Property RemoteAppAccessStatus As String
    Public Property RemoteAppAccessUpdated As Nullable(Of Boolean)
    Public Property AppLockerEnabled As Nullable(Of Boolean)
    Public Property LockedForCreateOrUpdate As Nullable(Of Boolean)
    Public Property UserDataStorage As Nullable(Of Boolean)
    Public Property UserDataStorageUpdated As Nullable(Of Boolean)
    Public Property NewClientType As Nullable(Of Integer)
    Public Property DataDriveLetter As String
    Public Property FTPDriveLetter As String
    Public Property UserHomeDriveLetter As String
    Public Property UserProfileDisk As Nullable(Of Boolean)
    Public Property DelayedDelete As Nullable(Of Boolean)
    Public Property FileAuditLogging As Nullable(Of Boolean)
    Public Property Demo As Nullable(Of Boolean)
    Public Property MFAEnabled As Nullable(Of Boolean)
    Public Property MaxUserQuota As Nullable(Of Integer)
    Public Property WVDInitialized As Nullable(Of Boolean)
    Public Property AzureFileServices As Nullable(Of Boolean)
    Public Property NetAppFilesStorageType As String
    Public Property NetAppFilesStorageSize As Nullable(Of Integer)
    Public Property NetAppFiles As Nullable(Of Boolean)
    Public Property CloudInsightsTenantId As String
    Public Property CustomEmailFromAddress As String
    Public Property ResellerStateTaxID As Nullable(Of Integer)
    Public Property TaxImposed As Nullable(Of Boolean)
    Public Property CanHavePackages As Nullable(Of Boolean)
    Public Property EmailSupportRedirect As String
    ''' <summary>
    ''' Nothing here limits the rate to any range, and it may be Nothing, so arithmetic on it needs
    ''' a HasValue check or GetValueOrDefault.
    ''' </summary>
    Public Property SubscriptionDiscountRate As Nullable(Of Decimal)
    Public Property FeatureLevel As Nullable(Of Integer)
    Public Property RestrictCompanyToIPAddresses As Nullable(Of Boolean)
    Public Property ApplicationAudit As Nullable(Of Boolean)

    ''' <summary>
    ''' The property is Overridable, so a subclass can replace it. Its setter is public, so
    ''' assigning Nothing or another collection discards the HashSet the constructor created.
    ''' </summary>
    Public Overridable Property ClientApplicationSecurityGroups As ICollection(Of RalmeVan.Data.ClientApplicationSecurityGroup)
End Class
