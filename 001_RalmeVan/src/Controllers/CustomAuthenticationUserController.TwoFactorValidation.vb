' Checks a pending two-factor code against the stored encrypted one, keyed by the request id from
' a login step. On success it clears the pending state on the user row and saves it, then builds
' user details with partner support info, partner details and a fresh auth token. The user is then
' resolved either through ASP.NET Identity or, failing that, as a reseller client user. Two log
' entries record the validation and the authentication.
Option Explicit On
Option Strict On

Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports Microsoft.AspNet.Identity
Imports RalmeVan.CustomAuthentication

Namespace Controllers

    Partial Public Class CustomAuthenticationUserController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Both action filters run before the body, so only callers they admit reach the lookup.
        ''' </summary>
        <Route("TwoFactor/Validate")>
        <WebApi.ActionFilters.ReadWriteAccess()>
        <WebApi.ActionFilters.AdminRoleAccess()>
        Public Function ValidateTwoFactor(<FromUri()> RequestId As String, <FromBody()> TwoFactorCode As TwoFactorCode) As CAUserDetails
            Dim requestId_ As String = RequestId

            If String.IsNullOrWhiteSpace(requestId_) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Username is required."))
            End If

            If String.IsNullOrWhiteSpace(TwoFactorCode.ntr) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "TwoFactorCode is required."))
            End If

            Using model As New RalmeVan.Data.RalmeVanDbContext

                Dim UserId As String = ""

                ' Read without tracking just to find the owning user. Finding no match gives 401
                ' rather than 400.
                Dim CustomAuthenticationUserList = (From t In model.CustomAuthenticationUsers.AsNoTracking
                                                    Where t.TwoFactorRequestId = requestId_).ToList

                If CustomAuthenticationUserList.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "RequestId not found."))
                End If

                ' Single throws if two users share the same request id, so a duplicate surfaces as
                ' an exception rather than a choice between them.
                UserId = CustomAuthenticationUserList.Single.UserId

                ' Loaded with tracking, unlike the list above, so the field changes below are
                ' written by SaveChanges.
                Dim CustomAuthenticationUser = model.CustomAuthenticationUsers.Single(Function(t) t.UserId = UserId)

                Dim PartnerId As Integer = CustomAuthenticationUser.PartnerId

                Dim encrypt As New RalmeVan.Helpers.encryptionHelper
                ' Ordinal, case-sensitive match against the decrypted code. It runs before the
                ' expiry check, so a wrong code reports invalid even when it has also expired.
                If Not encrypt.DecryptData(CustomAuthenticationUser.TwoFactorCode).Equals(TwoFactorCode.ntr) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Invalid TwoFactorCode."))
                End If

                'is codeExpiration within 15 minutes
                If DateTime.UtcNow.Subtract(CustomAuthenticationUser.TwoFactorCodeExpiration.Value).TotalMinutes > 15 Then
                    ' Rejected only once now is over 15 minutes past the stored expiration; e.g.
                    ' stored 10:00, now 10:16 gives 16 > 15 and fails, while now 10:10 passes.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "TwoFactorCode has expired."))
                End If

                ' Clearing the request id makes a second call with the same id find no row and
                ' return 401.
                CustomAuthenticationUser.TwoFactorCode = Nothing
                CustomAuthenticationUser.TwoFactorCodeExpiration = Nothing
                CustomAuthenticationUser.TwoFactorRequestId = Nothing

                ' A pending enablement becomes active only on a successful validation, and the
                ' pending flag is then cleared either way.
                If CustomAuthenticationUser.TwoFactorUpdateRequired = True Then
                    CustomAuthenticationUser.TwoFactorEnabled = True
                End If

                CustomAuthenticationUser.TwoFactorUpdateRequired = False

                ' Saved before the token is generated, so the code is spent even if a later step
                ' throws.
                model.SaveChanges()

                Dim CAUserDetails As New CAUserDetails

                CAUserDetails.APISupportInfo = Utilities.GetPartnerAPISupportInfo(CStr(PartnerId))

                CAUserDetails.User = New CAUser
                CAUserDetails.token = New TokenDetails
                ' First throws if no partner details come back for the partner's code.
                CAUserDetails.PartnerDetails = Utilities.GetPartnerDetails(0, Utilities.GetPartnerCode(CustomAuthenticationUser.PartnerId)).First

                Dim GenTokenService = New authServices.TokenServices
                Dim TokenId As authServices.TokenServices.TokenEntity = GenTokenService.GenerateToken(UserId, CAUserDetails.PartnerDetails.PartnerCode, Nothing)

                CAUserDetails.token.Token = TokenId.AuthToken
                CAUserDetails.token.TokenExpiresOn = CDate(TokenId.ExpiresOn)

                Dim _dbcontext As New IdentityDbContext
                Dim _manager As UserManager(Of Microsoft.AspNet.Identity.EntityFramework.IdentityUser) = New UserManager(Of Microsoft.AspNet.Identity.EntityFramework.IdentityUser)(New Microsoft.AspNet.Identity.EntityFramework.UserStore(Of Microsoft.AspNet.Identity.EntityFramework.IdentityUser)(_dbcontext))
                ' These are not in the Using block, so the request disposes them when it ends.
                Request.RegisterForDispose(_dbcontext)
                Request.RegisterForDispose(_manager)
                Dim UseIdentityUser As Microsoft.AspNet.Identity.EntityFramework.IdentityUser = _manager.FindById(CustomAuthenticationUser.UserId)

                GetUserPartnerId = PartnerId
                If UseIdentityUser IsNot Nothing Then
                    CAUserDetails.User = GetUser(UseIdentityUser.UserName)
                Else
                    ' With no Identity user, the stored user id is treated as a numeric
                    ' client-user id; Parse throws if it isn't numeric.
                    Dim ClientId As Integer = Int32.Parse(UserId)
                    Dim clientUsernDB = ((From t In model.dradario_ClientUsers.AsNoTracking
                                          Join tClient In model.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                          Where t.ID = ClientId _
                    And t.Deleted = 0
                                          Select t.UserName, tClient.ClientCode).FirstOrDefault)

                    CAUserDetails.User = GetUser(clientUsernDB.UserName)
                    CAUserDetails.ClientDetails = Helpers.Client.GetClient(clientUsernDB.ClientCode, True)
                End If

                CustomAuthenticationLog.Write(PartnerId, CAUserDetails.User.Username, CustomAuthenticationLog.Action.ValidatedTwoFactorCode, requestId_, TwoFactorCode.UserIPAddress, TwoFactorCode.UserIPAddress)
                ' A second entry with an empty request id records the login itself, apart from the
                ' code validation.
                CustomAuthenticationLog.Write(PartnerId, CAUserDetails.User.Username, CustomAuthenticationLog.Action.Authenticated, "", TwoFactorCode.UserIPAddress, TwoFactorCode.UserIPAddress)

                Return CAUserDetails
            End Using

        End Function

    End Class
End Namespace
