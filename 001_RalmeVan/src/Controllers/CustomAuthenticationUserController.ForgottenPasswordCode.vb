Option Strict Off

Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.Email
Imports RalmeVan.MobileVerification
Imports RalmeVan.WebApi.ActionFilters
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Controllers

    Partial Public Class CustomAuthenticationUserController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Resets a dashboard user's password with the code that SendForgottenPasswordCode sent; the
        ''' code holds for 15 minutes and is used up by a successful reset.
        ''' </summary>
        <AdminRoleAccess>
        <ReadWriteAccess>
        <Route("ResetForgottenPassword/Code")>
        Public Function PUTResetForgottenPasswordCode(<FromBody> ByVal ResetInfo As CustomAuthentication.ResetForgottenPasswordCode)
            ' OrElse short-circuits, so a null body is caught before any of its fields is read.
            If ResetInfo Is Nothing OrElse String.IsNullOrWhiteSpace(ResetInfo.UserName) OrElse String.IsNullOrWhiteSpace(ResetInfo.Code) OrElse String.IsNullOrWhiteSpace(ResetInfo.NewPassword) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "UserName, Code and NewPassword are required."))
            End If
            Using IdContext As New IdentityDbContext, IdManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdContext))
            ' This is the same validator as in PUTResetForgottenPassword, and it is needed because
            ' ResetPassword saves the user.
            IdManager.UserValidator = New UserValidator(Of IdentityUser)(IdManager) With {.AllowOnlyAlphanumericUserNames = False, .RequireUniqueEmail = True}
            ' The provider backs the token generated just before ResetPassword below; both calls
            ' use this same purpose.
            IdManager.UserTokenProvider = New Microsoft.AspNet.Identity.Owin.DataProtectorTokenProvider(Of IdentityUser)(New MachineKeyProtectionProvider().Create("EmailConfirmation"))
            Dim IdUser = IdManager.FindByName(ResetInfo.UserName)
            ' Only identity users can reset here; a name found only among client users gets 404.
            If IdUser Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Username not found."))
            Using db As New RalmeVanDbContext
                Dim Codes = db.SelfPasswordResetCodes.Where(Function(t) t.UserId = IdUser.Id).ToList
                Dim Decrypter As New Helpers.encryptionHelper
                ' Each stored code is decrypted and compared with the trimmed input, and it must
                ' have been issued less than fifteen minutes ago. Example: a code issued at 10:00
                ' UTC passes until just before 10:15 and fails from 10:15 on.
                If Not Codes.Any(Function(c) Decrypter.DecryptData(c.Code) = ResetInfo.Code.Trim AndAlso c.CodeIssued > Date.UtcNow.AddMinutes(-15)) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Invalid or expired code."))
                End If
                ' The checked code stands in for an emailed token: a fresh token is generated and
                ' redeemed at once.
                Dim Result = IdManager.ResetPassword(IdUser.Id, IdManager.GeneratePasswordResetToken(IdUser.Id), ResetInfo.NewPassword)
                If Not Result.Succeeded Then Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, String.Join(" ", Result.Errors)))
                ' MinValue ends any lockout, and the failed count is cleared, so the user can sign
                ' in immediately.
                IdManager.SetLockoutEndDate(IdUser.Id, DateTimeOffset.MinValue)
                IdManager.ResetAccessFailedCount(IdUser.Id)
                ' Codes are removed only after a successful reset, so a rejected password leaves
                ' the code usable within its window.
                db.SelfPasswordResetCodes.RemoveRange(Codes)
                db.SaveChanges()
            End Using
            Return Request.CreateResponse(Net.HttpStatusCode.OK, "")
            End Using
        End Function

    End Class

End Namespace
