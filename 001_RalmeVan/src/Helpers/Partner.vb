Imports System.ComponentModel.DataAnnotations
Imports System.Web.Http
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.Data
Imports RalmeVan.Models.Partners

Namespace Helpers
''' <summary>
''' Creates master partners (sign-up and distributors) and their CWMS administrators, the custom
''' authentication users that sign in to the management system for a partner.
''' </summary>
Public Class Partner

    ''' <summary>
    ''' Every failure path returns with Success False and an ErrorMessage set. PartnerCode is set
    ''' only when the partner and its administrator both exist.
    ''' </summary>
    Public Class CreateMasterPartnerResult
        Public Property Success As Boolean
        Public Property ErrorMessage As String
        Public Property PartnerCode As String
    End Class

    ''' <summary>
    ''' A master partner of the given distributor. A distributor that requires order codes refuses
    ''' an account without one; the order code is kept as the partner's billing account number.
    ''' </summary>
    Public Function CreateDistributorMasterPartner(Account As NewDistributorMasterPartner, DistributorId As Integer) As CreateMasterPartnerResult
        ' A missing body gives an error result instead of an exception.
        If Account Is Nothing Then Return New CreateMasterPartnerResult With {.ErrorMessage = "Missing partner data."}
        Using db As New RalmeVanDbContext
            ' SingleOrDefault throws if more than one distributor row has this id.
            Dim distributor = db.Distributors.AsNoTracking().SingleOrDefault(Function(t) t.DistributorId = DistributorId)
            If distributor Is Nothing Then Return New CreateMasterPartnerResult With {.ErrorMessage = "The distributor is not valid."}
            ' A null RequireOrderCode counts as not required. When the code is required, a missing
            ' OrderProperties and a blank orderCode are both refused.
            If distributor.RequireOrderCode.GetValueOrDefault() AndAlso (Account.OrderProperties Is Nothing OrElse String.IsNullOrWhiteSpace(Account.OrderProperties.orderCode)) Then
                Return New CreateMasterPartnerResult With {.ErrorMessage = "orderCode is required."}
            End If
            ' The distributor's tenant comes from the account's own AzureADTenantId. This context
            ' is used only for the distributor check; CreateMasterPartner opens its own.
            Return CreateMasterPartner(Account, Account.AzureADTenantId, DistributorId)
        End Using
    End Function

    ''' <summary>
    ''' Writes the reseller row with a new unique three-character code and its primary CWMS
    ''' administrator (CWMSUsername/CWMSPassword), with the Azure tenant it signed up from (if any).
    ''' Nothing is kept when the administrator cannot be made.
    ''' </summary>
    Public Function CreateMasterPartner(Account As baseNewMasterPartner, tenantId As String, Optional DistributorId As Integer? = Nothing) As CreateMasterPartnerResult
        Dim result As New CreateMasterPartnerResult
        ' The Required check covers only properties visible on baseNewMasterPartner, not ones a
        ' derived class adds. The first blank property found ends the call with "Name is
        ' required.".
        For Each p In GetType(baseNewMasterPartner).GetProperties()
            If p.IsDefined(GetType(RequiredAttribute), False) AndAlso String.IsNullOrWhiteSpace(CStr(p.GetValue(Account))) Then
                result.ErrorMessage = p.Name & " is required."
                Return result
            End If
        Next
        Dim err As HttpError = Nothing
        ' The password rule is checked before anything is written, and the validator's HttpError
        ' message is returned as is.
        If Not CustomAuthentication.CustomAuthenticationValidator.ValidatePassword(Account.CWMSPassword, err) Then
            result.ErrorMessage = err.Message
            Return result
        End If
        Using identity As New IdentityDbContext
            ' A taken username fails here, before the reseller row exists, so most collisions
            ' never need the later rollback.
            If New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(identity)).FindByName(Account.CWMSUsername) IsNot Nothing Then
                result.ErrorMessage = "The specified VDS Username is already in use."
                Return result
            End If
        End Using

        Using db As New RalmeVanDbContext
            Dim code As String
            Do
                ' The code is the first three hex characters of a new GUID, so there are only
                ' 4,096 possible codes. For example, a GUID starting "3f9a" gives "3f9". It is
                ' redrawn until no reseller code and no company code uses it.
                code = Guid.NewGuid.ToString("N").Substring(0, 3)
            Loop While db.dradario_Reseller.Any(Function(t) t.ResellerCode = code) OrElse db.CompanyCodes.Any(Function(t) t.CompanyCode1 = code)

            ' MasterPartner = 0 is what getSubPartnerMasterPartnerId reads as "is a master
            ' partner". An empty tenantId is stored as null.
            Dim reseller As New dradario_Reseller With {
                .ResellerCode = code, .CompanyName = Account.CompanyName, .Address1 = Account.Address1, .Address2 = Account.Address2,
                .City = Account.City, .State = Account.State, .Zip = Account.Zip, .Country = Account.Country, .Phone = Account.Phone,
                .Website = Account.WebSite, .ContactFirstName = Account.ContactFirstName, .ContactLastName = Account.ContactLastName,
                .ContactEmailAddress = Account.ContactEmailAddress, .AzureTenantId = If(String.IsNullOrEmpty(tenantId), Nothing, tenantId), .CreatedDateTime = DateTime.UtcNow,
                .Deleted = 0, .MasterPartner = 0, .PlatformOnly = 0, .SoftwareOnly = 1, .DemoPartner = 0, .ShowDefaultAppList = 0,
                .DistributorId = DistributorId}
            ' Sign-up accounts also carry sales, technical, billing and terms-of-service data. The
            ' terms are stamped with the current UTC time, and the billing contact e-mail also
            ' fills BillingEmailAddresses.
            Dim signUp = TryCast(Account, NewMasterPartner)
            If signUp IsNot Nothing Then
                With reseller
                    .SalesRepresentative = signUp.SalesRepresentative
                    .TechnicalContactFirstName = signUp.TechnicalContactFirstName
                    .TechnicalContactLastName = signUp.TechnicalContactLastName
                    .TechnicalContactEmail = signUp.TechnicalContactEmailAddress
                    .TechnicalContactPhone = signUp.TechnicalContactPhone
                    .BillingContactFirstName = signUp.BillingContactFirstName
                    .BillingContactLastName = signUp.BillingContactLastName
                    .BillingContactEmail = signUp.BillingContactEmailAddress
                    .BillingEmailAddresses = signUp.BillingContactEmailAddress
                    .BillingContactPhone = signUp.BillingContactPhone
                    .TOSLink = signUp.TOSLink
                    .TOSAcceptedBy = signUp.TOSAcceptedBy
                    .TOSAcceptedByIPAddress = signUp.TOSAcceptedByIPAddress
                    .TOSAcceptedDateTime = DateTime.UtcNow
                End With
            End If
            ' Distributor accounts set their AzureADTenantId again, replacing whatever tenantId
            ' gave. A missing OrderProperties leaves the billing account number null.
            Dim byDistributor = TryCast(Account, NewDistributorMasterPartner)
            If byDistributor IsNot Nothing Then
                With reseller
                    .Logo = byDistributor.Logo
                    .LogoMimeType = byDistributor.LogoMimeType
                    .CWClientLogo = byDistributor.CWClientLogo
                    .CWClientLogoMimeType = byDistributor.CWClientLogoMimeType
                    .AzureTenantId = byDistributor.AzureADTenantId
                    .ClientCreateDisabled = byDistributor.ClientCreateDisabled
                    .BillingAccountNumber = If(byDistributor.OrderProperties Is Nothing, Nothing, byDistributor.OrderProperties.orderCode)
                End With
            End If
            db.dradario_Reseller.Add(reseller)
            ' The reseller is saved first so that reseller.ID exists for linking the
            ' administrator.
            db.SaveChanges()

            ' If the administrator cannot be created, the saved reseller row is deleted again, so
            ' no partner is kept without its primary CWMS administrator.
            If Not CreateCWMSAdmin(Account.CWMSUsername, Account.CWMSPassword, True, reseller.ID) Then
                db.dradario_Reseller.Remove(reseller)
                db.SaveChanges()
                result.ErrorMessage = "Unable to create the CWMS user."
                Return result
            End If
            result.Success = True
            result.PartnerCode = code
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Makes the Identity user (the username is also its e-mail) in the CustomAuthenticationUser
    ''' role and links it to the partner. Roles within the management system are granted separately.
    ''' </summary>
    Public Function CreateCWMSAdmin(UserName As String, Password As String, PrimaryAdmin As Boolean, PartnerId As Integer) As Boolean
        Using identity As New IdentityDbContext
            Using manager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(identity))
            ' This validator allows non-alphanumeric usernames, such as e-mail addresses, and
            ' requires unique e-mails. Because Email is set to UserName, a name already used as
            ' another user's e-mail is refused.
            manager.UserValidator = New UserValidator(Of IdentityUser)(manager) With {.AllowOnlyAlphanumericUserNames = False, .RequireUniqueEmail = True}
            Dim user As New IdentityUser With {.UserName = UserName, .Email = UserName, .LockoutEnabled = True}
            ' A password or username rejected by the manager returns False before any role or link
            ' is written.
            If Not manager.Create(user, Password).Succeeded Then Return False
            manager.AddToRole(user.Id, "CustomAuthenticationUser")
            Using db As New RalmeVanDbContext
                ' The Identity user is linked to the partner in the application database. The
                ' names are left empty and ActiveDirectoryUser is False, marking it as a custom
                ' authentication user.
                db.CustomAuthenticationUsers.Add(New Data.CustomAuthenticationUser With {
                    .UserId = user.Id, .PartnerId = PartnerId, .PrimaryAdmin = PrimaryAdmin, .ActiveDirectoryUser = False, .Firstname = "", .Lastname = ""})
                db.SaveChanges()
            End Using
            Return True
            End Using
        End Using
    End Function

End Class
End Namespace
