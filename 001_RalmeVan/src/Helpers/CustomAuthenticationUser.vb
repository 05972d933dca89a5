' Create checks the trimmed username against Identity, resolves a target partner inside the
' caller's scope, then branches. Login accounts get an Identity user and password, while directory
' users are matched to a dradario_ClientUsers row and the remote service is told to grant admin
' (True). Both branches then write one CustomAuthenticationUser row and call ConfigureUserRoles,
' which opens its own context and links the requested child roles plus every primary role. Delete
' tries Identity first and, when no login matches, treats the name as a directory user and revokes
' through the service with False. The Identity context and RalmeVanDbContext are separate, each
' committed by its own SaveChanges.
Imports System.Data.Entity
Imports RalmeVan.Data
Imports RalmeVan.CustomAuthentication
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Namespace Helpers
    ''' <summary>
    ''' Creates and deletes users across two stores, the ASP.NET Identity logins and the custom
    ''' authentication tables in RalmeVanDbContext, and notifies the remote management service for
    ''' directory users.
    ''' </summary>
    Public Class CustomAuthenticationUser
        'Https://visualstudiomagazine.com/articles/2014/04/01/use-custom-storage-with-asp-net-identity.aspx
        Public Shared Function Create(user As CANewUser, currentPartnerId As Integer) As CANewUser
            ' The Identity context and manager are created outside the Try and disposed in
            ' Finally, so they stay open for the whole call, including the custom-store writes
            ' inside the Using block.
            Dim idContext As New IdentityDbContext()
            Dim userManager As UserManager(Of IdentityUser) = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(idContext))
            Try

            Dim userValidator As UserValidator(Of IdentityUser) = New UserValidator(Of IdentityUser)(userManager)

            'Configure validation logic for usernames
            userValidator.AllowOnlyAlphanumericUserNames = False

            ' Email is set to the trimmed username below, so requiring a unique email also blocks
            ' a second account whose email equals an existing username.
            userValidator.RequireUniqueEmail = True

            userManager.UserValidator = userValidator

            Dim apUser = userManager.FindByName(user.Username.Trim())

            If apUser IsNot Nothing Then
                Throw New DuplicateNameException("The specified username already exist.")
            End If

            Using dbContext = New RalmeVanDbContext()
                ' Built for both branches but only passed to userManager.Create on the login path;
                ' directory users never get an Identity row.
                Dim newUser = New IdentityUser() With {
                        .Email = user.Username.Trim(),
                        .UserName = user.Username.Trim(),
                        .LockoutEnabled = True,
                        .EmailConfirmed = True,
                        .PhoneNumber = user.PhoneNumber
                         }

                Dim targetPartnerId As Integer
                ' Scope is one level deep: with caller 10, partner 25 whose MasterPartner is 10
                ' passes, but partner 40 whose MasterPartner is 25 gives a count of 0 and throws.
                If Not String.IsNullOrWhiteSpace(user.PartnerCode) Then
                    targetPartnerId = Utilities.GetPartnerId(user.PartnerCode)

                    'Validate that the requested partner is the current partner or one of its child partners.
                    Dim partnerInScope = (From tPartner In dbContext.dradario_Reseller.AsNoTracking
                                          Where tPartner.ID = targetPartnerId And (tPartner.ID = currentPartnerId Or tPartner.MasterPartner = currentPartnerId)).Count()

                    If partnerInScope = 0 Then
                        Throw New Exception("The specified partner does not exist.")
                    End If
                Else
                    ' A null, empty or whitespace PartnerCode means the user is created under the
                    ' caller's own partner.
                    targetPartnerId = currentPartnerId
                End If

                ' The check is per target partner, so each partner can hold one primary admin; it
                ' also runs for directory users if they ask for PrimaryAdmin, even though they are
                ' stored with False.
                If user.PrimaryAdmin = True Then
                    Dim primaryExist = (From t In dbContext.CustomAuthenticationUsers Where t.PrimaryAdmin = True And t.PartnerId = targetPartnerId).ToList()

                    If primaryExist.Count > 0 Then
                        Throw New Exception("A primary admin already exist.")
                    End If
                End If

                Dim createUserId As String = Nothing
                ' The UserId stored below depends on the branch. Login accounts get the Identity
                ' user Id, and directory users get the dradario_ClientUsers ID as text. Delete relies
                ' on the same split.
                If user.ActiveDirectoryUser = False Then
                    ' Create applies the validator configured above plus the manager's password
                    ' rules; on failure only the first error text is thrown.
                    Dim createResponse As IdentityResult = userManager.Create(newUser, user.Password)

                    If createResponse.Succeeded = False Then
                        Throw New Exception(createResponse.Errors.First())
                    End If

                    ' Re-reading by name returns the saved user, whose Id becomes the UserId that
                    ' links the custom tables and role rows to this login.
                    Dim xApUser = userManager.FindByName(user.Username.Trim())

                    'Assign role
                    userManager.AddToRole(xApUser.Id, "CustomAuthenticationUser")

                    ' For login accounts createUserId is the Identity Id, which Delete later finds
                    ' again through FindByName.
                    createUserId = xApUser.Id
                Else
                    'Validate that this account is a valid ActiveDirectory user.
                    Dim clientUserMatches = (From t In dbContext.dradario_ClientUsers.AsNoTracking
                                                Join tClient In dbContext.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                                Where t.UserName.[Equals](user.Username, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0 And tClient.ResellerID = targetPartnerId
                                                Select t.ID, tClient.ResellerID, tClient.DataCenter, tClient.ClientCode, t.UserName).ToList()

                    ' A match needs a not-deleted client user under a client of exactly the target
                    ' partner, not a child of it.
                    If clientUserMatches.Count = 0 Then
                        Throw New Exception("The specified active directory user does not exist.")
                    End If

                    ' Single throws if the same name matches more than one client user under the
                    ' partner, for example under two different clients; the numeric ID is stored
                    ' as text in UserId.
                    createUserId = CStr(clientUserMatches.Single().ID)

                    Dim existingUsers = (From t In dbContext.CustomAuthenticationUsers.AsNoTracking()
                                   Where t.UserId = createUserId).ToList()

                    ' A directory user can be linked only once, since the custom row is keyed by
                    ' the client user ID rather than by name.
                    If existingUsers.Count > 0 Then
                        Throw New DuplicateNameException("The specified username already exist.")
                    End If

                    ' The filter already pinned ResellerID to targetPartnerId, so this keeps the
                    ' same value while reading it from the matched row.
                    targetPartnerId = clientUserMatches.Single().ResellerID.Value

                    Dim linkedUsers = From t In dbContext.CustomAuthenticationUsers.AsNoTracking()
                                  Where t.UserId = createUserId

                    If linkedUsers.Count() > 0 Then
                        Throw New DuplicateNameException("The specified active directory user already exist.")
                    End If

                    ' The remote grant is best effort: any failure is logged and swallowed, so the
                    ' local user is still created. Abort is used on failure because Close on a
                    ' faulted channel would throw again.
                    Dim cwService As QuadaRix.QuadaRixSoapClient = Nothing
                    Try
                        cwService = QuadaRixWS.CWManager2(clientUserMatches.Single().DataCenter)
                        cwService.ConfigureCWSAdmin(QuadaRixWS.GetAuthToken2(clientUserMatches.Single().DataCenter), clientUserMatches.Single().ClientCode,
                                            clientUserMatches.Single().UserName, True)
                        cwService.Close()
                    Catch ex As Exception
                        If cwService IsNot Nothing Then cwService.Abort()
                        GlobalExceptionLogger.LogManual(ex)
                    End Try
                End If


                'create the user in Custome Authentication user repository table.
                Dim customAuthUser = New Data.CustomAuthenticationUser() With {
                            .Firstname = user.Firstname.Trim(),
                            .Lastname = user.Lastname.Trim(),
                            .ActiveDirectoryUser = user.ActiveDirectoryUser,
                            .ProfileImage = user.ProfileImage,
                            .ProfileImageMimeType = user.ProfileImageMimeType,
                            .UserId = createUserId,
                            .PartnerId = targetPartnerId,
                            .TwoFactorUpdateRequired = user.TwoFactorUpdateRequired,
                            .PrimaryAdmin = IIf(user.ActiveDirectoryUser, False, user.PrimaryAdmin)
                        }

                ' PrimaryAdmin is always stored as False for directory users, whatever was
                ' requested.
                dbContext.CustomAuthenticationUsers.Add(customAuthUser)

                ' The user row is committed before ConfigureUserRoles runs in its own context; if
                ' role setup then throws, this row stays saved.
                dbContext.SaveChanges()
                'Configure user roles
                ConfigureUserRoles(user.roles, createUserId)
            End Using

            ' Returns the same object it was given; no field on it is updated, including the new
            ' Id.
            Return user
            Finally
                ' Runs on every exit, including the validation throws above.
                userManager.Dispose()
                idContext.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Keys are primary role names and values are child role names under that primary; nothing
        ''' is saved until the single SaveChanges at the end, so any throw inside the loop leaves
        ''' the database untouched.
        ''' </summary>
        Public Shared Sub ConfigureUserRoles(roles As IDictionary(Of String, IEnumerable(Of String)), userId As String)
            Using idContext As New RalmeVanDbContext()
                If roles IsNot Nothing Then
                    For Each role In roles
                        ' Single throws when the key names no role, so an unknown role name aborts
                        ' the whole assignment.
                        Dim primaryRole = (From t In idContext.CustomAuthenticationRoles Where t.RoleName.[Equals](role.Key, StringComparison.InvariantCultureIgnoreCase)).Single()

                        Dim userRole = New CustomAuthenticationUserRole() With {
    .UserId = userId,
    .CustomAuthenticationRoleId = primaryRole.CustomAuthenticationRoleId
}

                        'Create primary role relationship with user
                        Dim existingUserRole = From t In idContext.CustomAuthenticationUserRoles Where t.UserId = userId And t.CustomAuthenticationRoleId = userRole.CustomAuthenticationRoleId

                        ' Count queries only saved rows, so a link that already exists in the
                        ' database is not added twice.
                        If existingUserRole.Count() = 0 Then
                            idContext.CustomAuthenticationUserRoles.Add(userRole)
                        End If


                        If role.Value IsNot Nothing Then
                            For Each childRole In role.Value
                                ' A child role must belong to the current primary role: "Reports"
                                ' defined under "Billing" is not found under "Admin", and Single
                                ' throws.
                                Dim matchedChildRole = From t In idContext.CustomAuthenticationChildRoles Where t.RoleName.[Equals](childRole, StringComparison.InvariantCultureIgnoreCase) And t.CustomAuthenticationRoleId = userRole.CustomAuthenticationRoleId

                                Dim anUserChildRole = New CustomAuthenticationUserChildRole() With {
    .CustomAuthenticationChildRoleId = matchedChildRole.Single().CustomAuthenticationChildRoleId,
    .UserId = userId
}


                                'Assign Roles to the user.
                                Dim userChildRole = From t In idContext.CustomAuthenticationUserChildRoles Where t.UserId = userId And t.CustomAuthenticationChildRoleId = anUserChildRole.CustomAuthenticationChildRoleId

                                ' Existing child links are skipped, so re-running with the same
                                ' roles adds nothing.
                                If userChildRole.Count() = 0 Then
                                    idContext.CustomAuthenticationUserChildRoles.Add(anUserChildRole)
                                End If

                            Next
                        End If
                    Next
                End If

                ' After the requested roles are queued, every role in CustomAuthenticationRoles
                ' that the user is not yet linked to, saved or queued, is added. The user therefore
                ' always ends up with all primary roles, and the roles argument only decides which
                ' child roles are assigned.
                Dim allRoles = (From t In idContext.CustomAuthenticationRoles Select t).ToList()

                Dim userRoles = (From t In idContext.CustomAuthenticationUserRoles Where t.UserId = userId).ToList()
                ' Local holds the rows queued in the loop above. Example: with primary roles A, B
                ' and C and roles {"A": ["x"]}, A is found in Local, and only B and C are added
                ' here.
                userRoles.AddRange(idContext.CustomAuthenticationUserRoles.Local.Where(Function(f) f.UserId = userId))

                For Each roleItem In allRoles
                    If userRoles.Find(Function(f) f.CustomAuthenticationRoleId = roleItem.CustomAuthenticationRoleId) Is Nothing Then
                        Dim userRole As New CustomAuthenticationUserRole() With {
.UserId = userId,
.CustomAuthenticationRoleId = roleItem.CustomAuthenticationRoleId
}
                        idContext.CustomAuthenticationUserRoles.Add(userRole)
                    End If
                Next

                ' One commit for the requested links and the fill-in links together.
                idContext.SaveChanges()
            End Using
        End Sub

        ''' <summary>
        ''' Same steps as the IDictionary overload, used when the caller holds a concrete Dictionary
        ''' of Lists.
        ''' </summary>
        Public Shared Sub ConfigureUserRoles(roles As Dictionary(Of String, List(Of String)), userId As String)
            Using idContext As New RalmeVanDbContext()
                If roles IsNot Nothing Then
                    For Each role In roles
                        ' Unknown or non-unique role names make Single throw before anything is
                        ' saved.
                        Dim primaryRole = (From t In idContext.CustomAuthenticationRoles Where t.RoleName.[Equals](role.Key, StringComparison.InvariantCultureIgnoreCase)).Single()

                        Dim userRole = New CustomAuthenticationUserRole() With {
    .UserId = userId,
    .CustomAuthenticationRoleId = primaryRole.CustomAuthenticationRoleId
}

                        'Create primary role relationship with user
                        Dim existingUserRole = From t In idContext.CustomAuthenticationUserRoles Where t.UserId = userId And t.CustomAuthenticationRoleId = userRole.CustomAuthenticationRoleId Select t

                        If existingUserRole.Count() = 0 Then
                            idContext.CustomAuthenticationUserRoles.Add(userRole)
                        End If


                        If role.Value IsNot Nothing Then
                            For Each childRole In role.Value
                                ' The child name is matched case-insensitively and only within the
                                ' current primary role.
                                Dim matchedChildRole = From t In idContext.CustomAuthenticationChildRoles Where t.RoleName.[Equals](childRole, StringComparison.InvariantCultureIgnoreCase) And t.CustomAuthenticationRoleId = userRole.CustomAuthenticationRoleId

                                Dim anUserChildRole = New CustomAuthenticationUserChildRole() With {
    .CustomAuthenticationChildRoleId = matchedChildRole.Single().CustomAuthenticationChildRoleId,
    .UserId = userId
}


                                'Assign Roles to the user.
                                Dim userChildRole = From t In idContext.CustomAuthenticationUserChildRoles Where t.UserId = userId And t.CustomAuthenticationChildRoleId = anUserChildRole.CustomAuthenticationChildRoleId

                                If userChildRole.Count() = 0 Then
                                    idContext.CustomAuthenticationUserChildRoles.Add(anUserChildRole)
                                End If

                            Next
                        End If
                    Next
                End If

                ' Fill-in pass: every primary role not yet linked, saved or queued, is added for
                ' the user.
                Dim allRoles = (From t In idContext.CustomAuthenticationRoles Select t).ToList()

                Dim userRoles = (From t In idContext.CustomAuthenticationUserRoles Where t.UserId = userId).ToList()
                ' Without the Local rows, roles queued in the loop would be queued a second time.
                userRoles.AddRange(idContext.CustomAuthenticationUserRoles.Local.Where(Function(f) f.UserId = userId))

                For Each roleItem In allRoles
                    If userRoles.Find(Function(f) f.CustomAuthenticationRoleId = roleItem.CustomAuthenticationRoleId) Is Nothing Then
                        Dim userRole As New CustomAuthenticationUserRole() With {
.UserId = userId,
.CustomAuthenticationRoleId = roleItem.CustomAuthenticationRoleId
}
                        idContext.CustomAuthenticationUserRoles.Add(userRole)
                    End If
                Next

                ' Commits the requested links and the fill-in links in one call.
                idContext.SaveChanges()
            End Using
        End Sub

        ''' <summary>
        ''' The response keeps its initial value when a delete succeeds and holds a not-found
        ''' message otherwise; the same text is used for every not-found case.
        ''' </summary>
        Public Shared Function Delete(Username As String, partnerId As Integer) As String
            Dim response As String = ""

            Dim idContext As New IdentityDbContext()
            Dim userManager As UserManager(Of IdentityUser) = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(idContext))
            Try

            Dim userValidator As UserValidator(Of IdentityUser) = New UserValidator(Of IdentityUser)(userManager)

            'Configure validation logic for usernames
            userValidator.AllowOnlyAlphanumericUserNames = False

            userManager.UserValidator = userValidator

            'Look up the user then delete them.
            Dim mgrUser = userManager.FindByName(Username)

            If mgrUser IsNot Nothing Then
                Dim createUserId = mgrUser.Id
                Using dbContext = New RalmeVanDbContext()
                    'Validate if the requested user is child of one of the current partner account.
                    Dim qryUser = (From t In dbContext.CustomAuthenticationUsers Join tPartner In dbContext.dradario_Reseller On t.PartnerId Equals tPartner.ID Where t.UserId = mgrUser.Id And (tPartner.ID = partnerId Or tPartner.MasterPartner = partnerId)).ToList()

                    If qryUser.Count = 0 Then
                        response = "The requested username does not exist."
                    Else
                        ''remove the user from Identity table.
                        userManager.Delete(mgrUser)

                        ' The Identity row goes first, then the custom rows in the other context;
                        ' the two stores are committed separately.
                        idContext.SaveChanges()

                        'Delete the user from CA Auth user repository table.
                        dbContext.CustomAuthenticationUserRoles.RemoveRange(dbContext.CustomAuthenticationUserRoles.Where(Function(f) f.UserId = createUserId))

                        ' Role links, child-role links and the user row are removed by UserId and
                        ' committed together by the SaveChanges below.
                        dbContext.CustomAuthenticationUserChildRoles.RemoveRange(dbContext.CustomAuthenticationUserChildRoles.Where(Function(f) f.UserId = createUserId))

                        dbContext.CustomAuthenticationUsers.RemoveRange(dbContext.CustomAuthenticationUsers.Where(Function(f) f.UserId = createUserId))

                        dbContext.SaveChanges()
                    End If
                End Using
            Else
                'if the active directory username does not exist in Identity table they may exist in CA Auth table but unable to authenticate

                Using dbContext = New RalmeVanDbContext()
                    ' Used when no Identity login has this name. Scope is checked through the
                    ' joined partner, using the same one-level rule as the login path.
                    Dim clientUserMatches = From tUser In dbContext.dradario_ClientUsers.AsNoTracking
                                               Join tClient In dbContext.dradario_ResellerClients.AsNoTracking On tUser.ClientID Equals tClient.ID
                                               Join tPartner In dbContext.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tPartner.ID
                                               Where tUser.UserName.[Equals](Username, StringComparison.InvariantCultureIgnoreCase) And tUser.Deleted = 0 And (tPartner.ID = partnerId Or tPartner.MasterPartner = partnerId)

                    If clientUserMatches.Count() > 0 Then
                        ' The ID text matches what Create stored as UserId for a directory user;
                        ' Single throws if the name matches more than one client user in scope.
                        Dim createUserId = clientUserMatches.Single().tUser.ID.ToString()

                        Dim existingUsers = From t In dbContext.CustomAuthenticationUsers Where t.UserId = createUserId

                        ' A directory user who was never linked gets the same not-found message as
                        ' an unknown name.
                        If existingUsers.Count() = 0 Then
                            response = "The requested username does not exist."
                        Else
                            'Delete the user from CA Auth user repository table.
                            dbContext.CustomAuthenticationUserRoles.RemoveRange(dbContext.CustomAuthenticationUserRoles.Where(Function(f) f.UserId = createUserId))

                            dbContext.CustomAuthenticationUserChildRoles.RemoveRange(dbContext.CustomAuthenticationUserChildRoles.Where(Function(f) f.UserId = createUserId))

                            dbContext.CustomAuthenticationUsers.RemoveRange(dbContext.CustomAuthenticationUsers.Where(Function(f) f.UserId = createUserId))

                            dbContext.SaveChanges()

                            ' The revoke call runs only after the local rows are committed; a
                            ' service failure is logged and swallowed, so the local delete stands.
                            Dim cwService As QuadaRix.QuadaRixSoapClient = Nothing
                            Try
                                cwService = QuadaRixWS.CWManager2(clientUserMatches.Single().tClient.DataCenter)
                                cwService.ConfigureCWSAdmin(QuadaRixWS.GetAuthToken2(clientUserMatches.Single().tClient.DataCenter), clientUserMatches.Single().tClient.ClientCode,
                                    clientUserMatches.Single().tUser.UserName, False)
                                cwService.Close()
                            Catch ex As Exception
                                If cwService IsNot Nothing Then cwService.Abort()
                                GlobalExceptionLogger.LogManual(ex)
                            End Try
                        End If
                    Else
                        ' Reached when no in-scope, not-deleted client user has this name.
                        response = "The requested username does not exist."
                    End If
                End Using
            End If

            Return response
            Finally
                ' Disposed on every exit, including when a query or the Identity delete throws.
                userManager.Dispose()
                idContext.Dispose()
            End Try
        End Function
    End Class
End Namespace
