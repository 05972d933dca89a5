' Authenticates a login request against two user stores and returns either a session token with
' user and partner details or a two-factor response. A username known to ASP.NET Identity is
' checked by password with lockout counting. It is then mapped through CustomAuthenticationUsers
' to a partner whose data centers are checked for suspended marketplace subscriptions. Any other
' username is looked up as a non-deleted client user joined to its client and partner, and its
' password is checked by the QuadaRix SOAP service for the client's data center. Both paths log
' each outcome through CustomAuthenticationLog and report failure by throwing
' HttpResponseException with status 401.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Entity
Imports System.Linq
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Cors
Imports System.Web.Http.Controllers
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports System.Web.Http.ModelBinding
Imports RalmeVan.authServices
Imports RalmeVan.CustomAuthentication
Imports RalmeVan.CustomAuthentication.Session
Imports RalmeVan.Helpers
Imports RalmeVan.Helpers.Marketplace
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Controllers
    Partial Public Class CustomAuthenticationUserController
        Inherits ApiController

        ''' <summary>
        ''' The return type is Object so one action can send back either a CAUserDetails with a
        ''' token or a TwoFactorAuthResponse without one.
        ''' </summary>
        <RalmeVan.WebApi.ActionFilters.AdminRoleAccess()>
        <RalmeVan.WebApi.ActionFilters.ReadWriteAccess()>
        <Route("Authenticate")>
        Public Function Authenticate(<FromBody()> authUser As AuthenticateUser) As Object
            ' Both managers share one IdentityDbContext, and all three are disposed however the
            ' method leaves, whether by Return or by a thrown HttpResponseException.
            Using identityDB As New IdentityDbContext,
                userManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(identityDB)),
                roleManager As New RoleManager(Of IdentityRole)(New RoleStore(Of IdentityRole)(identityDB))
            ' These settings apply only to this manager instance, so every request sets them
            ' again. Once the failures recorded by AccessFailed reach 5, the account gets a
            ' lockout end 30 minutes ahead.
            userManager.DefaultAccountLockoutTimeSpan = TimeSpan.FromMinutes(30)
            userManager.MaxFailedAccessAttemptsBeforeLockout = 5
            ' This lookup picks the branch: a name that exists in Identity stays on this path even
            ' with a wrong password and never reaches the client-user lookup below.
            Dim _user As IdentityUser = userManager.FindByName(authUser.Username)
            If _user IsNot Nothing Then
                ' Find checks name and password together; Nothing here means the password was
                ' wrong, which the Else branch counts as a failed attempt.
                Dim _IDUser As IdentityUser = userManager.Find(authUser.Username, authUser.Password)
                If _IDUser IsNot Nothing Then
                    Using db As New RalmeVanDbContext
                        ' Materialised with ToList so Count and Single work on memory. With no row
                        ' the user has no custom-auth mapping; with two or more rows, Single
                        ' throws.
                        Dim result = db.CustomAuthenticationUsers.AsNoTracking.Where(Function(t) t.UserId = _IDUser.Id).ToList
                        ' PartnerId 0 is only used for the log entry written just below when no
                        ' mapping row exists.
                        Dim _PartnerId As Integer = If(result.Count = 0, 0, result.Single.PartnerId)
                        If result.Count = 0 Then
                            CustomAuthenticationLog.Write(_PartnerId, authUser.Username, CustomAuthenticationLog.Action.InvalidUsernamePassword, "", authUser.UserIPAddress, authUser.UserAgentString)
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username or password not valid."))
                        End If
                        ' Lockout is checked only after a correct password. A locked account with
                        ' the right password therefore gets the lockout message, and its failure
                        ' count is not reset.
                        If userManager.IsLockedOut(_IDUser.Id) Then
                            CustomAuthenticationLog.Write(_PartnerId, authUser.Username, CustomAuthenticationLog.Action.AccountLocked, "", authUser.UserIPAddress, authUser.UserAgentString)
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "This account is currently locked out."))
                        End If
                        ' Clearing the count here means earlier failures do not carry over toward
                        ' the limit of 5 after a successful login.
                        userManager.ResetAccessFailedCount(_IDUser.Id)
                        Dim _userDetail As New CustomAuthentication.CAUserDetails
                        _userDetail.User = New CustomAuthentication.CAUser
                        _userDetail.APISupportInfo = Utilities.GetPartnerAPISupportInfo(_PartnerId)
                        ' Single throws if the partner id has no reseller row or more than one.
                        Dim _PartnerCode = (From t In db.dradario_Reseller.AsNoTracking Where t.ID = _PartnerId Select t.ResellerCode).Single
                        _userDetail.PartnerDetails = Utilities.GetPartnerDetails(0, _PartnerCode).First
                        'Suspension check
                        Dim suspendedDeployments As New Dictionary(Of Integer, String)
                        For Each _dc In _userDetail.PartnerDetails.DataCenters
                            Dim vid As Integer? = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(_dc, StringComparison.InvariantCultureIgnoreCase) Select t.DataCenterId).FirstOrDefault
                            If vid IsNot Nothing Then
                                ' Only the first subscription found for the data center is read,
                                ' and its Suspended flag alone decides.
                                Dim suspendedDeployment = (From t In db.MarketplaceSubscriptions.AsNoTracking Where t.DataCenterId = vid).FirstOrDefault
                                If suspendedDeployment IsNot Nothing AndAlso suspendedDeployment.Suspended Then
                                    ' Keyed by data center id, so two codes that resolve to the
                                    ' same id would make Add throw.
                                    suspendedDeployments.Add(vid.Value, _dc)
                                End If
                            End If
                        Next
                        ' When nothing is suspended, SuspendedDeployments is left unset rather
                        ' than given an empty list.
                        If suspendedDeployments.Count > 0 Then
                            _userDetail.SuspendedDeployments = New List(Of CustomAuthentication.SuspendedDeployment)
                            Dim _azureHelper As New Helpers.Marketplace.Azure
                            For Each suspendedDeployment In suspendedDeployments
                                Dim temp As New CustomAuthentication.SuspendedDeployment
                                temp.dataCenterCode = suspendedDeployment.Value
                                temp.message = _azureHelper.getSuspendedStatusDetail(suspendedDeployment.Key)
                                _userDetail.SuspendedDeployments.Add(temp)
                            Next
                        End If
                        'If two-factor authentication needs to be actively checked, do it
                        If result.Single.TwoFactorUpdateRequired = False And result.Single.TwoFactorEnabled = True Then
                            Dim requestId As String = ""
                            ' requestId starts empty and is returned to the caller as RequestId.
                            ' Any non-blank msg counts as a send failure and becomes the 401 body.
                            Dim msg As String = TwoFactorAuth.SendTwoFactorCode(_IDUser.Id, requestId, authUser.Username)
                            If Not String.IsNullOrWhiteSpace(msg) Then
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, msg))
                            End If
                            ' No token is issued here, and of the details gathered above only
                            ' APISupportInfo goes into this response.
                            Return New CustomAuthentication.TwoFactorAuthResponse With {.PartnerCode = _PartnerCode, .RequestId = requestId, .TwoFactorEnabled = True, .TwoFactorUpdateRequired = result.Single.TwoFactorUpdateRequired, .APISupportInfo = _userDetail.APISupportInfo}
                        ElseIf result.Single.TwoFactorUpdateRequired = True Then
                            Return New CustomAuthentication.TwoFactorAuthResponse With {.PartnerCode = _PartnerCode, .RequestId = "", .TwoFactorEnabled = False, .TwoFactorUpdateRequired = True, .APISupportInfo = _userDetail.APISupportInfo}
                        End If
                        'Everything is in order so now the token is create and then returned
                        _userDetail.token = New CustomAuthentication.TokenDetails()
                        Dim Token As authServices.TokenServices = New authServices.TokenServices()
                        ' The token is bound to the Identity user id and to the partner code taken
                        ' from PartnerDetails rather than from _PartnerCode.
                        Dim NewToken As authServices.TokenServices.TokenEntity = Token.GenerateToken(_IDUser.Id, _userDetail.PartnerDetails.PartnerCode, Nothing)
                        _userDetail.token.Token = NewToken.AuthToken
                        _userDetail.token.TokenExpiresOn = NewToken.ExpiresOn
                        ' Set before GetUser runs, as on the client-user path.
                        GetUserPartnerId = _PartnerId
                        _userDetail.User = GetUser(authUser.Username)
                        CustomAuthenticationLog.Write(_PartnerId, authUser.Username, CustomAuthenticationLog.Action.Authenticated, "", authUser.UserIPAddress, authUser.UserAgentString)
                        Return _userDetail
                    End Using
                Else
                    ' Only a wrong password for an existing Identity user increments the failed
                    ' count. No partner is known yet, so 0 is logged.
                    userManager.AccessFailed(_user.Id)
                    CustomAuthenticationLog.Write(0, authUser.Username, CustomAuthenticationLog.Action.InvalidUsernamePassword, "", authUser.UserIPAddress, authUser.UserAgentString)
                    ' Same message as a missing mapping, so the caller cannot tell which check
                    ' failed.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username or password not valid."))
                End If
            Else
                'The user account may be an actual client user, so it is looked up together with its client and partner
                Using db As New RalmeVanDbContext
                    Dim _dradario_ClientUsersQuery As IQueryable(Of Data.dradario_ClientUsers) = (From t In db.dradario_ClientUsers.AsNoTracking)
                    Dim _dradario_ResellerClientsQuery As IQueryable(Of Data.dradario_ResellerClients) = (From t In db.dradario_ResellerClients.AsNoTracking)
                    ' Each match keeps tUser, tClient and tPartner together. Deleted users are
                    ' excluded, and the name comparison is case-insensitive.
                    Dim _dradario_ClientUsersAndResellerClients = (From tUser In _dradario_ClientUsersQuery
                                                               Join tClient In _dradario_ResellerClientsQuery On tUser.ClientID Equals tClient.ID
                                                               Join tPartner In db.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tPartner.ID
                                                               Where (tUser.UserName.Equals(authUser.Username, StringComparison.InvariantCultureIgnoreCase)) And (tUser.Deleted = False)
                        ).ToList
                    If _dradario_ClientUsersAndResellerClients.Count > 0 Then
                        ' Single throws if more than one non-deleted client user has this name.
                        ' The id is turned into a string to match
                        ' CustomAuthenticationUsers.UserId.
                        Dim _clientUserId As String = _dradario_ClientUsersAndResellerClients.Single.tUser.ID.ToString
                        ' This stays an unmaterialised query, so each Count and Single below runs
                        ' it against the database again.
                        Dim result = db.CustomAuthenticationUsers.Where(Function(t) t.UserId = _clientUserId)
                        If result.Count = 0 Then
                            CustomAuthenticationLog.Write(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID, authUser.Username, CustomAuthenticationLog.Action.InvalidUsernamePassword, "", authUser.UserIPAddress, authUser.UserAgentString)
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username or password not valid."))
                        End If
                        'Authenticate user
                        Dim _cwManager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(_dradario_ClientUsersAndResellerClients.Single.tClient.DataCenter)
                        Dim _authenticate As Boolean
                        ' The channel is closed on success and aborted on any exception before
                        ' rethrowing. Close on a faulted channel would itself throw and hide the
                        ' original error.
                        Try
                            _authenticate = _cwManager.AuthenticateUser(QuadaRixWS.GetAuthToken2(_dradario_ClientUsersAndResellerClients.Single.tClient.DataCenter), authUser.Username, authUser.Password)
                            _cwManager.Close()
                        Catch
                            _cwManager.Abort()
                            Throw
                        End Try
                        ' False means the QuadaRix service rejected the credentials; that case is
                        ' logged with the partner id and answered with the generic 401.
                        If _authenticate Then
                            'Once the user identity is confirmed, we create a new token for them to use while this session is active
                            Dim _userDetail As New CustomAuthentication.CAUserDetails
                            _userDetail.User = New CustomAuthentication.CAUser
                            ' Partner, client and user details are all loaded before the
                            ' two-factor check, so they are fetched even when a two-factor
                            ' response is returned instead.
                            _userDetail.APISupportInfo = Utilities.GetPartnerAPISupportInfo(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID)
                            _userDetail.PartnerDetails = Utilities.GetPartnerDetails(0, _dradario_ClientUsersAndResellerClients.Single.tPartner.ResellerCode).First
                            _userDetail.ClientDetails = Helpers.Client.GetClient(_dradario_ClientUsersAndResellerClients.Single.tClient.ClientCode, True)
                            GetUserPartnerId = _dradario_ClientUsersAndResellerClients.Single.tPartner.ID
                            'The user identity is first confirmed so querying the specified user profile becomes safe.
                            _userDetail.User = GetUser(authUser.Username)
                            'If two-factor authentication needs to be actively checked, do it
                            If result.Single.TwoFactorUpdateRequired = False And result.Single.TwoFactorEnabled = True Then
                                Dim requestId As String = ""
                                ' The client user id string is passed as the user id, matching the
                                ' UserId used for the CustomAuthenticationUsers lookup.
                                Dim msg As String = TwoFactorAuth.SendTwoFactorCode(_clientUserId, requestId, authUser.Username)
                                If Not String.IsNullOrWhiteSpace(msg) Then
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, msg))
                                End If
                                ' APISupportInfo is fetched again here instead of reusing the
                                ' value already stored in _userDetail.
                                Return New CustomAuthentication.TwoFactorAuthResponse With {.PartnerCode = _dradario_ClientUsersAndResellerClients.Single.tPartner.ResellerCode, .RequestId = requestId, .TwoFactorEnabled = True, .TwoFactorUpdateRequired = result.Single.TwoFactorUpdateRequired, .APISupportInfo = Utilities.GetPartnerAPISupportInfo(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID)}
                            ElseIf result.Single.TwoFactorUpdateRequired = True Then
                                Return New CustomAuthentication.TwoFactorAuthResponse With {.PartnerCode = _dradario_ClientUsersAndResellerClients.Single.tPartner.ResellerCode, .RequestId = "", .TwoFactorEnabled = False, .TwoFactorUpdateRequired = True, .APISupportInfo = Utilities.GetPartnerAPISupportInfo(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID)}
                            End If
                            'Everything is in order so now the token is create and then returned
                            _userDetail.token = New CustomAuthentication.TokenDetails()
                            Dim Token As authServices.TokenServices = New authServices.TokenServices()
                            ' The token is bound to the client user id and to the reseller code
                            ' from the joined partner row.
                            Dim NewToken As authServices.TokenServices.TokenEntity = Token.GenerateToken(_clientUserId, _dradario_ClientUsersAndResellerClients.Single.tPartner.ResellerCode, Nothing)
                            _userDetail.token.Token = NewToken.AuthToken
                            _userDetail.token.TokenExpiresOn = NewToken.ExpiresOn
                            CustomAuthenticationLog.Write(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID, authUser.Username, CustomAuthenticationLog.Action.Authenticated, "", authUser.UserIPAddress, authUser.UserAgentString)
                            Return _userDetail
                        Else
                            CustomAuthenticationLog.Write(_dradario_ClientUsersAndResellerClients.Single.tPartner.ID, authUser.Username, CustomAuthenticationLog.Action.InvalidUsernamePassword, "", authUser.UserIPAddress, authUser.UserAgentString)
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username or password not valid."))
                        End If
                    Else
                        ' No matching client user either, so the attempt is logged with partner 0
                        ' and the same generic message as every other credential failure.
                        CustomAuthenticationLog.Write(0, authUser.Username, CustomAuthenticationLog.Action.InvalidUsernamePassword, "", authUser.UserIPAddress, authUser.UserAgentString)
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username or password not valid."))
                    End If
                End Using
            End If
            End Using
        End Function

    End Class
End Namespace
