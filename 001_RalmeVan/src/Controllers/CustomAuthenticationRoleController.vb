' Exposes HTTP endpoints under the CustomAuthenticationRole prefix for listing, creating and
' deleting roles and the child roles attached to them. The two class-level filter attributes apply
' to every action. Each action opens its own RalmeVanDbContext and disposes it before returning.
' Role and child-role names are matched against trimmed stored names without regard to case.
' Creating a role also links it to every existing user. Deleting removes the rows that point at a
' role or child role before removing the row itself.
Imports RalmeVan.Data
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http

Imports System.Web.Http
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
    ''' <summary>
    '''  Custom Authentication Role Controller to manage authentication roles.
    ''' </summary>
    <RoutePrefix("CustomAuthenticationRole")>
    <AuthorizationRequiredCustomAuth()>
    <AdminRoleAccess()>
    Public Class CustomAuthenticationRoleController
        Inherits ApiController

        ''' <summary>
        ''' Gets list of all roles. (Administrator only).
        ''' </summary>
        ''' <returns>A list of roles.</returns>
        <Route("")>
        Public Function GetRole() As Generic.Dictionary(Of String, IEnumerable(Of String))

            ' Keys are trimmed role names. The default Dictionary comparer is case-sensitive, so
            ' two stored names that trim to the same text would make Add throw.
            Dim roleList = New Generic.Dictionary(Of String, IEnumerable(Of String))

            ' The role list and every per-role child query share this one context. AsNoTracking
            ' keeps the read-only entities out of its change tracker.
            Using ctx As New RalmeVanDbContext
                ' ToList materialises all roles before the loop, so the child-role queries below
                ' run while no other reader is still open.
                Dim roles = (From t In ctx.CustomAuthenticationRoles.AsNoTracking()
                             Select t).ToList()
                For Each role In roles

                    ' Runs one extra query per role. With 5 roles, the method issues 6 database
                    ' queries in total.
                    Dim childRoles = (From t In ctx.CustomAuthenticationChildRoles.AsNoTracking()
                                      Where t.CustomAuthenticationRoleId = role.CustomAuthenticationRoleId
                                      Select t.RoleName.Trim()).ToList()
                    ' A role with no child roles still gets an entry, mapped to an empty list.
                    roleList.Add(role.RoleName.Trim(), childRoles)
                Next
            End Using
            Return roleList
        End Function
        ''' <summary>
        ''' Gets a role and its child roles. (Administrator only).
        ''' </summary>
        ''' <param name="Role">Role name.</param>
        ''' <returns>The role with its child roles.</returns>
        <Route("{Role}")>
        Public Function GetRole(Role As String) As KeyValuePair(Of String, IEnumerable(Of String))
            ' Returning from inside Using still disposes the context. The child-role list has
            ' already been materialised by ToList at that point.
            Using ctx As New RalmeVanDbContext
                ' Stored names are trimmed before comparison, but the Role argument is compared
                ' exactly as it arrives from the route. SingleOrDefault throws rather than
                ' returning Nothing when more than one role matches.
                Dim roleFound = (From t In ctx.CustomAuthenticationRoles.AsNoTracking()
                                 Where t.RoleName.Trim().Equals(Role, StringComparison.InvariantCultureIgnoreCase)).SingleOrDefault()
                If roleFound Is Nothing Then
                    ' Throwing HttpResponseException makes Web API send this 404 response instead
                    ' of a normal return value.
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Role not found."))
                End If

                ' Child roles are found by the parent's id rather than its name, so renaming the
                ' parent does not detach them.
                Dim childRoles = (From t In ctx.CustomAuthenticationChildRoles.AsNoTracking()
                                  Where t.CustomAuthenticationRoleId = roleFound.CustomAuthenticationRoleId
                                  Select t.RoleName.Trim()).ToList()
                ' The returned pair uses the stored, trimmed name, not the caller's spelling. For
                ' example, a request for "admin" can return the key "Admin".
                Return New KeyValuePair(Of String, IEnumerable(Of String))(roleFound.RoleName.Trim(), childRoles)
            End Using
        End Function

        ''' <summary>
        ''' Creates a new authentication role (Administrator only).
        ''' </summary>
        ''' <param name="Role">Role name.</param>
        ''' <returns>Status message</returns>
        <Route("{Role}")>
        Public Function PostRole(Role As String)

            ' validate the parameters
            If String.IsNullOrWhiteSpace(Role) Then
                ' Rejects null, empty or all-space names before any database work.
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Role is required."))
            End If

            Using ctx As New RalmeVanDbContext()

                ' Check if the role name exist
                Dim rolelist = (From t In ctx.CustomAuthenticationRoles Where t.RoleName.Trim().Equals(Role.Trim(), StringComparison.InvariantCultureIgnoreCase))
                ' Count runs as a separate query. A name such as " Admin " collides with a stored
                ' "admin" because both sides are trimmed and compared case-insensitively.
                If rolelist.Count > 0 Then
                    ' A conflict is returned as a response, not thrown, so nothing is written.
                    Return Request.CreateResponse(HttpStatusCode.Conflict, New HttpError("Role exist."))
                End If

                ' The name is stored trimmed, which keeps it consistent with the trimmed lookups
                ' elsewhere in the controller.
                Dim customAuthenticationRole = New CustomAuthenticationRole
                customAuthenticationRole.RoleName = Role.Trim()
                ctx.CustomAuthenticationRoles.Add(customAuthenticationRole)
                ' Saving here writes the role before the user links are built, so its
                ' CustomAuthenticationRoleId can be read for them.
                ctx.SaveChanges()
                ' Every existing user receives the new role. With 3 users, the loop adds 3
                ' CustomAuthenticationUserRole rows.
                Dim users = (From t In ctx.CustomAuthenticationUsers Select t).ToList()
                For Each user As CustomAuthenticationUser In users
                    Dim customAuthenticationUserRole = New CustomAuthenticationUserRole
                    customAuthenticationUserRole.CustomAuthenticationRoleId =
                        customAuthenticationRole.CustomAuthenticationRoleId
                    customAuthenticationUserRole.UserId = user.UserId
                    ctx.CustomAuthenticationUserRoles.Add(customAuthenticationUserRole)
                Next
                ' All user links are written by this single second SaveChanges call. If it fails,
                ' the role from the first save remains stored.
                ctx.SaveChanges()
            End Using
            ' The 201 body echoes the trimmed name.
            Return Request.CreateResponse(HttpStatusCode.Created, Role.Trim())
        End Function
        ''' <summary>
        ''' Creates a new child role for a base role (Administrator only).
        ''' </summary>
        ''' <param name="Role">Role Name.</param>
        ''' <param name="ChildRole">Child role.</param>
        ''' <returns>Status message</returns>
        <Route("{Role}/{ChildRole}")>
        Public Function PostRole(Role As String, ChildRole As String)

            ' validate the parameters
            If String.IsNullOrWhiteSpace(Role) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Role is required."))
            End If
            ' Both route segments must be non-blank before the database is touched.
            If String.IsNullOrWhiteSpace(ChildRole) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ChildRole is required."))
            End If

            Using ctx As New RalmeVanDbContext()

                ' Check if the role name exist
                Dim rolelist = (From t In ctx.CustomAuthenticationRoles Where t.RoleName.Trim().Equals(Role.Trim(), StringComparison.InvariantCultureIgnoreCase))
                ' Unlike the GET actions, the Role argument is trimmed before the case-insensitive
                ' match.
                If rolelist.Count() = 0 Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Role not found."))
                End If
                ' Single executes the query again. It throws if more than one stored role matches
                ' the name.
                Dim roleId = rolelist.Single().CustomAuthenticationRoleId
                ' Child-role names need only be unique within one parent. The same name may exist
                ' under a different role.
                Dim customAuthenticationChildRole = (From t In ctx.CustomAuthenticationChildRoles
                                                     Where t.RoleName.Trim().Equals(ChildRole.Trim(), StringComparison.InvariantCultureIgnoreCase) And
                                                     t.CustomAuthenticationRoleId = roleId)
                ' An existing child with the same trimmed name under this role yields 409 and no
                ' insert.
                If customAuthenticationChildRole.Count > 0 Then
                    Return Request.CreateResponse(HttpStatusCode.Conflict, New HttpError("Child role exist."))
                End If
                Dim newChildRole = New CustomAuthenticationChildRole
                newChildRole.RoleName = ChildRole.Trim()
                newChildRole.CustomAuthenticationRoleId = roleId
                ctx.CustomAuthenticationChildRoles.Add(newChildRole)
                ctx.SaveChanges()
            End Using
            ' The 201 body is the trimmed parent and child names as a key/value pair.
            Return Request.CreateResponse(HttpStatusCode.Created, New KeyValuePair(Of String, String)(Role.Trim(), ChildRole.Trim()))
        End Function

        ''' <summary>
        ''' Delete a role assigned to users and its child roles (Administrator only).
        ''' </summary>
        ''' <param name="Role">Role name.</param>
        ''' <returns>Status</returns>
        <Route("{Role}")>
        Public Function DeleteMasterRole(Role As String)

            If String.IsNullOrWhiteSpace(Role) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Role is required."))
            End If
            Using ctx As New RalmeVanDbContext
                ' Role is matched as given, without trimming, against trimmed stored names.
                Dim RoleFound = (From t In ctx.CustomAuthenticationRoles Where t.RoleName.Trim().Equals(Role, StringComparison.InvariantCultureIgnoreCase)).SingleOrDefault()
                If RoleFound Is Nothing Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Role not found."))
                End If
                ' Removal runs in a fixed order: user links, then child roles, then the role
                ' itself. Each step is saved before the next, so every reference to the role is
                ' gone before it is removed.
                Dim roleId = RoleFound.CustomAuthenticationRoleId
                'remove user role
                Dim customAuthenticationUserRoles = (From t In ctx.CustomAuthenticationUserRoles Where t.CustomAuthenticationRoleId = roleId).ToList()
                ' RemoveRange on an empty list is harmless, so a role with no users passes
                ' straight through.
                ctx.CustomAuthenticationUserRoles.RemoveRange(customAuthenticationUserRoles)
                ctx.SaveChanges()
                'remove childRole
                Dim CustomAuthenticationChildRoles = (From t In ctx.CustomAuthenticationChildRoles Where t.CustomAuthenticationRoleId = RoleFound.CustomAuthenticationRoleId)
                ' Child-role rows are loaded and removed only when at least one exists.
                If CustomAuthenticationChildRoles.Count > 0 Then
                    ctx.CustomAuthenticationChildRoles.RemoveRange(CustomAuthenticationChildRoles)
                    ctx.SaveChanges()
                End If
                'remove parent role
                ctx.CustomAuthenticationRoles.Remove(RoleFound)
                ' This final save deletes the role row itself, after everything pointing at it has
                ' already been removed.
                ctx.SaveChanges()
            End Using
            ' The 200 body echoes the trimmed requested name, not the stored one.
            Return Request.CreateResponse(HttpStatusCode.OK, Role.Trim())
        End Function

        ''' <summary>
        ''' Delete a child role user roles. (Administrator only).
        ''' </summary>
        ''' <param name="Role">Role name.</param>
        ''' <param name="ChildRole">Child role name.</param>
        ''' <returns>Status</returns>
        <Route("{Role}/{ChildRole}")>
        Public Function DeleteChildRole(Role As String, ChildRole As String)
            ' Only Role is checked for blankness here. ChildRole goes straight into the lookup.
            If String.IsNullOrWhiteSpace(Role) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Role is required."))
            End If
            Using ctx As New RalmeVanDbContext
                Dim RoleFound = (From t In ctx.CustomAuthenticationRoles Where t.RoleName.Trim().Equals(Role, StringComparison.InvariantCultureIgnoreCase)).SingleOrDefault()
                If RoleFound Is Nothing Then
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Role not found."))
                End If
                ' The child role must belong to the matched parent. FirstOrDefault takes the first
                ' match if several exist.
                Dim CustomAuthenticationChildRole = (From t In ctx.CustomAuthenticationChildRoles Where t.RoleName.Trim().Equals(ChildRole, StringComparison.InvariantCultureIgnoreCase) And t.CustomAuthenticationRoleId = RoleFound.CustomAuthenticationRoleId).FirstOrDefault()
                If CustomAuthenticationChildRole IsNot Nothing Then
                    Dim customAuthenticationUserChildRole = (From t In ctx.CustomAuthenticationUserChildRoles Where t.CustomAuthenticationChildRoleId = CustomAuthenticationChildRole.CustomAuthenticationChildRoleId).ToList()
                    ' Links from users to this child role are deleted and saved before the child
                    ' role itself.
                    ctx.CustomAuthenticationUserChildRoles.RemoveRange(customAuthenticationUserChildRole)
                    ctx.SaveChanges()
                    ctx.CustomAuthenticationChildRoles.Remove(CustomAuthenticationChildRole)
                    ctx.SaveChanges()
                Else
                    ' A missing child under an existing parent gives its own 404 message, which
                    ' tells the caller which name failed to match.
                    Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Child Role not found."))
                End If
            End Using
            ' On success the body is the trimmed parent name only, without the child name.
            Return Request.CreateResponse(HttpStatusCode.OK, Role.Trim())
        End Function
    End Class
End Namespace
