' Checks reseller input against the database and validates the fields of a new master partner
' account. Each shared lookup opens its own short-lived context and runs one query against the
' reseller, configured data-center or provisioning table. It then reduces the result to a Boolean,
' so no state is shared and the lookups need no call order. ValidateAccount is an instance method
' that touches no database: it runs its checks in a fixed order and returns the first failure
' message, or an empty string.
Imports System.Data.Entity
Imports RalmeVan.Data

Namespace Validators

Public Class Partner

    ''' <summary>
    ''' A partner with MasterPartner 0 uses its own ClientCreateDisabled; any other partner takes
    ''' its master's flag, and its own flag is ignored. A null flag reads as False.
    ''' </summary>
    Public Shared Function isClientCreateDisabled(ByVal partnerId As Integer) As Boolean
        Dim result As Boolean
        Using dbContext As New RalmeVanDbContext()
            ' Single throws when partnerId matches no row, so an unknown id raises an exception
            ' rather than returning False.
            Dim reseller = (From t In dbContext.dradario_Reseller.AsNoTracking
                            Where t.ID = partnerId
                            Select t.ClientCreateDisabled, t.MasterPartner).Single

            ' For example, partner 7 with MasterPartner 0 returns row 7's flag, while partner 7
            ' with MasterPartner 3 falls through and reads row 3's flag.
            If reseller.MasterPartner = 0 Then
                Return reseller.ClientCreateDisabled.GetValueOrDefault(False)
            End If

            ' Only one level is followed: the master's own MasterPartner is not consulted, and a
            ' missing master row makes Single throw.
            result = (From t In dbContext.dradario_Reseller.AsNoTracking
                     Where t.ID = reseller.MasterPartner
                     Select t.ClientCreateDisabled).Single.GetValueOrDefault(False)

        End Using

        Return result

    End Function

    ''' <summary>
    ''' True when a non-deleted reseller carries the given code, compared with
    ''' InvariantCultureIgnoreCase, and is either the partner itself or a reseller whose
    ''' MasterPartner is that partner.
    ''' </summary>
    Public Shared Function isValidPartner(ByVal partnerId As Integer, ByVal partnerCode As String) As Boolean

        ' An Integer compared with Nothing is compared with 0, so partner id 0 returns False
        ' without opening a context.
        If partnerId = Nothing Then
            Return False
        End If
        Dim res As List(Of dradario_Reseller)

        Using dbContext As New RalmeVanDbContext()

            ' ToList runs the query while the context is still open, so res can be counted safely
            ' after End Using.
            res = (From t In dbContext.dradario_Reseller.AsNoTracking
                            Where t.ResellerCode.Equals(partnerCode, StringComparison.InvariantCultureIgnoreCase) And (t.ID = partnerId Or t.MasterPartner = partnerId) And t.Deleted = 0).ToList

        End Using

        If res.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The filter is the same as in isValidPartner with the two id conditions swapped, so for the
    ''' same arguments both functions match the same rows and give the same answer.
    ''' </summary>
    Public Shared Function isValidSubPartner(ByVal partnerId As Integer, ByVal subPartnerCode As String) As Boolean

        If partnerId = Nothing Then
            Return False
        End If
        Dim res As List(Of dradario_Reseller)

        Using dbContext As New RalmeVanDbContext()

            res = (From t In dbContext.dradario_Reseller.AsNoTracking
                            Where t.ResellerCode.Equals(subPartnerCode, StringComparison.InvariantCultureIgnoreCase) And (t.MasterPartner = partnerId Or t.ID = partnerId) And t.Deleted = 0).ToList

        End Using

        If res.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Matches ResellerID directly, with no master-partner fallback, so a sub-partner needs its own
    ''' configured data-center row.
    ''' </summary>
    Public Shared Function isValidPartnerDataCenter(ByVal partnerId As Integer, ByVal dataCenter As String) As Boolean

        If partnerId = Nothing Then
            Return False
        End If
        Dim res As List(Of cwbradeza_ResellerConfiguredDataCenter)

        Using dbContext As New RalmeVanDbContext()

            res = (From t In dbContext.cwbradeza_ResellerConfiguredDataCenter.AsNoTracking
                       Where t.DataCenterCode.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase) And t.ResellerID = partnerId).ToList

        End Using

        If res.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Unlike the other lookups, this one reads DataCenterProvisionings by PartnerId without
    ''' AsNoTracking.
    ''' </summary>
    Public Shared Function isValidPartnerDataCenterProvisionings(ByVal partnerId As Integer, ByVal dataCenter As String) As Boolean

        If partnerId = Nothing Then
            Return False
        End If
        ' res is kept as an unexecuted IQueryable, so the query only runs when it is counted.
        Dim res As IQueryable(Of Data.DataCenterProvisioning)

        Using dbContext As New RalmeVanDbContext()

            res = (From t In dbContext.DataCenterProvisionings
                       Where t.DataCenterCode.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase) And t.PartnerId = partnerId)

            ' The count must stay inside the Using block; moving it after End Using would run the
            ' query against a disposed context.
            If res.Count > 0 Then
                Return True
            Else
                Return False
            End If

        End Using

    End Function


    ''' <summary>
    ''' Fail-fast: checks run in a fixed order, and only the message for the first rule that fails
    ''' is returned. Each required field is tested with IsNullOrWhiteSpace before its Length, so
    ''' Length is never read on Nothing.
    ''' </summary>
    Public Function ValidateAccount(ByVal Account As Models.Partners.NewMasterPartner) As String

        If String.IsNullOrWhiteSpace(Account.Address1) Then
            Return "Address1 is required."
        End If
        ' Length counts every character, spaces included, so a 101-character address fails even if
        ' some of it is trailing spaces.
        If Account.Address1.Length > 100 Then
            Return "Address1 max length is 100 characters."
        End If
        ' Address2 is optional: a blank or missing value skips the length check.
        If Not String.IsNullOrWhiteSpace(Account.Address2) Then
            If Account.Address2.Length > 100 Then
                Return "Address2 max length is 100 characters."
            End If
        End If
        If String.IsNullOrWhiteSpace(Account.City) Then
            Return "City is required."
        End If
        If Account.City.Length > 32 Then
            Return "City max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.CompanyName) Then
            Return "CompanyName is required."
        End If
        If Account.CompanyName.Length > 100 Then
            Return "CompanyName max length is 100 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.ContactEmailAddress) Then
            Return "ContactEmailAddress is required."
        End If
        If Account.ContactEmailAddress.Length > 320 Then
            Return "ContactEmailAddress max length is 320 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.ContactFirstName) Then
            Return "ContactFirstName is required."
        End If
        If Account.ContactFirstName.Length > 32 Then
            Return "ContactFirstName max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.ContactLastName) Then
            Return "ContactLastName is required."
        End If
        If Account.ContactLastName.Length > 32 Then
            Return "ContactLastName max length is 32 characters."
        End If
        ' CWMSUsername only has to be non-blank; it has no length limit here.
        If String.IsNullOrWhiteSpace(Account.CWMSUsername) Then
            Return "CWMSUsername is required."
        End If
        If String.IsNullOrWhiteSpace(Account.BillingContactEmailAddress) Then
            Return "BillingContactEmailAddress is required."
        End If
        If Account.BillingContactEmailAddress.Length > 320 Then
            Return "BillingContactEmailAddress max length is 320 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.BillingContactFirstName) Then
            Return "BillingContactFirstName is required."
        End If
        If Account.BillingContactFirstName.Length > 32 Then
            Return "BillingContactFirstName max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.BillingContactLastName) Then
            Return "BillingContactLastName is required."
        End If
        If Account.BillingContactLastName.Length > 32 Then
            Return "BillingContactLastName max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.BillingContactPhone) Then
            Return "BillingContactPhone is required."
        End If
        If Account.BillingContactPhone.Length > 25 Then
            Return "BillingContactPhone max length is 25 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.TechnicalContactEmailAddress) Then
            Return "TechnicalContactEmailAddress is required."
        End If
        If Account.TechnicalContactEmailAddress.Length > 320 Then
            Return "TechnicalContactEmailAddress max length is 320 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.TechnicalContactFirstName) Then
            Return "TechnicalContactFirstName is required."
        End If
        If Account.TechnicalContactFirstName.Length > 32 Then
            Return "TechnicalContactFirstName max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.TechnicalContactLastName) Then
            Return "TechnicalContactLastName is required."
        End If
        If Account.TechnicalContactLastName.Length > 32 Then
            Return "TechnicalContactLastName max length is 32 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.TechnicalContactPhone) Then
            Return "TechnicalContactPhone is required."
        End If
        If Account.TechnicalContactPhone.Length > 25 Then
            Return "TechnicalContactPhone max length is 25 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.Country) Then
            Return "Country is required."
        End If
        ' Country must be one or two non-blank characters.
        If Account.Country.Length > 2 Then
            Return "Country max length is 2 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.Phone) Then
            Return "Phone is required."
        End If
        If Account.Phone.Length > 25 Then
            Return "Phone max length is 25 characters."
        End If
        If String.IsNullOrWhiteSpace(Account.Zip) Then
            Return "Zip is required."
        End If
        If Account.Zip.Length > 14 Then
            Return "Zip max length is 14 characters."
        End If

        ' PaymentInfo is optional; when it is present, pay_method must equal one of the two
        ' literals below, or validation fails.
        If Not Account.PaymentInfo Is Nothing Then

            Select Case Account.PaymentInfo.pay_method
                Case "Credit Card"
                    ' The expiry is compared with the current UTC year and month. A card stays
                    ' valid through its expiry month: if the current UTC month is 6, an expiry in
                    ' the current year with month 6 passes and month 5 fails.
                    If Account.PaymentInfo.cc_expire_yyyy < Date.UtcNow.Year Then
                        Return "The expiration date for the supplied credit card is not valid."
                    ElseIf Account.PaymentInfo.cc_expire_yyyy = Date.UtcNow.Year Then
                        ' The month is only converted and checked when the expiry year is the
                        ' current year; later years pass whatever their month.
                        Dim cc_expire_mm As Integer = CInt(Account.PaymentInfo.cc_expire_mm)
                        If cc_expire_mm < Date.UtcNow.Month Then
                            Return "The expiration date for the supplied credit card is not valid."
                        End If
                    End If
                ' ACH needs no further checks.
                Case "ACH"
                Case Else
                    Return "Invalid pay_method supplied."

            End Select

        End If

        ' An empty string signals that every check passed.
        Return ""

    End Function

End Class

End Namespace
