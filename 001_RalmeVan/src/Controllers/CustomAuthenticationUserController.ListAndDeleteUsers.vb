' Deletes and lists custom authentication users for the partner found in the request's "Token"
' header. DeleteUser passes the work to a helper and turns the helper's message into a status
' code. GetUser and GetSubPartnerUsers check the partner id, and the sub-partner code where one is
' given, before both call GetAllUsers. GetAllUsers reads the partner's custom authentication rows
' and builds each CAUser from the identity tables or from the client user tables, depending on
' ActiveDirectoryUser. For client users, the lock state comes from a remote SOAP service.
Imports Swashbuckle.Swagger.Annotations
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.CustomAuthentication
Imports System.Web
Imports RalmeVan.Validators
Imports System.Web.Http.ModelBinding
Imports RalmeVan.QuadaRix
Imports System.Web.Http.Results
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Data
Imports RalmeVan.Validators.CustomAuthentication
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity
Imports System.Web.Http.Cors

Namespace Controllers
    Partial Public Class CustomAuthenticationUserController
        Inherits ApiController


#Region "Delete"
        ''' <summary>
        ''' Delete a custom authentication username.
        ''' </summary>
        ''' <param name="Username">The requested username to delete.</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("{Username}")>
        Public Function DeleteUser(Username As String)
            Dim ts = New authServices.TokenServices
            ' Single requires exactly one "Token" header value. The partner id is resolved before
            ' the username is checked, so a bad token fails ahead of a missing username.
            Dim PartnerId As Int32 = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)


            If String.IsNullOrWhiteSpace(Username) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Username is required."))
            End If

            ' The helper returns a blank string on success and a message otherwise. Only this
            ' exact message text maps to 404 and every other message maps to 400, so rewording it
            ' in the helper silently changes the status code.
            Dim response = Helpers.CustomAuthenticationUser.Delete(Username, PartnerId)
            If Not String.IsNullOrWhiteSpace(response) Then
                If response.Equals("The requested username does not exist.") Then
                    Return Request.CreateResponse(HttpStatusCode.NotFound, New HttpError(response))
                Else
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(response))
                End If
            End If

            ' Success returns 200 with an empty string body instead of the deleted user.
            Return Request.CreateResponse(HttpStatusCode.OK, "")

        End Function
#End Region



