' Holds one record of client data as auto-implemented properties, with no logic, validation or
' shared state, so only outside code reads and writes the values. A Nullable property can hold
' Nothing as well as a value, String properties start as Nothing, and ID starts at 0.
Partial Public Class ListClients_Result
    ''' <summary>
    ''' Nothing here means no count was set, which is different from a count of zero.
    ''' </summary>
    Public Property UserCount As Nullable(Of Integer)
    Public Property Platform As String
    Public Property RemoteAppWebAddress As String
    ''' <summary>
    ''' This is separate from RemoteAppWebAddress, and the class keeps no link between them, so
    ''' setting one leaves the other unchanged.
    ''' </summary>
    Public Property RemoteAppWebAddress1 As String
    Public Property FTPServerAddress As String
    Public Property ServerConnectionDomain As String
    Public Property MobileDriveAddress As String
    Public Property h5PortalGatewayAddress As String
    Public Property SecureGatewayAddress As String
    Public Property ResourceAllocationType As String
    ''' <summary>
    ''' This is the only Integer property that is not Nullable, so it cannot hold Nothing and reads
    ''' 0 on a new instance.
    ''' </summary>
    Public Property ID As Integer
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
    ''' Typed as Nullable(Of Integer), so any integer or Nothing can be stored, and the class does
    ''' not limit it to particular values.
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
    ''' The four date properties are independent, and nothing checks their order, for example that
    ''' DeletedDateTime falls after CreatedDateTime.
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
    ''' From here several properties use Nullable(Of Boolean), allowing only True, False or Nothing,
    ''' unlike the Nullable(Of Integer) properties above, which accept any integer.
    ''' </summary>
    Public Property RemoteAppAccessEnabled As Nullable(Of Boolean)
    Public Property RemoteAppAccessStatus As String
    Public Property RemoteAppAccessUpdated As Nullable(Of Boolean)
    Public Property AppLockerEnabled As Nullable(Of Boolean)
    Public Property LockedForCreateOrUpdate As Nullable(Of Boolean)
    Public Property UserDataStorage As Nullable(Of Boolean)
    Public Property UserDataStorageUpdated As Nullable(Of Boolean)
    Public Property NewClientType As Nullable(Of Integer)
    Public Property WorkspaceTemplate As String
    Public Property PartnerCompanyName As String
    ''' <summary>
    ''' Like every String property here, it stays Nothing until assigned, so readers need to handle
    ''' Nothing.
    ''' </summary>
    Public Property PartnerCode As String
End Class
