Imports System.Net
Imports System.Net.Http
Imports System.Web
Imports System.Web.Http
Imports System.Web.Security
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Controllers
    ''' <summary>
    ''' Manages the API accounts that belong to the signed-in partner and to the partners under it.
    ''' It can create an account, issue new credentials for an existing one, and list them all. Each
    ''' action reads the caller's partner id from the Token header through TokenServices and builds
    ''' an ASP.NET Identity UserManager over an IdentityDbContext. It then writes or reads the
    ''' matching APIUser row in RalmeVanDbContext. The identity user and the APIUser row are linked
    ''' only by UserId, so the identity user is created first and its Id is then stored on the new
    ''' row. Create and reset both return a new plain password and API key.
    ''' </summary>
    <RoutePrefix("APIUser")>
    <MasterPartnerAccess>
    <ReadWriteAccess>
    <AuthorizationRequired>
    Public Class APIUserController
        Inherits System.Web.Http.ApiController

        ' POST: PostAPIUser
        <Route("")>
        Public Function PostAPIUser(<FromBody()> ByVal newAPIUser As APIUser.newAPIUser)

            'Gather the PartnerId of the signed in user.
            Dim _tokenController As New TokenServices
            ' GetValues throws if there is no Token header, and Single throws if the header has
            ' more than one value, so the request fails before any validation runs.
            Dim _PartnerId As Integer = _tokenController.GetPartnerId(Request.Headers.GetValues("Token").Single)

            'Ensure Partner Code given is a valid Partner Code that either is their own or is one of their Subs.
            If Not String.IsNullOrWhiteSpace(newAPIUser.PartnerCode) AndAlso Not Validators.Partner.isValidPartner(_PartnerId, newAPIUser.PartnerCode) Then
                ' The checks run in order and only the first failure is reported. A blank
                ' PartnerCode skips the partner check and later falls back to the caller's own
                ' partner id.
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested partner code is not valid."))

                'Ensure a Username is included.
            ElseIf String.IsNullOrWhiteSpace(newAPIUser.Username) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Username is required."))

                'Ensure CreatedBy is included.
            ElseIf String.IsNullOrWhiteSpace(newAPIUser.CreatedBy) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            End If

            Dim _entity As New IdentityDbContext()
            Dim _manager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(_entity))
            ' The context and the manager are disposed when the request ends, not when this method
            ' returns, so they stay usable for every later call in this action.
            Request.RegisterForDispose(_entity)
            Request.RegisterForDispose(_manager)
            ' New users get lockout enabled, so repeated failed sign-ins can lock them. PUTAPIUser
            ' is what clears that lock.
            _manager.UserLockoutEnabledByDefault = True
            Dim _user As New IdentityUser

            _user.UserName = newAPIUser.Username
            _user.LockoutEnabled = True

            'Then create the user.
            Dim _result As IdentityResult = _manager.Create(_user)

            'If complete user creation, add the password and return the password. Otherwise, return the first error.
            If _result.Succeeded Then
                'Generate password
                Dim _password As String = Membership.GeneratePassword(12, 5)
                ' Removing the hyphens turns the 36-character GUID text into 32 hex characters.
                Dim _APIKey As String = Guid.NewGuid.ToString.Replace("-", "")

                'Remove password generartion and lockout from account creation.
                _manager.RemovePassword(_user.Id)
                ' The user was created without a password. This stores a hash of the 12-character
                ' value from Membership.GeneratePassword, which has at least 5 non-alphanumeric
                ' characters.
                _manager.AddPassword(_user.Id, _password)
                ' This role is what sets the account apart as a partner API user.
                _manager.AddToRole(_user.Id, "PartnerAPIUser")

                Using _context As New RalmeVanDbContext
                    Dim _newAPIUser As New RalmeVan.Data.APIUser
                    _newAPIUser.APIKey = _APIKey
                    _newAPIUser.CreatedBy = newAPIUser.CreatedBy
                    _newAPIUser.CreatedDate = Date.UtcNow
                    _newAPIUser.UserId = _user.Id
                    _newAPIUser.ReadOnly = newAPIUser.ReadOnly

                    If Not String.IsNullOrWhiteSpace(newAPIUser.PartnerCode) Then
                        ' The code already passed isValidPartner above, so it belongs to the
                        ' caller or to one of its sub-partners.
                        _newAPIUser.PartnerID = Utilities.GetPartnerId(newAPIUser.PartnerCode)
                    Else
                        _newAPIUser.PartnerID = _PartnerId
                    End If

                    _context.APIUsers.Add(_newAPIUser)
                    _context.SaveChanges()
                End Using

                ' The plain password is not stored anywhere by this code, so this 201 response is
                ' the only place the client gets it.
                Dim _password_APIKey As New APIUser.APIUserResult
                _password_APIKey.APIKey = _APIKey
                _password_APIKey.Password = _password
                Return Request.CreateResponse(HttpStatusCode.Created, _password_APIKey)
            Else
                ' Only the first identity error is sent back, for example a duplicate username, as
                ' a 400.
                Return Request.CreateResponse(HttpStatusCode.BadRequest, _result.Errors(0))
            End If
        End Function

        ' PUT: PutAPIUser
        <Route("{Username}")>
        Public Function PUTAPIUser(<FromUri()> ByVal Username As String, <FromUri()> ByVal UpdatedBy As String)
            'Gather the PartnerId of the signed in user.
            Dim _tokenController As New TokenServices
            Dim _PartnerId As Integer = _tokenController.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' The required-field checks run before the ownership check, so a blank Username never
            ' reaches isValidPartnerAPIUser.
            If String.IsNullOrWhiteSpace(Username) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Username is required."))
            End If

            If String.IsNullOrWhiteSpace(UpdatedBy) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))
            End If

            'Ensure Username is valid Username that either is their own or is one of their Subs.
            If Not Validators.User.isValidPartnerAPIUser(_PartnerId, Username) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested username is not valid."))
            End If

            Dim _entity As New IdentityDbContext()
            Dim _manager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(_entity))
            Request.RegisterForDispose(_entity)
            Request.RegisterForDispose(_manager)
            ' FindByName returns Nothing for an unknown name, which leads to the 404 branch.
            Dim _user As IdentityUser = _manager.FindByName(Username)
            If Not _user Is Nothing Then
                'Generate password and API key
                Dim _password As String = Membership.GeneratePassword(12, 5)
                Dim _APIKey As String = Guid.NewGuid.ToString.Replace("-", "")

                'Remove password generartion and lockout from account creation.
                _manager.RemovePassword(_user.Id)
                _manager.AddPassword(_user.Id, _password)
                ' Clearing the lockout end date and resetting the failed-access count also unlocks
                ' an account that was locked out.
                _manager.SetLockoutEndDate(_user.Id, Nothing)
                _manager.ResetAccessFailedCount(_user.Id)

                Using _context As New RalmeVanDbContext
                    'Update user's API key
                    _context.APIUsers.Single(Function(t) t.UserId = _user.Id).APIKey = _APIKey
                    ' Each Single queries again but gets back the same tracked entity, so all
                    ' three changes are saved together. Single throws if the UserId has no APIUser
                    ' row or more than one.
                    _context.APIUsers.Single(Function(t) t.UserId = _user.Id).UpdatedBy = UpdatedBy
                    _context.APIUsers.Single(Function(t) t.UserId = _user.Id).UpdatedDate = Date.UtcNow
                    _context.SaveChanges()
                End Using

                Dim _password_APIKey As New APIUser.APIUserResult
                _password_APIKey.APIKey = _APIKey
                _password_APIKey.Password = _password
                ' The reset answers 200 with the same result shape that creation returns with 201.
                Return Request.CreateResponse(HttpStatusCode.OK, _password_APIKey)
            Else
                Return Request.CreateResponse(HttpStatusCode.NotFound, Username & " not found.")
            End If
        End Function

        ' GET: GETAPIUser
        <Route("")>
        Public Function GETAPIUser() As List(Of APIUser.APIUserInfo)

            'Gather the PartnerId of the signed in user.
            Dim _tokenController As New TokenServices
            Dim _PartnerId As Integer = _tokenController.GetPartnerId(Request.Headers.GetValues("Token").Single)

            Dim _entity As New IdentityDbContext()
            Dim _manager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(_entity))
            Request.RegisterForDispose(_entity)
            Request.RegisterForDispose(_manager)
            Dim _response As New List(Of APIUser.APIUserInfo)
            Using _context As New RalmeVanDbContext
                ' This joins each APIUser to its partner record and keeps rows where the partner
                ' is the caller or lists the caller as MasterPartner. The loop variable is typed
                ' Object, so user.t and user.tPartner are resolved late-bound.
                For Each user As Object In (From t In _context.APIUsers Join
                                     tPartner In _context.dradario_Reseller On t.PartnerID Equals tPartner.ID
                                  Where tPartner.ID = _PartnerId Or tPartner.MasterPartner = _PartnerId)
                    Dim _APIUsers As New APIUser.APIUserInfo
                    ' This makes one identity lookup per listed account.
                    Dim _apiCred As IdentityUser = _manager.FindById(user.t.UserId)
                    ' IsLockedOut is true only while lockout is enabled and the lockout end date
                    ' is still in the future.
                    If _manager.IsLockedOut(_apiCred.Id) Then
                        _APIUsers.AccountLocked = True
                    Else
                        _APIUsers.AccountLocked = False
                    End If
                    _APIUsers.PartnerCode = user.tPartner.ResellerCode
                    _APIUsers.PartnerName = user.tPartner.CompanyName
                    _APIUsers.ReadOnly = user.t.ReadOnly
                    _APIUsers.Username = _apiCred.UserName
                    _response.Add(_APIUsers)
                Next
                ' If no rows match, the result is an empty list, not an error.
                Return _response
            End Using
        End Function
    End Class
End Namespace
