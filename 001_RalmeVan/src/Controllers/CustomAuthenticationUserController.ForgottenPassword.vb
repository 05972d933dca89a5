Imports RalmeVan.Business.Conversion
Imports RalmeVan.CustomAuthentication
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.WebApi.ActionFilters
Imports Dapper
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin.Security.DataProtection
Imports Swashbuckle.Swagger.Annotations
Imports System.Configuration
Imports System.Data.Entity
Imports System.IdentityModel.Tokens
Imports System.Net
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Http
Imports Twilio
Imports Twilio.Rest.Api.V2010.Account
Namespace Controllers
Partial Public Class CustomAuthenticationUserController

    Inherits System.Web.Http.ApiController

#Region "Password Reset Functions"

    ''' <summary>
    ''' Emails the user a link to the page given in the body, carrying the user ID and a reset token
    ''' that PUTResetForgottenPassword later redeems.
    ''' </summary>
    <AdminRoleAccess>
    <ReadWriteAccess>
    <Route("SendForgottenPasswordLink/{Username}")>
    Public Function POSTSendForgottenPasswordLink(<FromUri> ByVal Username As String, <FromBody> ByVal URL As ForgotPasswordLink)
        If String.IsNullOrWhiteSpace(Username) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Username is required."))
        End If
        If String.IsNullOrWhiteSpace(URL.URL) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "URL is required."))
        End If

        ' The identity context and user manager share one Using block, so both are disposed when
        ' the method returns or throws.
        Using IdContext As New IdentityDbContext, IdManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdContext))

            Dim cUser As IdentityUser = IdManager.FindByName(Username)
            If cUser IsNot Nothing Then
                ' Tokens are protected with the machine key under the purpose "EmailConfirmation".
                ' PUTResetForgottenPassword and PUTResetForgottenPasswordCode build the same
                ' provider, and a token only validates under the purpose it was made with.
                Dim Provider As New MachineKeyProtectionProvider
                IdManager.UserTokenProvider = New DataProtectorTokenProvider(Of IdentityUser)(Provider.Create("EmailConfirmation"))
                ' The token is generated before the email check below, so for a user without an
                ' email a token is made but never sent.
                Dim Token = IdManager.GeneratePasswordResetToken(cUser.Id)
                ' Only the token is URL-encoded; the user ID is appended as stored. Example: for a
                ' URL of /reset the link becomes /reset?UserId=<Id>&Token=<encoded token>.
                Dim ToSend As String = URL.URL & "?UserId=" & cUser.Id & "&Token=" & HttpUtility.UrlEncode(Token)
                ' A missing email is reported as 404, the same status as an unknown username.
                If String.IsNullOrWhiteSpace(cUser.Email) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Email address not specified for user account."))
                End If
                ' The sender address comes from a helper keyed by the user's ID; the recipient is
                ' the identity user's email as stored.
                Using Message As New System.Net.Mail.MailMessage(New System.Net.Mail.MailAddress(Utilities.Email.GetEmailFromAddress(cUser.Id)), New System.Net.Mail.MailAddress(cUser.Email))
                    Message.Subject = "Reset Password"
                    ' The whole link is attribute-encoded, so the & between query parameters and
                    ' any quote characters cannot break out of the href value.
                    Message.Body = "Please reset your password by clicking here: <a href=""" & HttpUtility.HtmlAttributeEncode(ToSend) & """> Reset</a>"
                    Message.IsBodyHtml = True
                    ' An SmtpClient built with no arguments takes its host and port from the
                    ' application's mail configuration. Send failures are not caught here and
                    ' leave the request with an unhandled exception.
                    Using Client As New System.Net.Mail.SmtpClient
                        Client.Send(Message)
                    End Using
                End Using
                ' Success returns 200 with an empty string body.
                Return Request.CreateResponse(HttpStatusCode.OK, "")
            Else
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Username not found."))
            End If
        End Using

    End Function

    ''' <summary>
    ''' Completes a link-based reset: checks the token from POSTSendForgottenPasswordLink against
    ''' the user ID and sets the new password.
    ''' </summary>
    <AdminRoleAccess>
    <ReadWriteAccess>
    <Route("ResetForgottenPassword")>
    Public Function PUTResetForgottenPassword(<FromBody> ByVal ResetInfo As ResetForgottenPassword)
        ' Each required field is checked in turn, and the first empty one decides the 400 message.
        If String.IsNullOrWhiteSpace(ResetInfo.UserId) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "UserId is required."))
        End If
        If String.IsNullOrWhiteSpace(ResetInfo.Token) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Token is required."))
        End If
        If String.IsNullOrWhiteSpace(ResetInfo.NewPassword) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "NewPassword is required."))
        End If
        Using IdContext As New IdentityDbContext, IdManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdContext))
        With IdManager
            ' ResetPassword saves the user, which runs this validator. It lets usernames hold
            ' non-alphanumeric characters such as @ and requires each email to be unique.
            .UserValidator = New UserValidator(Of IdentityUser)(IdManager) With {
                .AllowOnlyAlphanumericUserNames = False,
                .RequireUniqueEmail = True
            }
        End With
        Dim cUser As IdentityUser = IdManager.FindById(ResetInfo.UserId)

        ' The token provider must use the same "EmailConfirmation" purpose as when the token was
        ' generated, or ResetPassword rejects every token.
        Dim Provider As New MachineKeyProtectionProvider
        IdManager.UserTokenProvider = New DataProtectorTokenProvider(Of IdentityUser)(Provider.Create("EmailConfirmation"))

        If cUser IsNot Nothing Then
            ' Fails with errors if the token does not validate for this user or the new password
            ' is rejected.
            Dim Result As IdentityResult = IdManager.ResetPassword(ResetInfo.UserId, ResetInfo.Token, ResetInfo.NewPassword)
            If Result.Succeeded = True Then
                ' Passing Nothing gives the default DateTimeOffset, which lies in the past, so any
                ' lockout ends at once. Together with the failed-count reset, the user can sign in
                ' straight away with the new password.
                IdManager.SetLockoutEndDate(ResetInfo.UserId, Nothing)
                IdManager.ResetAccessFailedCount(ResetInfo.UserId)
                Return Request.CreateResponse(HttpStatusCode.OK, "")
            Else
                ' EString starts as Nothing, which VB concatenation treats as empty. Each error is
                ' followed by a space, so two errors "A" and "B" give "A B ".
                Dim EString As String = Nothing
                For Each E As String In Result.Errors
                    EString = EString & E & " "
                Next
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, EString))
            End If
        Else
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Invalid UserId."))
        End If
        End Using
    End Function

#End Region

#Region "Self Password Reset Functions"

    ''' <summary>
    ''' Sends a six-digit reset code by email or SMS and stores it encrypted for
    ''' PUTResetForgottenPasswordCode to check.
    ''' </summary>
    <AdminRoleAccess>
    <ReadWriteAccess>
    <Route("SendForgottenPasswordCode/{Username}")>
    Public Function POSTSendForgottenPasswordCode(<FromUri> ByVal Username As String, <FromUri> ByVal SendAsEmail As Boolean, <FromUri> ByVal SendAsSMS As Boolean)
        If String.IsNullOrWhiteSpace(Username) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Username is required."))
        End If
        Using CContext As New RalmeVanDbContext
            ' These stay empty unless one of the two lookups below finds the user; an empty UserID
            ' means not found.
            Dim UserID As String = "", UserPhone As String = "", UserEmail As String = ""
            Dim IdUser As IdentityUser
            ' The identity context is closed right after the lookup, and only IdUser's plain
            ' properties are read afterwards.
            Using IdContext As New IdentityDbContext, IdManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdContext))
                IdUser = IdManager.FindByName(Username)
            End Using
            If IdUser IsNot Nothing Then
                UserID = IdUser.Id
                UserEmail = IdUser.Email
                UserPhone = IdUser.PhoneNumber
            Else
                ' Names not found in identity are looked up among client users by case-insensitive
                ' name, skipping deleted rows. The client user ID then becomes the key the code is
                ' stored under, while PUTResetForgottenPasswordCode looks codes up by identity
                ' user ID.
                Dim CUser As dradario_ClientUsers = CContext.dradario_ClientUsers.AsNoTracking.FirstOrDefault(Function(tUser) tUser.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And tUser.Deleted = 0)
                If CUser IsNot Nothing Then
                    UserID = CUser.ID
                    UserEmail = CUser.Email
                    UserPhone = CUser.Phone
                End If
            End If
            If String.IsNullOrWhiteSpace(UserID) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Username not found."))
            Else
                ' The array bound is 3, so it holds four bytes, enough for one UInt32.
                Dim RandomBytes(3) As Byte
                Using Rng As New RNGCryptoServiceProvider
                    Rng.GetBytes(RandomBytes)
                End Using
                ' Mod binds tighter than +, so the code is 100000 plus a value from 0 to 899998
                ' and always has six digits. Example: a random value of 900000 gives 900000 Mod
                ' 899999 = 1 and a code of 100001.
                Dim Code As String = (100000 + BitConverter.ToUInt32(RandomBytes, 0) Mod 899999UI).ToString
                ' Email wins when both flags are set. When neither is set, no message is sent, but
                ' the code is still stored below.
                If SendAsEmail = True Then
                    If String.IsNullOrWhiteSpace(UserEmail) Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There is no email address configured for this user account."))
                    End If
                    Try
                        Using Message As New System.Net.Mail.MailMessage
                        Message.From = New System.Net.Mail.MailAddress(Utilities.Email.GetEmailFromAddress(UserID))
                        ' The address is trimmed and stripped of >, ; and : characters before it
                        ' is parsed.
                        Message.To.Add(New System.Net.Mail.MailAddress(UserEmail.Trim.Replace(">", "").Replace(";", "").Replace(":", "")))
                        Message.Subject = "VDS Reset Password Code"
                        Message.Body = Code & " is your VDS password reset code."
                        Message.IsBodyHtml = True
                        Using SMTPClient As New System.Net.Mail.SmtpClient
                        SMTPClient.Send(Message)
                        End Using
                        End Using
                    Catch ex As Exception
                        ' Two entries are logged, one naming the address and one with the original
                        ' exception; the caller gets only a generic message.
                        Dim NewException As New Exception("There was an error sending the password reset code to " & UserEmail.Trim)
                        GlobalExceptionLogger.LogManual(NewException)
                        GlobalExceptionLogger.LogManual(ex)
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There was an error sending the password reset code."))
                    End Try
                ElseIf SendAsSMS = True Then
                    If String.IsNullOrWhiteSpace(UserPhone) Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There is no phone number configured for this user account."))
                    End If
                    Try
                        ' Twilio is set up on each request from the account SID and auth key in
                        ' app settings.
                        TwilioClient.Init(ConfigurationManager.AppSettings("TwilioAccountSID"), ConfigurationManager.AppSettings("TwilioAuthKey"))
                        Dim SentMessage As MessageResource = MessageResource.Create(New Twilio.Types.PhoneNumber(UserPhone.Trim),
                                               from:=New Twilio.Types.PhoneNumber("+15555550100"),
                                               body:=Code & " is your VDS password reset code.")
                    Catch ex As Exception
                        GlobalExceptionLogger.LogManual(ex)
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There was an error sending the password reset code."))
                    End Try
                End If
                ' Existing codes for the user are deleted and saved before the new one is added,
                ' so after a successful call the user holds only this code. A send failure above
                ' throws first and leaves older codes in place.
                Dim Finals = (From t In CContext.SelfPasswordResetCodes Where t.UserId = UserID).ToList
                If Finals.Count > 0 Then
                    CContext.SelfPasswordResetCodes.RemoveRange(Finals)
                    CContext.SaveChanges()
                End If
                Dim Encrypter As New encryptionHelper
                Dim Temp As New SelfPasswordResetCode
                ' Only the encrypted form is stored; the reset compares by decrypting each stored
                ' code.
                Temp.Code = Encrypter.EncryptData(Code)
                ' The issue time is in UTC, matching the UTC fifteen-minute window in
                ' PUTResetForgottenPasswordCode.
                Temp.CodeIssued = Date.UtcNow
                Temp.UserId = UserID
                CContext.SelfPasswordResetCodes.Add(Temp)
                CContext.SaveChanges()
            End If
        End Using
        Return Request.CreateResponse(HttpStatusCode.OK, "")
    End Function

#End Region

End Class
End Namespace
