Imports System.Data.Entity
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.CustomAuthentication
Imports RalmeVan.Data
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports System.Web.Http.Cors
Imports System.Web.Http.ModelBinding
Imports System.Net
Imports System.Net.Http
Imports System.ServiceModel.Channels
Imports RalmeVan.WebApi.ActionFilters
Namespace Controllers
Partial Public Class CustomAuthenticationUserController
    Inherits System.Web.Http.ApiController

    ''' <summary> Change a single user and/or their roles.</summary>
    ''' <param name="Username"> URL parameter that is the unique username to PUT and change. </param>
    ''' <param name="userdetails"> JSON containing the user information to PUT. </param>
    ''' <returns> HTTP status.
    ''' <para>200 - OK</para>
    ''' <para>400 - Bad Request</para>
    ''' <para>409 - Conflict, a primary admin already exists.</para>
    ''' </returns>
    <ReadWriteAccess>
    <Route("{Username}")> Function PutUser(<FromUri()> ByVal Username As String, <FromBody()> ByVal userdetails As CAUpdateUser) As Object
        Dim tokenServices As New authServices.TokenServices()
        ' The caller's partner id is read from the Token header, and GetValues throws if that
        ' header is missing. Both branches below use this id so that only users under the caller's
        ' partner can be changed.
        Dim partnerid As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        'check if username given or not, doesn't change
        If String.IsNullOrWhiteSpace(Username) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Username is required."))
        End If
        'check if username given or not, can add/remove but can't set to null
        If String.IsNullOrWhiteSpace(userdetails.Username) Then
            ' The route value names the user to find, and userdetails.Username is the name the
            ' user will have afterwards. The two differ only when the user is being renamed.
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Username is required."))
        End If

        If String.IsNullOrWhiteSpace(userdetails.Firstname) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("First name is required."))
        End If

        If String.IsNullOrWhiteSpace(userdetails.Lastname) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Last name is required."))
        End If
        Dim roleError As Object = Nothing
        ' Roles are checked before any store is read or written, so an invalid role map fails with
        ' 400 and nothing changes.
        If CustomAuthenticationValidator.ValidateRoles(userdetails.roles, roleError) = False Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, roleError)
        End If

        Dim context = New IdentityDbContext()
        Dim manager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(context))
        ' The Identity context and manager are disposed with the request rather than here, because
        ' the lookup, update, password and lockout calls below all use them.
        Request.RegisterForDispose(context)
        Request.RegisterForDispose(manager)
        ' User names may contain non-alphanumeric characters, so an email address can serve as the
        ' user name, and every account's email must be unique.
        manager.UserValidator = New UserValidator(Of IdentityUser)(manager) With {
                                .AllowOnlyAlphanumericUserNames = False,
                                .RequireUniqueEmail = True}

        ' A name found in Identity takes the first branch, for login users. Any other name is
        ' treated as a client user name in the Else branch.
        Dim usr = manager.FindByName(Username)
        If usr IsNot Nothing Then
            'this is a CeASaR system user, do rules for that here
            Using bradeZaContext As New RalmeVanDbContext()
                ' The join to the reseller table lets a user be changed only if their partner is
                ' the caller's partner or has the caller as MasterPartner. For example, caller 5
                ' may change a user of partner 12 only when partner 12's MasterPartner is 5.
                Dim usersToChange = (From t In bradeZaContext.CustomAuthenticationUsers
                                     Join tPartner In bradeZaContext.dradario_Reseller
                                     On t.PartnerId Equals tPartner.ID
                                     Where t.UserId = usr.Id And (tPartner.ID = partnerid Or tPartner.MasterPartner = partnerid)).ToList()
                If usersToChange.Count = 0 Then
                    ' A user outside the caller's partner tree gets the same 400 as a name that
                    ' does not exist.
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested username does not exist."))
                End If

                ' This variable holds a partner id. It comes from the requested PartnerCode when
                ' one is given, and otherwise from the caller's partner.
                Dim newPatnerCode As Integer
                If userdetails.PrimaryAdmin = True Then
                    'check that primary admin doesn't exist already
                    If Not String.IsNullOrWhiteSpace(userdetails.PartnerCode) Then
                        'get the partner id from the partner code
                        newPatnerCode = Utilities.GetPartnerId(userdetails.PartnerCode)
                    Else
                        newPatnerCode = partnerid
                    End If

                    'check for the primary admin not existing twice for the same partner id
                    Dim pAdmins = (From t In bradeZaContext.CustomAuthenticationUsers
                                   Where t.PrimaryAdmin = True And
                                   t.PartnerId = newPatnerCode And
                                   Not t.UserId = usr.Id).ToList
                    ' This user's own row is excluded, so an existing primary admin can be saved
                    ' again as primary admin. Any other primary admin on that partner gives 409.
                    If pAdmins.Count > 0 Then
                        Return Request.CreateResponse(HttpStatusCode.Conflict, New HttpError("A primary admin already exist."))
                    End If

                End If

                'validate the password
                If Not String.IsNullOrWhiteSpace(userdetails.Password) Then
                    ' The password is validated here, before any write, so a weak password stops
                    ' the whole update. The password itself is set later, after the Identity
                    ' record is saved.
                    Dim errorPassword As Object = Nothing
                    If CustomAuthenticationValidator.ValidatePassword(userdetails.Password, errorPassword) = False Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, errorPassword)
                    End If
                End If

                ' String.Equals is ordinal here, so a change only in letter case counts as a
                ' rename and triggers the duplicate-name check.
                If Not Username.Equals(userdetails.Username) Then
                    'change the username as well
                    Dim dupUsernames = (From t In bradeZaContext.AspNetUsers Where t.UserName.Equals(userdetails.Username)).ToList()
                    If dupUsernames.Count > 0 Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The updated username already exist, please choose another."))
                    End If

                    usr.UserName = userdetails.Username
                    ' Email is kept equal to the user name, so renaming also changes the account's
                    ' email.
                    usr.Email = userdetails.Username
                End If

                ' A blank phone number leaves the stored one unchanged here. The client branch
                ' instead writes the value exactly as sent.
                If Not String.IsNullOrWhiteSpace(userdetails.PhoneNumber) Then
                    usr.PhoneNumber = userdetails.PhoneNumber.Trim()
                End If

                manager.Update(usr)
                ' The Identity changes are saved before the password swap and the profile changes,
                ' so an error in a later step leaves them in place.
                context.SaveChanges()

                If Not String.IsNullOrWhiteSpace(userdetails.Password) Then
                    ' The old password is removed first. If AddPassword then fails, that removal
                    ' stays and only the first error message is returned as 400.
                    manager.RemovePassword(usr.Id)
                    Dim err As IdentityResult = manager.AddPassword(usr.Id, userdetails.Password)
                    If err.Succeeded = False Then
                        Return Request.CreateResponse(Of String)(HttpStatusCode.BadRequest, err.Errors(0))
                    End If
                End If

                ' Every update that reaches this point also unlocks the account and resets its
                ' failed-login count, even when no password was given.
                manager.SetLockoutEndDate(usr.Id, DateTimeOffset.MinValue)
                manager.ResetAccessFailedCount(usr.Id)


                ' usersToChange holds pairs of user row and partner row. Single throws if the join
                ' returned more than one pair, and the edits go through the tracked user entity t.
                usersToChange.Single.t.Firstname = userdetails.Firstname.Trim()
                usersToChange.Single.t.Lastname = userdetails.Lastname.Trim()
                usersToChange.Single.t.PrimaryAdmin = userdetails.PrimaryAdmin
                usersToChange.Single.t.ProfileImage = userdetails.ProfileImage
                usersToChange.Single.t.ProfileImageMimeType = userdetails.ProfileImageMimeType

                ' Disabling clears every two-factor field, including any pending code and
                ' RequestId. A code that was already sent then fails validation with "RequestId
                ' not found."
                If userdetails.DisableTwoFactor Then
                    usersToChange.Single.t.TwoFactorEnabled = False
                    usersToChange.Single.t.TwoFactorUpdateRequired = False
                    usersToChange.Single.t.TwoFactorCode = Nothing
                    usersToChange.Single.t.TwoFactorCodeExpiration = Nothing
                    usersToChange.Single.t.TwoFactorEmail = Nothing
                    usersToChange.Single.t.TwoFactorPhone = Nothing
                    usersToChange.Single.t.TwoFactorRequestId = Nothing
                    usersToChange.Single.t.TwoFactorUseEmail = False
                    usersToChange.Single.t.TwoFactorUseSMS = False
                Else
                    ' Otherwise only the update-required flag is copied, and TwoFactorEnabled and
                    ' the chosen channels stay as they are. The flag must be True before the
                    ' TwoFactor PUT endpoint accepts new settings for this user.
                    usersToChange.Single.t.TwoFactorUpdateRequired = userdetails.TwoFactorUpdateRequired
                End If

                bradeZaContext.SaveChanges()

                ' Roles are replaced only when at least one is given. A null or empty roles map
                ' keeps the current roles.
                If userdetails.roles IsNot Nothing AndAlso userdetails.roles.Count > 0 Then

                    '~~ start working with roles
                    'delete all their child roles
                    Dim childroles = (From t In bradeZaContext.CustomAuthenticationUserChildRoles
                                         Where t.UserId = usr.Id).ToList()

                    ' Child roles are deleted and saved first, then the parent roles, each in its
                    ' own SaveChanges.
                    If childroles.Count > 0 Then
                        bradeZaContext.CustomAuthenticationUserChildRoles.RemoveRange(childroles)
                    End If
                    bradeZaContext.SaveChanges()

                    'delete their roles, we'll add ones we want below
                    Dim userRoles = (From t In bradeZaContext.CustomAuthenticationUserRoles
                                     Where t.UserId = usr.Id).ToList()
                    If userRoles.Count > 0 Then
                        bradeZaContext.CustomAuthenticationUserRoles.RemoveRange(userRoles)
                    End If
                    bradeZaContext.SaveChanges()

                    ' Each key is a role name matched without regard to case, and each value lists
                    ' child roles of that role. For example, {"Admin": ["Billing"]} adds Admin
                    ' plus Admin's Billing child role. Single throws on an unknown name after the
                    ' old roles are already deleted.
                    For Each item In userdetails.roles
                        'find the role by its name
                        Dim arole = bradeZaContext.CustomAuthenticationRoles.Where(
                                Function(t) t.RoleName.Equals(item.Key, StringComparison.InvariantCultureIgnoreCase)).Single
                        Dim camUserRole As New CustomAuthenticationUserRole() With {.UserId = usr.Id, .CustomAuthenticationRoleId = arole.CustomAuthenticationRoleId}
                        bradeZaContext.CustomAuthenticationUserRoles.Add(camUserRole)
                        bradeZaContext.SaveChanges()

                        'add child roles for this role
                        If item.Value IsNot Nothing Then
                            For Each childrole In item.Value
                                Dim childRoleName As String = childrole
                                ' Child role names are matched only within the parent role just
                                ' added, so the same child name under another role is never
                                ' picked.
                                Dim foundChildRole = (From t In bradeZaContext.CustomAuthenticationChildRoles
                                         Where t.RoleName.Equals(childRoleName, StringComparison.InvariantCultureIgnoreCase) And
                                         t.CustomAuthenticationRoleId = camUserRole.CustomAuthenticationRoleId).Single()
                                Dim camUserChildRole As New CustomAuthenticationUserChildRole() With {.CustomAuthenticationChildRoleId = foundChildRole.CustomAuthenticationChildRoleId,
                                    .UserId = usr.Id}
                                bradeZaContext.CustomAuthenticationUserChildRoles.Add(camUserChildRole)
                                bradeZaContext.SaveChanges()
                            Next
                        End If
                    Next
                End If
            End Using

        Else

            ' Client users have no Identity record. They are found by name among undeleted client
            ' users whose client's reseller is the caller's partner or has it as MasterPartner.
            Using bradeZaContext As New RalmeVanDbContext()
                'get the users to change
                Dim clientUsers = (From tUser In bradeZaContext.dradario_ClientUsers
                        Join tClient In bradeZaContext.dradario_ResellerClients On tUser.ClientID Equals tClient.ID
                        Join tPartner In bradeZaContext.dradario_Reseller On tClient.ResellerID Equals tPartner.ID
                        Where tUser.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) _
                        And tUser.Deleted = 0 And (tPartner.ID = partnerid Or tPartner.MasterPartner = partnerid))


                If clientUsers.Count = 0 Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested username does not exist."))
                End If
                ' Single re-runs the join and throws if more than one undeleted client user
                ' matches. The client user's numeric ID, as a string, is the key used in
                ' CustomAuthenticationUsers.
                Dim userid = clientUsers.Single().tUser.ID.ToString

                Dim caUser = (From t In bradeZaContext.CustomAuthenticationUsers
                         Where t.UserId = userid
                         Select t)

                ' caUser is only a query, so Count runs it here and the record is fetched again by
                ' a separate query below.
                If caUser.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username not valid."))
                End If
                ' The phone is written as sent, so a blank value replaces the stored one.
                clientUsers.Single().tUser.Phone = userdetails.PhoneNumber
                bradeZaContext.SaveChanges()

                Dim caUserRecord = (From t In bradeZaContext.CustomAuthenticationUsers
                         Where t.UserId = userid
                         Select t).Single

                caUserRecord.Firstname = userdetails.Firstname.Trim()
                caUserRecord.Lastname = userdetails.Lastname.Trim()
                ' Client users are always saved as not primary admin, whatever the request says.
                caUserRecord.PrimaryAdmin = False
                caUserRecord.ProfileImage = userdetails.ProfileImage
                caUserRecord.ProfileImageMimeType = userdetails.ProfileImageMimeType

                If userdetails.DisableTwoFactor Then
                    caUserRecord.TwoFactorEnabled = False
                    caUserRecord.TwoFactorUpdateRequired = False
                    caUserRecord.TwoFactorCode = Nothing
                    caUserRecord.TwoFactorCodeExpiration = Nothing
                    caUserRecord.TwoFactorEmail = Nothing
                    caUserRecord.TwoFactorPhone = Nothing
                    caUserRecord.TwoFactorRequestId = Nothing
                    caUserRecord.TwoFactorUseEmail = False
                    caUserRecord.TwoFactorUseSMS = False
                Else
                    caUserRecord.TwoFactorUpdateRequired = userdetails.TwoFactorUpdateRequired
                End If

                bradeZaContext.SaveChanges()

                ' Without roles in the request the user's roles stay as they are, as for login users above.
                If userdetails.roles IsNot Nothing Then
                ' Here a non-null but empty roles map removes all of the user's roles and child
                ' roles and adds none.
                bradeZaContext.CustomAuthenticationUserRoles.RemoveRange(From f In bradeZaContext.CustomAuthenticationUserRoles Where f.UserId = userid)
                bradeZaContext.CustomAuthenticationUserChildRoles.RemoveRange(From f In bradeZaContext.CustomAuthenticationUserChildRoles Where f.UserId = userid)
                bradeZaContext.SaveChanges()

                For Each item In userdetails.roles
                    ' Roles and child roles are matched the same way as in the login-user branch,
                    ' and Single throws on an unknown name.
                    Dim newRole = bradeZaContext.CustomAuthenticationRoles.Where(Function(t) t.RoleName.Equals(item.Key, StringComparison.InvariantCultureIgnoreCase)).Single
                    Dim newUserRole As New CustomAuthenticationUserRole() With {.UserId = userid, .CustomAuthenticationRoleId = newRole.CustomAuthenticationRoleId}
                    bradeZaContext.CustomAuthenticationUserRoles.Add(newUserRole)
                    bradeZaContext.SaveChanges()

                    'add child roles for this role
                    If item.Value IsNot Nothing Then
                        For Each childrole In item.Value
                            Dim foundChildRole = bradeZaContext.CustomAuthenticationChildRoles.Where(Function(t) t.RoleName.Equals(childrole, StringComparison.InvariantCultureIgnoreCase) And
                                                                                                                  t.CustomAuthenticationRoleId = newUserRole.CustomAuthenticationRoleId).Single
                            Dim newcur As New CustomAuthenticationUserChildRole() With {.CustomAuthenticationChildRoleId = foundChildRole.CustomAuthenticationChildRoleId,
                                .UserId = userid}
                            bradeZaContext.CustomAuthenticationUserChildRoles.Add(newcur)
                            bradeZaContext.SaveChanges()
                        Next
                    End If

                Next
                End If
                bradeZaContext.SaveChanges()
            End Using
        End If
        ' The response echoes the request body rather than the stored record. It therefore shows
        ' untrimmed names and, for client users, the requested PrimaryAdmin value.
        Return Request.CreateResponse(Of CAUpdateUser)(HttpStatusCode.OK, userdetails)

    End Function

End Class
End Namespace
