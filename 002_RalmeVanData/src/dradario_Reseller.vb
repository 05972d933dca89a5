''' <summary>
''' Holds one reseller's record as auto-implemented properties with no logic of their own, so every
''' value is simply stored and returned as set. Nullable types let most fields stay empty (Nothing)
''' independently, while ID, SoftwareOnly and DemoPartner always hold a value, starting at 0.
''' </summary>
Public Class dradario_Reseller
    Public Property ID As Integer
    Public Property CompanyName As String
    Public Property ResellerCode As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Country As String
    Public Property Phone As String
    Public Property Website As String
    ''' <summary>
    ''' Deleted, like the other Integer? flags in this class, is Nothing until assigned, and nothing
    ''' here limits which numbers it may hold.
    ''' </summary>
    Public Property Deleted As Integer?
    Public Property CreatedBy As String
    ''' <summary>
    ''' CreatedDate is an Integer? while CreatedDateTime further down is a Date?; both are stored
    ''' separately and nothing in the class keeps them in step.
    ''' </summary>
    Public Property CreatedDate As Integer?
    Public Property DeletedBy As String
    Public Property DeletedDate As Integer?
    Public Property ModifiedBy As String
    Public Property ModifiedDate As Integer?
    Public Property CustomH5portal As String
    ''' <summary>
    ''' A Byte() property returns the stored array reference itself, so changing the elements of the
    ''' returned array changes the object's data.
    ''' </summary>
    Public Property fdocLogo As Byte()
    Public Property CustomCloudWorkspaceInstaller As String
    Public Property CreatedDateTime As Date?
    Public Property DeletedDateTime As Date?
    Public Property ModifiedDateTime As Date?
    Public Property CWDSSPassword As String
    Public Property PlatformOnly As Integer?
    Public Property MasterPartner As Integer?
    Public Property NewCWMinimumUsers As Integer?
    Public Property PartnerPrefix As String
    ''' <summary>
    ''' SoftwareOnly and DemoPartner are plain Integer, so a new instance holds 0 for each rather
    ''' than Nothing.
    ''' </summary>
    Public Property SoftwareOnly As Integer
    Public Property DemoPartner As Integer
    Public Property SubPartnerRegCode As String
    Public Property jbillingID As String
    Public Property ContactFirstName As String
    Public Property ContactLastName As String
    Public Property ContactEmailAddress As String
    ''' <summary>
    ''' These fee flags are Boolean?, so each can be True, False or Nothing.
    ''' </summary>
    Public Property ThinPrintFee As Boolean?
    Public Property AVFee As Boolean?
    Public Property HTML5Fee As Boolean?
    Public Property ShowDefaultAppList As Integer?
    Public Property Logo As Byte()
    ''' <summary>
    ''' LogoMimeType is set independently of Logo; the class does not check that it describes those
    ''' bytes.
    ''' </summary>
    Public Property LogoMimeType As String
    Public Property CWClientLogo As Byte()
    Public Property CWClientLogoMimeType As String
    ''' <summary>
    ''' BillingEmailAddresses is one string, so any splitting into separate addresses happens
    ''' outside this class.
    ''' </summary>
    Public Property BillingEmailAddresses As String
    Public Property BillingEmailAddressesCC As String
    Public Property BillingTerms As String
    Public Property BillingContactFirstName As String
    Public Property BillingContactLastName As String
    Public Property BillingPaymentType As String
    Public Property BillingCommittedUsers As Integer?
    Public Property BillingCommittedUsersDate As Date?
    Public Property BillingPaymentToken As String
    Public Property CloudStart As Boolean?
    Public Property BillingOnHold As Boolean?
    Public Property DistributorId As Integer?
    Public Property ClientCreateDisabled As Boolean?
    Public Property BillingContactPhone As String
    Public Property BillingContactEmail As String
    Public Property TechnicalContactFirstName As String
    Public Property TechnicalContactLastName As String
    Public Property TechnicalContactPhone As String
    Public Property TechnicalContactEmail As String
    Public Property SalesRepresentative As String
    Public Property BillingAccountNumber As String
    Public Property AzureTenantId As String
    Public Property CSPAzureAppId As String
    Public Property CSPAzureAppSecret As String
    Public Property TOSLink As String
    Public Property TOSAcceptedBy As String
    Public Property TOSAcceptedDateTime As Date?
    Public Property TOSAcceptedByIPAddress As String
    Public Property AuthorizeNetCustomerProfileId As Integer?
    Public Property AuthorizeNetCustomerPaymentProfileId As Integer?
    Public Property ZuoraId As String
    Public Property CustomEmailFromAddress As String
End Class
