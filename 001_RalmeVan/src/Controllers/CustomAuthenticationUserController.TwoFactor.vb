' Web API endpoints for administering a user's two-factor settings and for creating users. The
' three TwoFactor actions each resolve a username to an ID the same way. They try the ASP.NET
' Identity store first, then fall back to a non-deleted client user in RalmeVanDbContext, and that
' ID keys the CustomAuthenticationUsers row. PUTTwoFactor saves the new options and then sends a
' code through TwoFactorAuth.SendTwoFactorCode; if sending returns a message, it clears the
' options again. PostUser checks the request against the partner taken from the Token header and
' hands creation to a helper, turning duplicate names into 409.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.CustomAuthentication
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Namespace Controllers
Partial Public Class CustomAuthenticationUserController
    Inherits ApiController

    <AdminRoleAccess()>
    <ReadWriteAccess()>
    <System.Web.Http.Route("TwoFactor")>
    Public Function PUTTwoFactor(<FromUri()> Username As String, <FromBody()> TwoFactorOptions As TwoFactorOptions)
        ' The Identity context is disposed before the database work starts, so only usr.Id is used
        ' after this point.
        Dim icontext = New IdentityDbContext
        Dim usrManager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(icontext))
        Dim usr As IdentityUser = usrManager.FindByName(Username)
        usrManager.Dispose()
        icontext.Dispose()

        ' If neither source matches, cID stays empty, and the CustomAuthenticationUsers query
        ' below is expected to find nothing and answer 401.
        Dim cID As String = ""

        Using db = New RalmeVanDbContext

            If usr IsNot Nothing Then
                cID = usr.Id
            Else
                ' The match ignores case and skips deleted rows. Single below throws if more than
                ' one undeleted client user has this name.
                Dim tUser = db.dradario_ClientUsers.Where(Function(t) t.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0).ToList
                If tUser.Count > 0 Then
                    cID = tUser.Single.ID
                End If
            End If

            Dim cUser As List(Of CustomAuthenticationUser) = db.CustomAuthenticationUsers.Where(Function(t) t.UserId = cID).ToList
            ' Single is called on this list repeatedly below, so exactly one matching row is
            ' assumed.
            If cUser.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username not valid."))

            ' Two-factor options can be changed only while TwoFactorUpdateRequired is True for the
            ' account.
            If cUser.Single.TwoFactorUpdateRequired <> True Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Two factor authentication update required attribute has not been enabled for this account."))

            ' At least one channel must be chosen. For example, UseEmail False with UseSMS True
            ' passes, but both False gives 400.
            If TwoFactorOptions.UseEmail = False And TwoFactorOptions.UseSMS = False Then
                Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("When two factor is enabled you must select either use sms or use email."))
            End If

            ' The options are committed before sending, so the stored values are in place when
            ' SendTwoFactorCode runs. That call is given only the ID, the RequestId variable and
            ' the username.
            cUser.Single.TwoFactorUseEmail = TwoFactorOptions.UseEmail
            cUser.Single.TwoFactorUseSMS = TwoFactorOptions.UseSMS
            cUser.Single.TwoFactorEmail = TwoFactorOptions.Email
            cUser.Single.TwoFactorPhone = TwoFactorOptions.PhoneNumber

            db.SaveChanges()

            'Now it's time to send the code
            Dim RequestId As String = ""
            Dim msgresult As String = TwoFactorAuth.SendTwoFactorCode(cID, RequestId, Username)
            ' A non-blank return value means the code was not sent.
            If String.IsNullOrWhiteSpace(msgresult) = False Then
                ' The four fields are rolled back to Nothing and saved, so a failed send leaves no
                ' half-configured options. TwoFactorUpdateRequired is not touched, so the caller
                ' can retry.
                cUser.Single.TwoFactorUseEmail = Nothing
                cUser.Single.TwoFactorUseSMS = Nothing
                cUser.Single.TwoFactorEmail = Nothing
                cUser.Single.TwoFactorPhone = Nothing

                db.SaveChanges()

                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, msgresult))
            End If

            Dim resp As HttpResponseMessage = New HttpResponseMessage()
            resp.StatusCode = HttpStatusCode.OK
            ' The JSON is built by hand, with ChrW(34) supplying the double quotes. For example, a
            ' RequestId of abc yields {"RequestId": "abc"}.
            Dim StrResp As String = String.Concat("{", String.Format("{0}RequestId{0}: {0}" & RequestId & "{0}", ChrW(34)), "}")
            resp.Content = New StringContent(StrResp, System.Text.Encoding.UTF8, "application/json")
            Return resp
        End Using

    End Function

    <AdminRoleAccess()>
    <ReadWriteAccess()>
    <System.Web.Http.Route("TwoFactor")>
    Public Function GETTwoFactor(<FromUri()> Username As String) As TwoFactorOptions
        ' This uses the same two-step username lookup as PUTTwoFactor.
        Dim icontext = New IdentityDbContext
        Dim usrManager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(icontext))
        Dim usr As IdentityUser = usrManager.FindByName(Username)
        usrManager.Dispose()
        icontext.Dispose()

        Dim cID As String = ""

        Using db = New RalmeVanDbContext

            If usr IsNot Nothing Then
                cID = usr.Id
            Else
                Dim tUser = db.dradario_ClientUsers.Where(Function(t) t.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0).ToList
                If tUser.Count > 0 Then
                    cID = tUser.Single.ID
                End If
            End If

            Dim cUser As List(Of CustomAuthenticationUser) = db.CustomAuthenticationUsers.Where(Function(t) t.UserId = cID).ToList
            If cUser.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "Username not valid."))

            Dim resp As New TwoFactorOptions
            resp.Email = cUser.Single.TwoFactorEmail
            resp.PhoneNumber = cUser.Single.TwoFactorPhone
            ' Unset nullable flags read as False, which is also the state after a failed send
            ' cleared them.
            resp.UseEmail = cUser.Single.TwoFactorUseEmail.GetValueOrDefault(False)
            resp.UseSMS = cUser.Single.TwoFactorUseSMS.GetValueOrDefault(False)
            Return resp
        End Using

    End Function

    <AdminRoleAccess()>
    <ReadWriteAccess()>
    <System.Web.Http.Route("TwoFactor/Request")>
    Public Function PUTRequestTwoFactor(<FromUri()> Username As String) As String
        ' Here the Identity lookup runs inside the Using block.
        Using db As New RalmeVanDbContext()

            Dim icontext = New IdentityDbContext
            Dim usrManager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(icontext))
            Dim usr As IdentityUser = usrManager.FindByName(Username)
            usrManager.Dispose()
            icontext.Dispose()

            Dim cID As String = ""

            If usr IsNot Nothing Then
                cID = usr.Id
            Else
                'Look by username within clients
                Dim tUser As dradario_ClientUsers = db.dradario_ClientUsers.AsNoTracking.Where(Function(t) t.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0).FirstOrDefault
                If tUser IsNot Nothing Then
                    cID = tUser.ID
                End If

            End If

            Dim RequestId As String = ""
            ' A new code is sent without checking TwoFactorUpdateRequired or the
            ' CustomAuthenticationUsers row, and nothing is saved.
            Dim msgresult As String = TwoFactorAuth.SendTwoFactorCode(cID, RequestId, Username)
            If String.IsNullOrWhiteSpace(msgresult) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, msgresult))
            End If

            Dim resp As HttpResponseMessage = New HttpResponseMessage()
            resp.StatusCode = HttpStatusCode.OK
            Dim StrResp As String = String.Concat("{", String.Format("{0}RequestId{0}: {0}" & RequestId & "{0}", ChrW(34)), "}")
            resp.Content = New StringContent(StrResp, System.Text.Encoding.UTF8, "application/json")
            ' The 200 response is delivered by throwing HttpResponseException, which Web API
            ' returns as-is. The declared String return is therefore not reached on success.
            Throw New HttpResponseException(resp)

        End Using

    End Function

    <ReadWriteAccess()>
    <System.Web.Http.Route("")>
    Public Function PostUser(<FromBody()> user As CANewUser)

        Dim c As New RalmeVan.authServices.TokenServices
        ' The partner ID comes from the Token header. GetValues throws if the header is absent,
        ' and Single throws if it appears more than once.
        Dim partnerId As Integer = c.GetPartnerId(Request.Headers.GetValues("Token").Single)
        ' A partner ID of 0 means the token carries no partner code.
        If partnerId = 0 Then Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("Token does not include partner code."))

        If String.IsNullOrWhiteSpace(user.Username) Then
            Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("Username is required."))
        End If

        If String.IsNullOrWhiteSpace(user.Firstname) Then
            Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("First name is required."))
        End If

        If String.IsNullOrWhiteSpace(user.Lastname) Then
            Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("Last name is required."))
        End If

        ' A password is required and checked against the password rules only for users who are not
        ' Active Directory users.
        If user.ActiveDirectoryUser = False Then
            If String.IsNullOrWhiteSpace(user.Password) Then
                Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("Password is required."))
            End If

            Dim err = Nothing
            ' err receives the validator's error object, which is returned as the 400 body.
            If CustomAuthenticationValidator.ValidatePassword(user.Password, err) = False Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, err)
            End If
        End If

        ' PartnerCode is optional, but when given it must be valid for the partner in the token.
        If String.IsNullOrWhiteSpace(user.PartnerCode) = False Then
            If RalmeVan.Validators.Partner.isValidPartner(partnerId, user.PartnerCode) = False Then
                Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError("The requested partner code is not valid."))
            End If
        End If

        Dim roleErr = Nothing
        ' roleErr is filled by the validator in the same way err is for passwords.
        If CustomAuthenticationValidator.ValidateRoles(user.roles, roleErr) = False Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, roleErr)
        End If

        Try
            ' The helper returns the created user, which is echoed back with 201.
            Dim u As CANewUser = RalmeVan.Helpers.CustomAuthenticationUser.Create(user, partnerId)
            Return Request.CreateResponse(HttpStatusCode.Created, u)
        Catch nameE As DuplicateNameException
            Return Request.CreateResponse(Of HttpError)(HttpStatusCode.Conflict, New HttpError(nameE.Message))
        Catch ex As Exception
            Return Request.CreateResponse(Of HttpError)(HttpStatusCode.BadRequest, New HttpError(ex.Message))
        End Try

    End Function

End Class
End Namespace