#Region "Get User Profile"

        ''' <summary>
        ''' Builds the visible user list for one partner id, which is shared by the caller's own
        ''' listing and the sub-partner listing. Rows whose linked identity or client user can't be
        ''' found are skipped, not reported.
        ''' </summary>
        Private Function GetAllUsers(partnerId As Int32) As List(Of CAUser)
            Dim newUsersList = New List(Of CAUser)

            Using db = New RalmeVanDbContext()
                ' AsNoTracking is used because every query here is read-only and no changes are
                ' saved through this context.
                Dim userList = db.CustomAuthenticationUsers.AsNoTracking().Where(Function(t) t.PartnerId = partnerId).ToList
                ' Single needs exactly one reseller row for the id. If there is none, the
                ' exception escapes and the whole listing fails, not just one user.
                Dim reseller = db.dradario_Reseller.AsNoTracking().Where(Function(t) t.ID = partnerId).Single

                Using ctx = New IdentityDbContext()
                ' The identity UserManager is used only to read lockout state for users who are
                ' not directory users.
                Using UserManager As UserManager(Of IdentityUser) = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(ctx))
                For Each cUser In userList
                    If Not cUser.ActiveDirectoryUser Then
                        ' UserId links to the identity user by string key. A missing identity user
                        ' is dropped with Continue For.
                        Dim user = db.AspNetUsers.AsNoTracking().Where(Function(t) t.Id = cUser.UserId).FirstOrDefault
                        If user Is Nothing Then Continue For

                        Dim caUser As New CAUser

                        caUser.TwoFactorEnabled = cUser.TwoFactorEnabled.GetValueOrDefault(False)
                        caUser.TwoFactorUpdateRequired = cUser.TwoFactorUpdateRequired.GetValueOrDefault(False)
                        caUser.Username = user.UserName
                        ' Names are trimmed on this path only. Client user names below are copied
                        ' as stored.
                        caUser.Firstname = cUser.Firstname.Trim
                        caUser.Lastname = cUser.Lastname.Trim
                        caUser.PhoneNumber = user.PhoneNumber

                        caUser.ProfileImage = cUser.ProfileImage
                        caUser.ProfileImageMimeType = cUser.ProfileImageMimeType


                        caUser.ActiveDirectoryUser = cUser.ActiveDirectoryUser

                        caUser.PartnerCompanyName = reseller.CompanyName
                        caUser.PartnerCode = reseller.ResellerCode

                        caUser.PrimaryAdmin = cUser.PrimaryAdmin.GetValueOrDefault(False)

                        ' For identity users, lock state comes from identity lockout. Directory
                        ' users get theirs from the remote service instead.
                        caUser.AccountLocked = UserManager.IsLockedOut(user.Id)

                        newUsersList.Add(caUser)
                    Else

                        ' For directory users, UserId holds the numeric client user id as text.
                        ' Int32.Parse throws on anything non-numeric, which ends the whole
                        ' listing.
                        Dim clientUserId As Int32 = Int32.Parse(cUser.UserId)
                        ' The join drops client users whose client row is missing and users
                        ' flagged Deleted. Only the first match is used.
                        Dim clientUser = (From t In db.dradario_ClientUsers.AsNoTracking()
                                          Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                          Where t.ID = clientUserId And t.Deleted = 0
                                          Select t.UserName, t.FirstName, t.LastName, t.Phone, tClient.CompanyName, tClient.ClientCode).FirstOrDefault
                        If clientUser Is Nothing Then Continue For

                        Dim caUser As New CAUser

                        caUser.TwoFactorEnabled = cUser.TwoFactorEnabled.GetValueOrDefault(False)
                        caUser.TwoFactorUpdateRequired = cUser.TwoFactorUpdateRequired.GetValueOrDefault(False)
                        caUser.Username = clientUser.UserName
                        caUser.Firstname = clientUser.FirstName
                        caUser.Lastname = clientUser.LastName
                        caUser.PhoneNumber = clientUser.Phone

                        caUser.ProfileImage = cUser.ProfileImage
                        caUser.ProfileImageMimeType = cUser.ProfileImageMimeType

                        caUser.ActiveDirectoryUser = True

                        caUser.PartnerCode = reseller.ResellerCode
                        caUser.PartnerCompanyName = reseller.CompanyName

                        caUser.ClientCompanyName = clientUser.CompanyName
                        caUser.ClientCompanyCode = clientUser.ClientCode

                        ' Directory users are never reported as primary admin, whatever the custom
                        ' row holds.
                        caUser.PrimaryAdmin = False
                        ' The client is declared outside the Try so that Finally can reach it.
                        Dim CWManagerWS As QuadaRix.QuadaRixSoapClient = Nothing
                        Try
                            CWManagerWS = QuadaRixWS.CWManager(clientUser.ClientCode)
                            Dim sCWManagerToken As String = QuadaRixWS.GetAuthToken(clientUser.ClientCode)
                            If Not String.IsNullOrWhiteSpace(sCWManagerToken) Then
                                Dim CWUserReturnValues As QuadaRix.UserReturnValues

                                CWUserReturnValues = CWManagerWS.GetUser(sCWManagerToken, clientUser.ClientCode, clientUser.UserName, Nothing)
                                CWManagerWS.Close()

                                ' AccountLocked keeps its default when the token is blank, the
                                ' call fails or CommandSuccessful is false.
                                If CWUserReturnValues.CommandSuccessful Then

                                    caUser.AccountLocked = CWUserReturnValues.User.isUserAccountLocked

                                End If
                            End If
                        Catch ex As Exception
                        Finally
                            ' Finally aborts the client whether or not Close ran. The empty Catch
                            ' swallows any error, so the user is still added with the default lock
                            ' state.
                            If CWManagerWS IsNot Nothing Then CWManagerWS.Abort()
                        End Try

                        newUsersList.Add(caUser)
                    End If


                Next
                End Using
                End Using
            End Using

            Return newUsersList
        End Function

        ''' <summary>
        ''' Get the custom authentication users of the partner in the token.
        ''' </summary>
        ''' <returns></returns>
        <Route("")>
        Public Function GetUser() As List(Of CAUser)
            Dim ts = New authServices.TokenServices
            Dim PartnerId As Int32 = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim newUsersList = New List(Of CAUser)

            ' A zero partner id means the token carried no partner, and the caller is rejected
            ' before any database work starts.
            If PartnerId = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Token does not include partner code."))
            End If

            Return GetAllUsers(PartnerId)

        End Function
#End Region

#Region "Get Custom Authentication Users for Sub-Partners"
        ''' <summary>
        ''' Get the custom authentication users for the requested sub-partner code.
        ''' </summary>
        ''' <param name="SubPartnerCode">The sub-partner code to which the user is assigned (DRADARIO_RESELLER.ResellerCode).</param>
        ''' <returns>CAUser</returns>
        <MasterPartnerAccess>
        <Route("SubPartner/{SubPartnerCode}")>
        Public Function GetSubPartnerUsers(SubPartnerCode As String) As List(Of CAUser)
            Dim ts = New authServices.TokenServices
            Dim PartnerId As Int32 = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim newUsersList = New List(Of CAUser)

            If PartnerId = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Token does not include partner code."))
            End If

            If String.IsNullOrWhiteSpace(SubPartnerCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "SubPartnerCode is required."))
            End If

            ' The validator is given both the caller's id and the requested code, and a failure
            ' rejects the request with 400.
            If Not Validators.Partner.isValidPartner(PartnerId, SubPartnerCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested sub partner code is not valid."))
            End If

            ' The code is turned into its id, so GetAllUsers filters by the sub-partner and not by
            ' the caller.
            Dim SubPartnerId As Int32 = Utilities.GetPartnerId(SubPartnerCode)

            Return GetAllUsers(SubPartnerId)

        End Function
#End Region
    End Class
End Namespace
