''' <summary>
''' Groups plain report-row classes: each nested class has only auto-implemented properties and no
''' methods, so there is no shared state and no required call order. Because they are nested, other
''' code names them through the outer class, as Reports.FileAudit or Reports.InvoiceDetail. Callers
''' fill the properties and read them back, and nothing here checks or converts values. MasterClient
''' nests a PartnerCharacters, while LicenseUserCount carries partner and user-count fields
''' directly.
''' </summary>
Public Class Reports

    ''' <summary>
    ''' Keeps the change time as a String rather than a DateTime, as UserActivity does, so the text
    ''' is stored exactly as given and no parsing happens here.
    ''' </summary>
    Public Class FileAudit
        Public Property Name As String
        Public Property Path As String
        Public Property NewName As String
        Public Property NewPath As String
        Public Property Action As String
        Public Property UserName As String
        Public Property ChangeTimeUTC As String
    End Class

    ''' <summary>
    ''' DateTimeUTC is a plain DateTime, so an unset instance reads DateTime.MinValue, and the type
    ''' does not enforce that its Kind is UTC.
    ''' </summary>
    Public Class UserActivity
        Public Property CompanyCode As String
        Public Property UserName As String
        Public Property Action As String
        Public Property DateTimeUTC As DateTime
    End Class

    ''' <summary>
    ''' Combines the client object and its application and user lists with flat company fields, so
    ''' one instance can carry both shapes; the lists stay Nothing until assigned.
    ''' </summary>
    Public Class MasterClient
        Public Property Client As RalmeVan.Clients.CloudWorkspaceClient
        Public Property Applications As List(Of RalmeVan.Clients.ClientApplication)
        Public Property Users As List(Of RalmeVan.Users.CloudWorkspaceUser)
        Public Property CompanyId As Integer
        Public Property CompanyCode As String
        Public Property CompanyName As String
        ''' <summary>The company name as the master-client report's query names its column.</summary>
        Public Property CustomerName As String
        Public Property CompanyIsDeleted As Boolean
        ''' <summary>
        ''' Partner details are nested here, whereas LicenseUserCount and AccountLockout hold
        ''' PartnerCode as a direct field.
        ''' </summary>
        Public Property PartnerCharacters As PartnerCharacters
        Public Property nextline As String
        Public Property nexttab As String
        Public Property EndUserCount As Integer
        Public Property MaximumUserCount As Integer
        Public Property MinimumUserCount As Integer
    End Class

    ''' <summary>
    ''' The partner that a company belongs to.
    ''' </summary>
    Public Class PartnerCharacters
        Public Property PartnerCode As String
        Public Property PartnerName As String
    End Class

    Public Class SPLA
        Public Property SPLAProduct As String
        Public Property SPLAProductQuantity As Integer
    End Class

    ''' <summary>
    ''' Holds the partner code and name alongside the user counts, which MasterClient splits between
    ''' itself and PartnerCharacters.
    ''' </summary>
    Public Class LicenseUserCount
        Public Property CompanyName As String
        Public Property CompanyCode As String
        Public Property PartnerCode As String
        Public Property PartnerName As String
        Public Property MinimumUserCount As Integer
        Public Property MaximumUserCount As Integer
        Public Property EndUserCount As Integer
    End Class

    Public Class AccountLockout
        Public Property CompanyName As String
        Public Property CompanyCode As String
        Public Property PartnerCode As String
        Public Property UserName As String
        Public Property AccountLockedDateTimeUTC As DateTime
        ''' <summary>
        ''' This is nullable, so a row can have a lock time with no unlock time; check HasValue
        ''' before reading Value.
        ''' </summary>
        Public Property AccountUnlockedDateTimeUTC As Nullable(Of DateTime)
        Public Property UnlockedBy As String
        Public Property UnlockedFromIP As String
    End Class

    Public Class AdminAccessLog

        Public Property LogDateUTC As DateTime
        Public Property Action As String
        Public Property Username As String
        Public Property PartnerName As String
        Public Property UserIPAddress As String
        Public Property UserAgentString As String
        Public Property TwoFactorRequestId As String

    End Class

    Public Class UserAccessRoles

        Public Property TwoFactorEnabled As Boolean
        Public Property TwoFactorUseEmail As String
        Public Property TwoFactorEmail As String
        Public Property TwofactorUseSMS As Boolean
        Public Property TwoFactorPhone As String
        Public Property TwoFactorUpdateRequired As String
        Public Property Username As String
        Public Property Firstname As String
        Public Property Lastname As String
        Public Property ActiveDirectoryUser As Boolean
        ''' <summary>
        ''' Maps each string key to a sequence of strings; it starts as Nothing, so readers must
        ''' check it before enumerating.
        ''' </summary>
        Public Property roles As IDictionary(Of String, IEnumerable(Of String))

    End Class

    Public Class InvoiceDetail

        Public Property PartnerCode As String

        Public Property PartnerName As String

        Public Property CompanyCode As String

        Public Property CompanyName As String

        Public Property EXT_ID As String

        ''' <summary>
        ''' The dates and numeric fields are nullable, so an invoice line can leave them empty,
        ''' while the string fields simply default to Nothing.
        ''' </summary>
        Public Property TransactionDate As Nullable(Of Date)

        Public Property AcctNo As String

        Public Property SeniorAcctNo As String

        Public Property BillToName As String

        Public Property InvoiceNo As String

        Public Property StartDate As Nullable(Of Date)

        Public Property EndDate As Nullable(Of Date)

        Public Property PlanName As String

        Public Property ServiceNo As String

        Public Property SubscriptionNo As String

        Public Property Description As String

        Public Property PartNumber As String

        Public Property ProductName As String

        Public Property Units As Nullable(Of Integer)

        Public Property Rate As Nullable(Of Decimal)

        Public Property Amount As Nullable(Of Decimal)

        Public Property SONumber As String

        Public Property GLCode As String

        Public Property BillToState As String

        Public Property BillToCountry As String

        Public Property BillToFirstName As String

        Public Property BillToLastName As String

        Public Property BillToWorkEmail As String

        Public Property BillToPersonalEmail As String

        Public Property ProductType As String

        Public Property PaymentTerms As String

        Public Property CMAT_ID As String

        ''' <summary>
        ''' Unlike the other numeric fields, ID is a non-nullable Decimal and reads 0 when it is
        ''' never set.
        ''' </summary>
        Public Property ID As Decimal

    End Class
End Class
