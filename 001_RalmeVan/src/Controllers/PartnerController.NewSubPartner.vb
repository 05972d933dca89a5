' Creates a sub partner under the calling master partner and returns its new reseller code. The
' caller's partner id comes from the Token header, and the request is checked in order: required
' fields, then the optional login credentials, then the requested data centers, then whether the
' caller's distributor allows sub partners. The method then picks a unique three-character code
' and inserts the reseller row and its data center rows. If a username was supplied, it creates an
' Identity user linked to the new partner as primary admin, with role and child-role grants. Each
' SaveChanges commits on its own, so rows saved before a later 400 response stay in the database.
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports System.Web
Imports System.Net.Http.Headers
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports System.IO
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Linq.Dynamic
Imports Swashbuckle.Swagger.Annotations

Namespace Controllers
    Partial Public Class PartnerController
        Inherits System.Web.Http.ApiController

#Region "POST"

        <WebApi.ActionFilters.MasterPartnerAccess>
        <WebApi.ActionFilters.ReadWriteAccess>
        <Route("SubPartner")>
        Public Function PostSubPartner(newPartner As Models.Partners.newPartner)
            ' GetValues throws if the Token header is absent, and Single throws if it holds more
            ' than one value. The resulting id becomes the new row's MasterPartner and limits
            ' which data centers may be requested.
            Dim accessingPartner As Integer = (New TokenServices).GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' This must run first, because every check below reads a property of newPartner.
            If newPartner Is Nothing Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Missing partner data."))
            End If

            ' Required fields are checked one at a time, and the first blank one ends the request.
            ' A body missing several fields only reports the earliest one. Address2, logos,
            ' DataCenters and MinimumClientCWUsers are not required.
            If String.IsNullOrWhiteSpace(newPartner.Address1) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Address1 is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.City) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("City is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.CompanyName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CompanyName is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.ContactEmailAddress) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactEmailAddress is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.ContactFirstName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactFirstName is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.ContactLastName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactLastName is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.Country) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Country is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.CreatedBy) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.Phone) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Phone is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.State) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("State is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.WebSite) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("WebSite is required."))
            End If

            If String.IsNullOrWhiteSpace(newPartner.Zip) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Zip is required."))
            End If

            ' Credentials are only checked when a username is given. On failure, ValidatePassword
            ' fills errorResponseObj with the body sent back in the 400.
            If Not String.IsNullOrWhiteSpace(newPartner.CWMSUsername) Then
                Dim errorResponseObj As Object = Nothing
                If Not CustomAuthentication.CustomAuthenticationValidator.ValidatePassword(newPartner.CWMSPassword, errorResponseObj) Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, errorResponseObj)
                End If

                ' This Identity context is only used for read-only checks. It is configured like
                ' the one used for creation further down, so passing here predicts that the later
                ' Create call will accept the same username.
                Using IdentityContext As New IdentityDbContext, UserManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdentityContext))
                UserManager.UserValidator = New UserValidator(Of IdentityUser)(UserManager) With {
                    .AllowOnlyAlphanumericUserNames = False,
                    .RequireUniqueEmail = True
                }
                ' The username is also stored as the email. RequireUniqueEmail can therefore still
                ' reject a username that is free as a name but already in use as another user's
                ' email.
                If UserManager.FindByName(newPartner.CWMSUsername) IsNot Nothing Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The specified VDS Username is already in use."))
                End If
                ' .Result blocks the request thread until the asynchronous validation finishes.
                ' The error messages are joined with spaces into one HttpError.
                Dim userCheck = UserManager.UserValidator.ValidateAsync(New IdentityUser With {.UserName = newPartner.CWMSUsername, .Email = newPartner.CWMSUsername}).Result
                If Not userCheck.Succeeded Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(String.Join(" ", userCheck.Errors)))
                End If
                End Using
            End If

            ' Check that the supplied data centers are actual data centers
            Using ctx As New RalmeVanDbContext
                ' The query is deferred, so each Any call below sends a fresh query limited to the
                ' caller's configured data centers.
                Dim resellerPrimaryDataCenters = From t In ctx.cwbradeza_ResellerConfiguredDataCenter Where t.ResellerID = accessingPartner

                ' When DataCenters is Nothing, both this check and the insert loop further down
                ' are skipped. Duplicate entries are not rejected, and each one is later inserted
                ' as its own row.
                If newPartner.DataCenters IsNot Nothing Then
                    For Each datacenter In newPartner.DataCenters
                        ' The match ignores case, and the codes are stored lowercased when
                        ' inserted. For example, "EAST" passes if the caller has "east" and is
                        ' saved as "east".
                        If Not (From f In resellerPrimaryDataCenters Where f.DataCenterCode.Equals(datacenter, StringComparison.InvariantCultureIgnoreCase)).Any Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid data center was specified."))
                        End If
                    Next
                End If

                ' This query is deferred and re-runs at each Single call (three times). Single
                ' throws if the caller has no reseller row.
                Dim translatedPartnerDistributorLookup = From t In ctx.dradario_Reseller.AsNoTracking Where t.ID = accessingPartner
                If translatedPartnerDistributorLookup.Single.DistributorId IsNot Nothing Then
                    ' The accessing partner is managed by a distributor. Check whether this distributor prohibits sub partner creation.
                    Dim distributorId As Integer = translatedPartnerDistributorLookup.Single.DistributorId.Value
                    ' Single throws if the referenced distributor row does not exist. Callers
                    ' without a distributor skip this gate entirely.
                    Dim pDistributor = (From t In ctx.Distributors.AsNoTracking Where t.DistributorId = distributorId Select t.SubPartnersEnabled).Single
                    If Not pDistributor Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Creating sub partners is currently disabled."))
                    End If
                End If

                Dim translatedPartner As New dradario_Reseller

                'create partner code
                Dim partnerCode As String = Guid.NewGuid.ToString("N").Substring(0, 3)
                Dim makingSureThatThereIsntADuplicate As Boolean = True
                ' The loop retries with fresh codes until neither the reseller table nor the
                ' company code table holds a match. It has no retry limit, and the check is a
                ' separate read from the insert.
                While makingSureThatThereIsntADuplicate
                    Dim dradarioResellerLookup = From t In ctx.dradario_Reseller Where t.ResellerCode.Equals(partnerCode, StringComparison.InvariantCultureIgnoreCase)
                    Dim companyCodeLookup = From t In ctx.CompanyCodes Where t.CompanyCode1.Equals(partnerCode, StringComparison.InvariantCultureIgnoreCase)
                    ' And (not AndAlso) always runs both count queries.
                    If dradarioResellerLookup.Count = 0 And companyCodeLookup.Count = 0 Then
                        makingSureThatThereIsntADuplicate = False
                    Else
                        partnerCode = Guid.NewGuid.ToString("N").Substring(0, 3)
                    End If
                End While

                ' These fields come from the request or are fixed: not deleted, not demo, not
                ' platform-only, software-only. ShowDefaultAppList is copied from the caller's own
                ' reseller row, and the timestamp is UTC.
                With translatedPartner
                    .Address1 = newPartner.Address1
                    .Address2 = newPartner.Address2
                    .City = newPartner.City
                    .CompanyName = newPartner.CompanyName
                    .ContactEmailAddress = newPartner.ContactEmailAddress
                    .ContactFirstName = newPartner.ContactFirstName
                    .ContactLastName = newPartner.ContactLastName
                    .Country = newPartner.Country
                    .CreatedBy = newPartner.CreatedBy
                    .CreatedDateTime = DateTime.UtcNow
                    .Deleted = 0
                    .DemoPartner = 0
                    .Logo = newPartner.Logo
                    .LogoMimeType = newPartner.LogoMimeType
                    .CWClientLogo = newPartner.CWClientLogo
                    .CWClientLogoMimeType = newPartner.CWClientLogoMimeType
                    .MasterPartner = accessingPartner
                    .NewCWMinimumUsers = newPartner.MinimumClientCWUsers
                    .Phone = newPartner.Phone
                    .PlatformOnly = 0
                    .ResellerCode = partnerCode
                    .ShowDefaultAppList = translatedPartnerDistributorLookup.Single.ShowDefaultAppList
                    .SoftwareOnly = 1
                    .State = newPartner.State
                    .Website = newPartner.WebSite
                    .Zip = newPartner.Zip
                End With

                ctx.dradario_Reseller.Add(translatedPartner)
                ' This save assigns translatedPartner.ID, which the data center rows, the user
                ' link and the activity record all need.
                ctx.SaveChanges()

                If newPartner.DataCenters IsNot Nothing Then
                    For Each datacenter In newPartner.DataCenters
                        ' Each data center row is saved on its own, so a failure partway through
                        ' keeps the earlier rows.
                        Dim newconfValue As New cwbradeza_ResellerConfiguredDataCenter With {
                            .DataCenterCode = datacenter.ToLower,
                            .ResellerID = translatedPartner.ID
                        }
                        ctx.cwbradeza_ResellerConfiguredDataCenter.Add(newconfValue)
                        ctx.SaveChanges()
                    Next
                End If

                ' The user is created only after the reseller row exists, because the link row
                ' needs its ID.
                If Not String.IsNullOrWhiteSpace(newPartner.CWMSUsername) Then
                    Dim newUser As New IdentityUser
                    Using IdentityContext As New IdentityDbContext, UserManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdentityContext))
                    UserManager.UserValidator = New UserValidator(Of IdentityUser)(UserManager) With {.AllowOnlyAlphanumericUserNames = False, .RequireUniqueEmail = True}
                    newUser.UserName = newPartner.CWMSUsername
                    newUser.LockoutEnabled = True
                    newUser.Email = newPartner.CWMSUsername
                    ' Each step runs only if the one before succeeded, so creationOperationResult
                    ' ends up holding the first failure. RemovePassword clears any password before
                    ' AddPassword, which only sets one when none exists.
                    Dim creationOperationResult As IdentityResult = UserManager.Create(newUser)
                    If creationOperationResult.Succeeded Then
                        UserManager.RemovePassword(newUser.Id)
                        creationOperationResult = UserManager.AddPassword(newUser.Id, newPartner.CWMSPassword)
                        If creationOperationResult.Succeeded Then
                            creationOperationResult = UserManager.AddToRole(newUser.Id, "CustomAuthenticationUser")
                        End If
                    End If
                    ' Returning here leaves the reseller and data center rows already saved. If
                    ' Create succeeded but a later step failed, the Identity user also remains.
                    If Not creationOperationResult.Succeeded Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(String.Join(" ", creationOperationResult.Errors)))
                    End If
                    ' Execution only reaches this point after a success, because the failure case
                    ' returned just above.
                    If creationOperationResult.Succeeded Then
                        ' Link the new user to the new partner.
                        Dim newuserLink As New CustomAuthenticationUser With {
                                .ActiveDirectoryUser = False,
                                .Firstname = "",
                                .Lastname = "",
                                .PartnerId = translatedPartner.ID,
                                .PrimaryAdmin = True,
                                .UserId = newUser.Id
                            }
                        ' The link makes the new user the partner's primary admin, with empty
                        ' first and last names.
                        ctx.CustomAuthenticationUsers.Add(newuserLink)
                        ctx.SaveChanges()

                        ' Every parent role is granted to the new user. The name checks below only
                        ' filter which of its child roles are also granted.
                        Dim allRoles = (From t In ctx.CustomAuthenticationRoles.AsNoTracking).ToList
                        For Each parentRole In allRoles
                            Dim userRole As New CustomAuthenticationUserRole With {
                                    .CustomAuthenticationRoleId = parentRole.CustomAuthenticationRoleId,
                                    .UserId = newUser.Id
                                }
                            ctx.CustomAuthenticationUserRoles.Add(userRole)
                            For Each childRole In parentRole.CustomAuthenticationChildRoles
                                ' Names are trimmed and compared without case. For the seven
                                ' listed parent names, the parent role is still added, but none of
                                ' its child roles are. For example, a "partners" parent yields one
                                ' role row and no child rows.
                                If parentRole.RoleName.Trim.Equals("ad_roles", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("service_board", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("data_center", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("scripted_events", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("firewall_rules", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("app_services", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("partners", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Do nothing. Do not add these roles.
                                ElseIf parentRole.RoleName.Trim.Equals("default_access", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' Under "default_access", every child role is granted except
                                    ' user_support, tech_account, primary and master.
                                    If childRole.RoleName.Trim.Equals("user_support", StringComparison.InvariantCultureIgnoreCase) Then
                                        ' Do nothing. Do not add these roles.
                                    ElseIf childRole.RoleName.Trim.Equals("tech_account", StringComparison.InvariantCultureIgnoreCase) Then
                                        ' Do nothing. Do not add these roles.
                                    ElseIf childRole.RoleName.Trim.Equals("primary", StringComparison.InvariantCultureIgnoreCase) Then
                                        ' Do nothing. Do not add these roles.
                                    ElseIf childRole.RoleName.Trim.Equals("master", StringComparison.InvariantCultureIgnoreCase) Then
                                        ' Do nothing. Do not add these roles.
                                    Else
                                        Dim userChildRole As New CustomAuthenticationUserChildRole With {
                                            .CustomAuthenticationChildRoleId = childRole.CustomAuthenticationChildRoleId,
                                            .UserId = newUser.Id
                                        }
                                        ctx.CustomAuthenticationUserChildRoles.Add(userChildRole)
                                    End If
                                Else
                                    ' Parents not named above grant all of their child roles.
                                    Dim userChildRole As New CustomAuthenticationUserChildRole With {
                                        .CustomAuthenticationChildRoleId = childRole.CustomAuthenticationChildRoleId,
                                        .UserId = newUser.Id
                                    }
                                    ctx.CustomAuthenticationUserChildRoles.Add(userChildRole)
                                End If
                            Next
                        Next
                        ' This one save commits the role and child-role rows queued by the loops
                        ' above.
                        ctx.SaveChanges()
                    End If
                    End Using
                End If

                ' Just for the sake of logging and such
                Dim activityObj As New ActivityHistories.ActivityHistoryRecord With {
                            .ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateSubPartner,
                            .PartnerID = translatedPartner.ID
                        }
                ' The activity record is written only on the success path, after all inserts are
                ' done.
                ActivityHistories.WriteActivityHistory(activityObj)

                ' The 201 body is the generated code string, not the new partner's ID.
                Return Request.CreateResponse(HttpStatusCode.Created, partnerCode)
            End Using
        End Function

#End Region

    End Class

End Namespace
