Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports System.IO
Imports System.Web
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.Users
Imports System.ComponentModel.DataAnnotations
Imports System.Web.Http.Description
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.ActivityHistories
Imports RalmeVan.Helpers
Imports RalmeVan.QuadaRix
Imports RalmeVan.Utilities

Namespace Controllers
    ''' <summary>
    ''' Web API controller under the "User" route prefix for listing, reading, creating, updating,
    ''' shadowing and deleting client users. Every action starts the same way: it reads the "Token"
    ''' header, resolves the partner ID through TokenServices, and confirms that the company code
    ''' belongs to that partner before doing anything else. Updates check the user's database State
    ''' and then call a QuadaRixSoapClient created per company by QuadaRixWS.CWManager. Each such
    ''' client is closed right after its call. Actions that change data carry ReadWriteAccess; read
    ''' actions do not.
    ''' </summary>
    <AuthorizationRequired>
    <RoutePrefix("User")>
    Public Class UserController
        Inherits ApiController

        ''' <summary>
        ''' Create a Standard CloudVolumes user in an existing CloudVolumes client
        ''' </summary>
        ''' <param name="CompanyCode">Clients Company Code</param>
        ''' <param name="Users">New User Details</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("{CompanyCode}")>
        Public Function PostUser(<FromUri> CompanyCode As String, <FromBody> Users As List(Of newUser)) 'As HttpResponseMessage

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' HttpHeaders.GetValues throws when the header is missing, and Single throws when the
            ' header holds more than one value. Either case ends the request with an exception,
            ' not with a BadRequest response.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            ' All later checks are scoped to the partner ID taken from the token, so a caller can
            ' only act on companies that belong to its own partner.
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))

            ' This depends on the numeric order of the ClientType values: any type that sorts
            ' below CloudVolumesOnly is sent to the CloudWorkspace route. The CloudWorkspace POST
            ' uses the opposite test (greater than CloudWorkspace), so reordering the enum changes
            ' which clients each route accepts.
            If Helpers.Client.GetClientType(CompanyCode) < ClientTypes.ClientType.CloudVolumesOnly Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Please use CloudWorkspace POST user for creating users in this client."))
            End If

            ' A missing body and an empty list produce the same message. The null test must come
            ' first because Users.Count would throw on Nothing.
            If Users Is Nothing Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A minimum of one user is required."))
            End If

            If Users.Count = 0 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A minimum of one user is required."))
            End If

            ' The whole batch is validated before anything is created, so one bad entry rejects
            ' every user in the request. A null or whitespace message means the list passed.
            Dim message As String = Validators.User.isValidUserList(PartnerID, GetCompanyDataCenter(CompanyCode), CompanyCode, Users, False)
            If Not String.IsNullOrWhiteSpace(message) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(message))

            ' Creation runs only after every check has passed. The client ID is looked up again
            ' from the company code, not taken from the validator.
            PostUsers(PartnerID, GetClientId(CompanyCode), CompanyCode, Users, False)

            ' Responds 201 and echoes the same list object the caller sent.
            Return Request.CreateResponse(HttpStatusCode.Created, Users)

        End Function
        ''' <summary>
        ''' Update an individual Standard CloudVolumes User
        ''' </summary>
        ''' <param name="CompanyCode">Clients Company Code</param>
        ''' <param name="Username">Users Username</param>
        ''' <param name="User">Updated User Details</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("{CompanyCode}/{Username}")>
        Public Function PutUser(<FromUri> CompanyCode As String, <FromUri> Username As String, <FromBody> User As UpdatedUser) 'As HttpResponseMessage

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The token is read the same way as in PostUser; a missing or repeated header throws
            ' before any validation runs.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)
            Dim PartnerCode As String = tokenServices.GetPartnerCode(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))

            ' Only ClientType.CloudWorkspace is refused here. Every other type, including those
            ' PostUser sends elsewhere, is updated by this action.
            Dim ClientType As Helpers.ClientTypes.ClientType = Helpers.Client.GetClientType(CompanyCode)
            If ClientType = ClientTypes.ClientType.CloudWorkspace Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Please use CloudWorkspace PUT user for updating users in this client."))
            End If

            ' The null body check must run before any member of User is read.
            If User Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Missing user information."))
            'Validate UpdatedBy exist
            If String.IsNullOrWhiteSpace(User.UpdatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))

            'Validate firstname exist
            If String.IsNullOrWhiteSpace(User.FirstName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User FirstName is required."))
            ' A new username is required. To keep the current name, the caller must send it again
            ' unchanged.
            If String.IsNullOrWhiteSpace(User.UserName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User UserName is required."))
            ' LastName is set to an empty string so the later Trim, Length and Equals calls never
            ' see Nothing.
            If String.IsNullOrWhiteSpace(User.LastName) Then User.LastName = ""

            ' Existence is checked against the trimmed route username. The later database lookup
            ' uses the untrimmed value, so a route name with padding passes here but may not match
            ' there.
            If UsernameExist(Username.Trim, CompanyCode) = False Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User does not exist."))
            End If

            If Not String.IsNullOrWhiteSpace(User.UserName) Then

                If Not User.UserName.Contains("@") Then User.UserName = User.UserName.Trim & "@" & Username.Split("@").Last()

                'Validate the format of the users email address/username
                If Not Username.Equals(User.UserName.Trim, StringComparison.InvariantCultureIgnoreCase) Then
                    ' This runs only when the username actually changes, compared
                    ' case-insensitively after trimming. Only the part before the first "@" is
                    ' tested: it may hold letters, digits, spaces and a few punctuation
                    ' characters, from 1 to 40 in length.
                    If Not System.Text.RegularExpressions.Regex.IsMatch(Split(User.UserName.Trim, "@")(0), "^[ a-zA-Z0-9''-'\._s-]{1,40}$") Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the Username: " & User.UserName))
                    End If

                    ' The 256, 60 and 60 limits sit inside the rename branch. An update that keeps
                    ' the same username does not apply them to FirstName or LastName.
                    If Split(User.UserName.Trim, "@")(0).Length > 256 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User Name length cannot exceed 256 characters."))
                    If User.FirstName.Length > 60 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("First Name length cannot exceed 60 characters."))
                    If User.LastName.Length > 60 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Last Name length cannot exceed 60 characters."))

                    ' The new name must not already belong to another user of the same company.
                    ' The check uses the same UsernameExist helper as the existence test above.
                    If UsernameExist(User.UserName.Trim, CompanyCode) Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Requested username already exist."))
                    End If

                End If
            End If

            ' The trimmed first and last name pair must be unique within the company. The current
            ' username is passed as the fourth argument to UserFirstLastNameExist.
            If UserFirstLastNameExist(User.FirstName.Trim, User.LastName.Trim, CompanyCode, Username.Trim) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Requested first name & last name combination already exist."))
            End If

            ' Every entity edit below is tracked by this one context and written only at
            ' SaveChanges. An early Throw or Return therefore leaves the database row unchanged.
            Using dbContext As New RalmeVanDbContext

                ' The join ties the user to the company by code, and it excludes rows with Deleted
                ' set. Single throws if there is no match or more than one.
                Dim userAndClient = (From t In dbContext.dradario_ClientUsers
                             Join t2 In dbContext.dradario_ResellerClients
                             On t.ClientID Equals t2.ID
                             Where t.UserName.Equals(Username, StringComparison.CurrentCultureIgnoreCase) _
                                           And t2.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) _
                                           And t.Deleted = 0 Select t, t2).Single

                ' These checks reject any State with work pending, in progress or failed. Per the
                ' mapping in the CloudWorkspace list action: 100 is pending creation, 0 creating,
                ' -1 create failed, 103 pending update, 105 updating, 104 pending delete, 107
                ' deleting and -2 delete failed. Values such as 200 (Available) or 106 (Update
                ' Failed) pass.
                If userAndClient.t.State = 100 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently pending creation and cannot be updated."))
                End If

                If userAndClient.t.State = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently being created and cannot be updated."))
                End If

                If userAndClient.t.State = -1 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User failed to create and cannot be updated."))
                End If

                'pending update
                If userAndClient.t.State = 103 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently pending an update and cannot be updated."))
                End If

                If userAndClient.t.State = 105 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently updating and cannot be updated."))
                End If

                If userAndClient.t.State = 104 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is pending deletion and cannot be updated."))
                End If

                If userAndClient.t.State = 107 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently deleting and cannot be updated."))
                End If

                If userAndClient.t.State = -2 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User failed to delete and cannot be updated."))
                End If

                ' The client ID comes from the joined row, so the MFA lookup below reads the same
                ' client that matched the company code.
                Dim clientId As Integer = userAndClient.t2.ID

                ' MFAEnabled on the client is nullable. When it is Nothing, the comparison with
                ' True gives Nothing, the If treats that as False, and the disable check is
                ' skipped.
                Dim mfaEnabled As Boolean? = (From t In dbContext.dradario_ResellerClients.AsNoTracking()
                                              Where t.ID = clientId
                                              Select clientMfaEnabled = t.MFAEnabled).Single
                If mfaEnabled = True Then
                    ' A client that enforces MFA forbids turning it off for one user. Turning it
                    ' on, or leaving it on, passes.
                    If User.MFAEnabled = False Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "You cannot disable MFA when the client is set to have MFA enabled."))
                    End If
                End If

                ' The password reset is sent to the remote service before any database change. If
                ' a later step fails, the reset has already been applied and is not rolled back.
                If User.ForcePasswordReset = True Then
                    Try
                        Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                        Dim SetUserPasswordResponse As GeneralCommandReturnValues = cwUserManager.ForceUserPasswordChange(QuadaRixWS.GetAuthToken(CompanyCode), Username, CompanyCode, User.UpdatedBy)
                        cwUserManager.Close()
                        If Not SetUserPasswordResponse.CommandSuccessful Then
                            ' A service-reported failure returns 500 with the service's own
                            ' description, unlike thrown exceptions, which become a generic 400.
                            Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserPasswordResponse.errordescription))
                        End If

                    Catch ex As Exception
                        ' Any exception is caught here, including failures while creating the
                        ' client or fetching the auth token. The original exception is dropped and
                        ' only this fixed message is returned.
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to set force user password."))
                    End Try
                End If

                ' This loads the user's current state, which the expiration and MFA steps compare
                ' against. Each of those steps calls Single on the list, which throws if the
                ' helper does not return exactly one user.
                Dim UpdateUser As List(Of RalmeVan.Users.User) = Helpers.User.GetUser(CompanyCode, Username, False, False, False)

                Try
                    ' There are three cases. A supplied expiration is sent as is. If no expiration
                    ' is supplied but the account currently expires, it is set to never expire. If
                    ' neither is true, nothing is sent. So omitting the field clears an existing
                    ' expiration.
                    If User.ExpirationDateTimeUTC.HasValue Then
                        Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                        Dim SetUserExpirationResponse As GeneralCommandReturnValues = cwUserManager.SetUserAccountExpirationDate(QuadaRixWS.GetAuthToken(CompanyCode), User.ExpirationDateTimeUTC.Value, Username, CompanyCode, User.UpdatedBy)
                        cwUserManager.Close()

                        If Not SetUserExpirationResponse.CommandSuccessful Then
                            Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserExpirationResponse.errordescription))
                        End If
                    Else
                        If UpdateUser.Single.AccountExpiresUTC.HasValue = True Then
                            Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                            Dim SetUserExpirationResponse As GeneralCommandReturnValues = cwUserManager.SetUserAccountNeverExpire(QuadaRixWS.GetAuthToken(CompanyCode), Username, CompanyCode, User.UpdatedBy)
                            cwUserManager.Close()
                            If Not SetUserExpirationResponse.CommandSuccessful Then
                                Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserExpirationResponse.errordescription))
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Exceptions from either expiration call, or from reading UpdateUser.Single,
                    ' become this generic 400 message.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to configure user account expiration."))
                End Try


                Try
                    ' The remote MFA call is made only when the requested flag differs from the
                    ' user's current flag, so resending the current value causes no remote call.
                    If User.MFAEnabled <> UpdateUser.Single.MFAEnabled Then

                        ' The company's row supplies both the data center code, used for the
                        ' version lookup, and the RemoteAppAccessEnabled flag passed to
                        ' UpdateUserMFA.
                        Dim reseller = (From t In dbContext.dradario_ResellerClients.AsNoTracking()
                                        Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Select t).Single
                        Dim dc = (From t In dbContext.dradario_DataCenters.AsNoTracking()
                                  Where t.DataCenterCode.Equals(reseller.DataCenter, StringComparison.InvariantCultureIgnoreCase) Select t.DeployedQuadaRixAPIVersion).Single
                        ' New Version throws on a null or malformed string. The Catch below turns
                        ' that into the MFA failure message.
                        Dim deployedApiVersion As Version = New Version(dc)

                        Dim minimumRequiredApiLevel As Version = New Version(deployedApiVersion.Major, deployedApiVersion.Minor)
                        Dim minMFASupportVersion As New Version(5, 2)

                        If minMFASupportVersion.CompareTo(minimumRequiredApiLevel) <= 0 Then
                            Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                            Dim updateUserMFARequest As New List(Of QuadaRix.MFAUser)
                            updateUserMFARequest.Add(New QuadaRix.MFAUser With {.Enabled = User.MFAEnabled, .Username = Username})
                            ' The request holds one MFAUser entry for the route username. The
                            ' client type found earlier and the remote app flag, defaulting to
                            ' False, go with it.
                            Dim setMFASuccess As Boolean = cwUserManager.UpdateUserMFA(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, updateUserMFARequest.ToArray, ClientType, reseller.RemoteAppAccessEnabled.GetValueOrDefault(False), False)
                            cwUserManager.Close()

                            If setMFASuccess = False Then
                                ' This exception is caught by the Catch below and thrown again
                                ' with the same message, so the response is the same either way.
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to update user multi factor authentication."))
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to update user multi factor authentication."))
                End Try

                ' Null Email and Phone are replaced with empty strings so the Equals calls below
                ' do not throw. These are edits to the tracked entity and are saved only if an
                ' update follows.
                If userAndClient.t.Email Is Nothing Then userAndClient.t.Email = ""
                If userAndClient.t.Phone Is Nothing Then userAndClient.t.Phone = ""

                ' Change detection ignores case, so "smith" to "Smith" is not a change, but it
                ' does not trim, so " Smith" versus "Smith" is a change. FirstName uses
                ' current-culture rules and the other fields use invariant rules. A stored ""
                ' against a request Email of Nothing also counts as a change.
                Dim UpdateRequired As Boolean = False
                If userAndClient.t.FirstName.Equals(User.FirstName, StringComparison.CurrentCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.LastName.Equals(User.LastName, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                ' This compares the route username with the request username, which may have had a
                ' domain appended above.
                If Username.Equals(User.UserName, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.Email.Equals(User.Email, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.Phone.Equals(User.Phone, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True

                ' An update is only queued here: PendingUpdate is set to 1 and State to 103.
                ' Further PUTs are then refused by the state checks until something else moves the
                ' user out of 103.
                If UpdateRequired = True Then
                    userAndClient.t.ModifiedBy = User.UpdatedBy
                    userAndClient.t.ModifiedDateTime = Date.UtcNow
                    userAndClient.t.PendingUpdate = 1
                    userAndClient.t.FirstName = User.FirstName.Trim
                    userAndClient.t.LastName = User.LastName.Trim
                    userAndClient.t.Email = User.Email
                    userAndClient.t.Phone = User.Phone

                    userAndClient.t.State = 103

                    ' A rename writes an activity record holding the old name. The new name is
                    ' stored in UpdatedUserName, and the UserName column itself is not changed by
                    ' this action.
                    If Username.Equals(User.UserName, StringComparison.InvariantCultureIgnoreCase) = False Then
                        Dim ActivityHistory As New ActivityHistories.ActivityHistoryRecord
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.UpdateUserName
                        ActivityHistory.PartnerID = PartnerID
                        ActivityHistory.ClientID = userAndClient.t2.ID
                        ActivityHistory.UserID = userAndClient.t.ID
                        ActivityHistory.PreviousUserName = Username
                        ActivityHistory.RequestedBy = User.UpdatedBy
                        ActivityHistories.WriteActivityHistory(ActivityHistory)

                        userAndClient.t.UpdatedUserName = User.UserName.Trim
                    End If


                    ' One SaveChanges writes the field edits, the State change and the earlier
                    ' Email and Phone normalization together.
                    dbContext.SaveChanges()

                End If

            End Using

            ' Responds 200 with the request body, including any domain this action appended to
            ' UserName and the LastName filled in as an empty string.
            Return Request.CreateResponse(HttpStatusCode.OK, User)

        End Function
        ''' <summary>
        ''' Get a user
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="Username">Username</param>
        ''' <returns></returns>
        <Route("{CompanyCode}/{Username}")>
        Public Function GetUser(<FromUri> CompanyCode As String, <FromUri> Username As String) As RalmeVan.Users.User 'As HttpResponseMessage

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other actions, but failures in this action are
            ' reported by throwing HttpResponseException.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid company gives 404 here, whereas the write actions give 400 for the
                ' same case.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            If String.IsNullOrWhiteSpace(Username) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Username is required."))
            End If

            ' Checking existence first lets a missing user get a 404 instead of an exception from
            ' Single below.
            If UsernameExist(Username, CompanyCode) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "User does not exist."))
            End If

            ' Single throws if the helper returns zero or several users for this name. The fourth
            ' flag is True here, while the PUT actions pass False.
            Return Helpers.User.GetUser(CompanyCode, Username, False, True, False).Single

        End Function
        ''' <summary>
        ''' Get a list of users
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="ShowDeleted">When True, will show all users that have an account to override licensing constraints or have been deleted</param>
        ''' <returns></returns>
        <Route("{CompanyCode}")>
        Public Function GetUser(<FromUri> CompanyCode As String, <FromUri> ShowDeleted As Boolean, <FromUri> Optional BasicInfo As Boolean = False) As List(Of RalmeVan.Users.User)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' PartnerCode is read from the token here as well, alongside the partner ID.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)
            Dim PartnerCode As String = tokenServices.GetPartnerCode(token)

            If IsDBNull(ShowDeleted) Then ShowDeleted = False
            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, ShowDeleted) = False Then
                ' ShowDeleted is also passed to the company check, so the company lookup follows
                ' the same deleted-visibility choice as the user list.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' An empty username is passed where the single-user action passes a name. BasicInfo
            ' defaults to False when the query string omits it.
            Return Helpers.User.GetUser(CompanyCode, "", ShowDeleted, False, BasicInfo)

        End Function
        ''' <summary>
        ''' Post CloudWorkspace users.
        ''' </summary>
        ''' <param name="CompanyCode">Company Code</param>
        ''' <param name="Users">New User Details</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("CloudWorkspace/{CompanyCode}")>
        Public Function PostUser(<FromUri> CompanyCode As String, <FromBody> Users As List(Of NewCloudWorkspaceUser))

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble; this action returns BadRequest responses instead of
            ' throwing for its checks.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)
            Dim PartnerCode As String = tokenServices.GetPartnerCode(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))

            ' Types ordered after CloudWorkspace are rejected, and anything at or before it is
            ' accepted. This depends on the enum order, the mirror image of the standard PostUser
            ' check.
            If Helpers.Client.GetClientType(CompanyCode) > ClientTypes.ClientType.CloudWorkspace Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("This company does not have cloud workspace services."))
            End If

            ' A missing body must be caught before Count is read. It gives the same message as an
            ' empty list.
            If Users Is Nothing Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A minimum of one user is required."))
            End If

            If Users.Count = 0 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A minimum of one user is required."))
            End If

            ' The same isValidUserList validator, here given CloudWorkspace user records. One
            ' invalid entry rejects the whole batch.
            Dim message As String = Validators.User.isValidUserList(PartnerID, GetCompanyDataCenter(CompanyCode), CompanyCode, Users, False)
            If Not String.IsNullOrWhiteSpace(message) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(message))

            Dim ClientId As Integer = GetClientId(CompanyCode)
            ' The client login identifier is passed to creation. The list action uses the same
            ' value as the suffix that directory user principal names must contain.
            PostCWUsers(PartnerID, ClientId, CompanyCode, GetClientLoginIdentifier(CompanyCode), Users, False, False)

            ' Responds 201 and echoes the submitted list.
            Return Request.CreateResponse(HttpStatusCode.Created, Users)

        End Function
        ''' <summary>
        ''' Update an individual CloudWorkspace User
        ''' </summary>
        ''' <param name="CompanyCode">Clients Company Code</param>
        ''' <param name="Username">Users Username</param>
        ''' <param name="User">Updated User Details</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("CloudWorkspace/{CompanyCode}/{Username}")>
        Public Function PutUser(<FromUri> CompanyCode As String, <FromUri> Username As String, <FromBody> User As UpdatedCloudWorkspaceUser)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other write actions.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid or foreign company code returns 400 without touching any user data.
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))
            End If

            Dim ClientType As Helpers.ClientTypes.ClientType = Helpers.Client.GetClientType(CompanyCode)
            ' This requires an exact CloudWorkspace type, which is stricter than the ordering test
            ' in the CloudWorkspace POST.
            If ClientType <> ClientTypes.ClientType.CloudWorkspace Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("This company does not have cloud workspace services."))
            End If

            ' The body must be present before its members are read.
            If User Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Missing user information."))
            'Validate UpdatedBy exist
            If String.IsNullOrWhiteSpace(User.UpdatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))

            'Validate firstname exist
            If String.IsNullOrWhiteSpace(User.FirstName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User FirstName is required."))
            ' A new username is required in the body; to keep the current one, the caller sends it
            ' unchanged.
            If String.IsNullOrWhiteSpace(User.UserName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User UserName is required."))
            ' An empty LastName keeps the later Trim, Length and Equals calls safe from Nothing.
            If String.IsNullOrWhiteSpace(User.LastName) Then User.LastName = ""

            ' Unlike the standard PUT, the route username is not trimmed before the existence
            ' check.
            If UsernameExist(Username, CompanyCode) = False Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User does not exist."))
            End If

            If Not String.IsNullOrWhiteSpace(User.UserName) Then

                ' The same domain-borrowing rule as the standard PUT: a body name without "@"
                ' takes the text after the last "@" of the route username.
                If Not User.UserName.Contains("@") Then User.UserName = User.UserName.Trim & "@" & Username.Split("@").Last()

                'Validate the format of the users email address/username
                If Not Username.Equals(User.UserName.Trim, StringComparison.InvariantCultureIgnoreCase) Then
                    ' Validation of the local part applies only when the username changes, and it
                    ' limits that part to 1 to 40 allowed characters.
                    If Not System.Text.RegularExpressions.Regex.IsMatch(Split(User.UserName.Trim, "@")(0), "^[ a-zA-Z0-9''-'\._s-]{1,40}$") Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the Username: " & User.UserName))
                    End If

                    ' These limits, including the 60-character name limits, are checked only in
                    ' the rename branch.
                    If Split(User.UserName.Trim, "@")(0).Length > 256 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User Name length cannot exceed 256 characters."))
                    If User.FirstName.Length > 60 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("First Name length cannot exceed 60 characters."))
                    If User.LastName.Length > 60 Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Last Name length cannot exceed 60 characters."))

                    ' A rename target that already exists in the company is refused. Unlike the
                    ' standard PUT, this action runs no first and last name uniqueness check.
                    If UsernameExist(User.UserName.Trim, CompanyCode) Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Requested username already exist."))
                    End If
                End If
            End If

            ' All later entity edits go through this context. Note that a SaveChanges happens part
            ' way through, before the change detection.
            Using dbContext As New RalmeVanDbContext

                ' Single throws unless exactly one non-deleted user with this name exists in the
                ' company.
                Dim userAndClient = (From t In dbContext.dradario_ClientUsers
                             Join t2 In dbContext.dradario_ResellerClients
                             On t.ClientID Equals t2.ID
                             Where t.UserName.Equals(Username, StringComparison.CurrentCultureIgnoreCase) _
                                           And t2.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) _
                                           And t.Deleted = 0 Select t, t2).Single

                ' The same state checks as the standard PUT: states 100, 0, -1, 103, 105, 104, 107
                ' and -2 block an update. Other values such as 200 or 106 pass.
                If userAndClient.t.State = 100 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently pending creation and cannot be updated."))
                End If

                If userAndClient.t.State = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently being created and cannot be updated."))
                End If

                If userAndClient.t.State = -1 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User failed to create and cannot be updated."))
                End If

                'pending update
                If userAndClient.t.State = 103 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently pending an update and cannot be updated."))
                End If

                If userAndClient.t.State = 105 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently updating and cannot be updated."))
                End If

                If userAndClient.t.State = 104 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is pending deletion and cannot be updated."))
                End If

                If userAndClient.t.State = 107 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User is currently deleting and cannot be updated."))
                End If

                If userAndClient.t.State = -2 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "User failed to delete and cannot be updated."))
                End If

                ' The client ID from the join drives the MFA lookup below.
                Dim ClientId As Integer = userAndClient.t2.ID

                ' A Nothing MFAEnabled on the client makes the If below false, so disabling is
                ' then allowed.
                Dim mfaEnabled As Boolean? = (From t In dbContext.dradario_ResellerClients.AsNoTracking()
                                              Where t.ID = ClientId
                                              Select clientMfaEnabled = t.MFAEnabled).Single
                If mfaEnabled = True Then
                    ' Disabling MFA for one user is refused while the client enforces it.
                    If User.MFAEnabled = False Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "You cannot disable MFA when the client is set to have MFA enabled."))
                    End If
                End If

                ' The password reset goes to the remote service before any database write and is
                ' not undone if a later step fails.
                If User.ForcePasswordReset = True Then
                    Try
                        Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                        Dim SetUserPasswordResponse As GeneralCommandReturnValues = cwUserManager.ForceUserPasswordChange(QuadaRixWS.GetAuthToken(CompanyCode), Username, CompanyCode, User.UpdatedBy)
                        cwUserManager.Close()
                        If Not SetUserPasswordResponse.CommandSuccessful Then
                            ' A service-reported failure returns 500 with the service description.
                            ' Thrown exceptions become the generic 400 below.
                            Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserPasswordResponse.errordescription))
                        End If

                    Catch ex As Exception
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to set force user password."))
                    End Try
                End If

                ' The current user record is read once. The expiration and MFA steps both call
                ' Single on it.
                Dim UpdateUser As List(Of RalmeVan.Users.User) = Helpers.User.GetUser(CompanyCode, Username, False, False, False)

                Try
                    ' A supplied expiration is set. An absent one clears an existing expiration by
                    ' setting never-expire. If both are absent, nothing is sent.
                    If User.ExpirationDateTimeUTC.HasValue Then
                        Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                        Dim SetUserExpirationResponse As GeneralCommandReturnValues = cwUserManager.SetUserAccountExpirationDate(QuadaRixWS.GetAuthToken(CompanyCode), User.ExpirationDateTimeUTC.Value, Username, CompanyCode, User.UpdatedBy)
                        cwUserManager.Close()

                        If Not SetUserExpirationResponse.CommandSuccessful Then
                            Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserExpirationResponse.errordescription))
                        End If
                    Else
                        If UpdateUser.Single.AccountExpiresUTC.HasValue Then
                            Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                            Dim SetUserExpirationResponse As GeneralCommandReturnValues = cwUserManager.SetUserAccountNeverExpire(QuadaRixWS.GetAuthToken(CompanyCode), Username, CompanyCode, User.UpdatedBy)
                            cwUserManager.Close()
                            If Not SetUserExpirationResponse.CommandSuccessful Then
                                Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError(SetUserExpirationResponse.errordescription))
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Any exception in the expiration step, including from Single on UpdateUser,
                    ' becomes this generic 400.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to configure user account expiration."))
                End Try


                Try
                    ' The remote MFA update runs only when the requested value differs from the
                    ' user's current value.
                    If User.MFAEnabled <> UpdateUser.Single.MFAEnabled Then
                        ' This company row is loaded with tracking, unlike in the standard PUT. It
                        ' is not edited here, so the later SaveChanges calls write nothing for it.
                        Dim reseller = (From t In dbContext.dradario_ResellerClients
                                        Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Select t).Single
                        Dim dc = (From t In dbContext.dradario_DataCenters.AsNoTracking()
                                  Where t.DataCenterCode.Equals(reseller.DataCenter, StringComparison.InvariantCultureIgnoreCase) Select t.DeployedQuadaRixAPIVersion).Single
                        Dim deployedApiVersion As Version = New Version(dc)

                        ' Major and minor only. For example, "5.2.7" becomes 5.2 and equals the
                        ' minimum, so the call is made; "5.1" is below it, and no remote call is
                        ' made.
                        Dim minimumRequiredApiLevel As Version = New Version(deployedApiVersion.Major, deployedApiVersion.Minor)
                        Dim minMFASupportVersion As New Version(5, 2)

                        If minMFASupportVersion.CompareTo(minimumRequiredApiLevel) <= 0 Then
                            Dim cwUserManager As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                            Dim updateUserMFARequest As New List(Of QuadaRix.MFAUser)
                            updateUserMFARequest.Add(New QuadaRix.MFAUser With {.Enabled = User.MFAEnabled, .Username = Username})
                            ' One MFAUser entry for the route username, sent with the client type
                            ' and the remote app flag, which defaults to False.
                            Dim setMFASuccess As Boolean = cwUserManager.UpdateUserMFA(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, updateUserMFARequest.ToArray, ClientType, reseller.RemoteAppAccessEnabled.GetValueOrDefault(False), False)
                            cwUserManager.Close()

                            If setMFASuccess = False Then
                                ' Thrown inside the Try, so the Catch below rethrows the same
                                ' message.
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to update user multi factor authentication."))
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Failed to update user multi factor authentication."))
                End Try

                ' WakeOnDemand and LocalDriveAccessEnabled are saved at once, whether or not an
                ' update is detected below. They do not put the user into state 103. They also
                ' stay saved if a later check returns an error.
                userAndClient.t.WakeOnDemand = User.WakeOnDemand
                userAndClient.t.LocalDriveAccessEnabled = User.LocalDriveAccessEnabled
                dbContext.SaveChanges()

                If userAndClient.t.Email Is Nothing Then userAndClient.t.Email = ""
                If userAndClient.t.Phone Is Nothing Then userAndClient.t.Phone = ""

                Dim UpdateRequired As Boolean = False
                ' Case-insensitive and untrimmed comparisons, as in the standard PUT. The two
                ' lines after these also compare the power user and mobile drive flags.
                If userAndClient.t.FirstName.Equals(User.FirstName, StringComparison.CurrentCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.LastName.Equals(User.LastName, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                If Username.Equals(User.UserName, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.Email.Equals(User.Email, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                If userAndClient.t.Phone.Equals(User.Phone, StringComparison.InvariantCultureIgnoreCase) = False Then UpdateRequired = True
                ' VB evaluates the two comparisons left to right: (CWPowerUser.Value <> 0) gives a
                ' Boolean, which is then compared with PowerUser. Example: a stored 1 with
                ' PowerUser False gives True <> False, so an update is needed. CWPowerUser and
                ' CloudDrive are read with .Value, so they must not be null.
                If userAndClient.t.CWPowerUser.Value <> 0 <> User.PowerUser Then UpdateRequired = True
                If userAndClient.t.CloudDrive.Value <> 0 <> User.MobileDrive Then UpdateRequired = True

                If UpdateRequired = True Then

                    ' The ID is copied to a local for use inside the application queries below.
                    Dim userId As Integer = userAndClient.t.ID

                    ' One record carries partner, client, user and requester. Its ActivityType is
                    ' reassigned, and the record is written again, for each power user and mobile
                    ' drive change.
                    Dim ActivityHistory As New ActivityHistories.ActivityHistoryRecord
                    ActivityHistory.PartnerID = PartnerID
                    ActivityHistory.ClientID = userAndClient.t2.ID
                    ActivityHistory.UserID = userAndClient.t.ID
                    ActivityHistory.RequestedBy = User.UpdatedBy

                    ' The upgrade path applies only when the user moves from standard (0) to power
                    ' user. Returning here after the earlier save leaves the WakeOnDemand and
                    ' local drive changes in place.
                    If userAndClient.t.CWPowerUser = 0 AndAlso User.PowerUser = True Then
                        If String.IsNullOrWhiteSpace(User.PowerUserTemplate) Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PowerUserTemplate is required when PowerUser=True."))
                        End If
                        If String.IsNullOrWhiteSpace(User.PowerUserTemplateStorageType) Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PowerUserTemplateStorageType is required when PowerUser=True."))
                        End If
                        ' Templates come from the hypervisor for the client's data center. The
                        ' requested name is matched without regard to case, and a name that is not
                        ' found returns 400.
                        Dim templates As List(Of Hypervisors.Template) = Hypervisor.GetTemplates(userAndClient.t2.DataCenter)
                        Dim template As Hypervisors.Template = templates.Find(Function(f) f.Name.Equals(User.PowerUserTemplate, StringComparison.InvariantCultureIgnoreCase))
                        If template Is Nothing Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The supplied PowerUserTemplate is not valid."))
                        Else
                            ' The storage type must be one that the chosen template lists,
                            ' compared without regard to case.
                            If Not template.StorageTypes.Contains(User.PowerUserTemplateStorageType, StringComparer.InvariantCultureIgnoreCase) Then
                                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The supplied PowerUserTemplateStorageType is not valid."))
                            End If
                        End If

                        'Reset the dedicated server install flag on the user's applications
                        Dim nonLicensedApps = (From t In dbContext.dradario_ClientUserApplications Where t.UserID = userId Select t).ToList
                        ' Every application row of the user has its dedicated-server install flag
                        ' cleared on upgrade. The downgrade path below does the same.
                        For Each u In nonLicensedApps
                            u.InstalledOnDedicatedUserServer = 0
                        Next
                        userAndClient.t.PowerUserTemplate = User.PowerUserTemplate
                        userAndClient.t.PowerUserTemplateStorageType = User.PowerUserTemplateStorageType
                        userAndClient.t.UpgradedToPowerUserBy = User.UpdatedBy
                        userAndClient.t.UpgradedToPowerUserDateTime = Date.UtcNow
                        userAndClient.t.CWPowerUser = 1
                        ' After an upgrade, the initial server apps flag is 0. The final flag step
                        ' below leaves it at 0 because CWPowerUser is then 1.
                        userAndClient.t.CWPowerUserInitialServerAppsInstalled = 0
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.UpgradeUserToPowerUser
                        ActivityHistories.WriteActivityHistory(ActivityHistory)
                    ElseIf userAndClient.t.CWPowerUser = 1 AndAlso User.PowerUser = False Then
                        userAndClient.t.DowngradedFromPowerUserBy = User.UpdatedBy
                        userAndClient.t.DowngradedFromPowerUserDateTime = Date.UtcNow
                        userAndClient.t.PowerUserTemplate = ""
                        userAndClient.t.CWPowerUser = 0
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.DowngradeUserToStandardUser
                        ActivityHistories.WriteActivityHistory(ActivityHistory)

                        'Reset the dedicated server install flag on the user's applications
                        Dim licensedApps = (From t In dbContext.dradario_ClientUserApplications Where t.UserID = userId Select t).ToList
                        For Each u In licensedApps
                            u.InstalledOnDedicatedUserServer = 0
                        Next
                    End If

                    ' The mobile drive toggles in either direction, each with its timestamp and
                    ' its own activity record.
                    If userAndClient.t.CloudDrive = 0 AndAlso User.MobileDrive = True Then
                        userAndClient.t.AddMobileDriveDateTime = Date.UtcNow
                        userAndClient.t.CloudDrive = 1
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.AddMobileDrive
                        ActivityHistories.WriteActivityHistory(ActivityHistory)
                    ElseIf userAndClient.t.CloudDrive = 1 AndAlso User.MobileDrive = False Then
                        userAndClient.t.RemovedMobileDriveDateTime = Date.UtcNow
                        userAndClient.t.CloudDrive = 0
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.RemoveMobileDrive
                        ActivityHistories.WriteActivityHistory(ActivityHistory)
                    End If

                    ' The fields below are set only when some change was detected.
                    userAndClient.t.ModifiedBy = User.UpdatedBy
                    userAndClient.t.ModifiedDateTime = Date.UtcNow
                    userAndClient.t.PendingUpdate = 1
                    userAndClient.t.FirstName = User.FirstName.Trim
                    userAndClient.t.LastName = User.LastName.Trim

                    ' A rename gets a fresh activity record holding the old name. The new name
                    ' goes into UpdatedUserName, and UserName is left unchanged.
                    If Username.Equals(User.UserName, StringComparison.InvariantCultureIgnoreCase) = False Then
                        ActivityHistory = New ActivityHistories.ActivityHistoryRecord
                        ActivityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.UpdateUserName
                        ActivityHistory.PartnerID = PartnerID
                        ActivityHistory.ClientID = userAndClient.t2.ID
                        ActivityHistory.UserID = userAndClient.t.ID
                        ActivityHistory.PreviousUserName = Username
                        ActivityHistory.RequestedBy = User.UpdatedBy
                        ActivityHistories.WriteActivityHistory(ActivityHistory)

                        userAndClient.t.UpdatedUserName = User.UserName.Trim
                    End If

                    ' Both flags are set again from the request whichever branch ran. IIf returns
                    ' Object, which is converted on assignment.
                    userAndClient.t.CloudDrive = IIf(User.MobileDrive = True, 1, 0)
                    userAndClient.t.CWPowerUser = IIf(User.PowerUser = True, 1, 0)


                    userAndClient.t.Email = User.Email
                    userAndClient.t.Phone = User.Phone


                    ' A user who is not a power user gets the initial server apps flag set to 1,
                    ' while a new upgrade keeps the 0 set above.
                    If userAndClient.t.CWPowerUser = 0 Then userAndClient.t.CWPowerUserInitialServerAppsInstalled = 1
                    ' State 103 marks the update as pending, and the state checks then block
                    ' further PUTs for this user.
                    userAndClient.t.State = 103

                    ' The second SaveChanges writes the queued update together with the
                    ' application flag resets.
                    dbContext.SaveChanges()

                End If

            End Using

            ' Responds 200 with the request body, including any appended domain.
            Return Request.CreateResponse(HttpStatusCode.OK, User)

        End Function
        ''' <summary>
        ''' List processes running for the cloud workspace user sessions
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="Username">Username</param>
        ''' <returns></returns>
        <Route("CloudWorkspace/Processes/{CompanyCode}/{Username}")>
        Public Function GetProcesses(<FromUri> CompanyCode As String, <FromUri> Username As String) As List(Of String)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other read actions.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid company code is reported as 404.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' A blank username is refused before any remote call.
            If String.IsNullOrWhiteSpace(Username) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Username is required."))
            End If

            ' No existence check against the database is made; the username goes straight to the
            ' remote service. The client is closed before its result is examined.
            Dim cwUsers As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            Dim users As UserProcessListReturnValues = cwUsers.ListUsersProcesses(QuadaRixWS.GetAuthToken(CompanyCode), Username, CompanyCode)
            cwUsers.Close()
            ' Only process names are returned, in the order and with the repeats the service
            ' reports.
            If users.CommandSuccessful Then
                Dim processList As New List(Of String)
                For Each p In users.UserProcessList
                    processList.Add(p.ProcessName)
                Next
                Return processList
            Else
                ' The service's error description is not passed on; only this fixed 500 message is
                ' returned.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Error listing processes."))
            End If

        End Function
        ''' <summary>
        ''' Get cloud workspace user session information for shadowing.
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="ServerName">Server to connect to</param>
        ''' <param name="Username">Username</param>
        ''' <returns></returns>
        <ReadWriteAccess>
        <Route("Shadow/{CompanyCode}/{ServerName}/{Username}")>
        Public Function GETShadowUser(<FromUri> CompanyCode As String, <FromUri> ServerName As String, <FromUri> Username As String, <FromUri> RequestedBy As String) As RalmeVan.Users.ShadowCredentials

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble; this action is marked ReadWriteAccess although it uses GET.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid company code is reported as 404.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' The user must exist in the database before the remote shadow request is made.
            ' RequestedBy is checked only after that.
            If Not UsernameExist(Username, CompanyCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "User does not exist."))
            End If

            If String.IsNullOrWhiteSpace(RequestedBy) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestedBy is required."))
            End If

            Dim cwUsers As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            ' The remote service returns the connection user name and password for shadowing the
            ' given server and user.
            Dim shadowResponse As ClientServerConnectionCredentialsReturnValues = cwUsers.GETShadowUser(QuadaRixWS.GetAuthToken(CompanyCode), ServerName, RequestedBy, CompanyCode, Username)
            cwUsers.Close()

            If shadowResponse.CommandSuccessful Then
                Using dbContext As New RalmeVanDbContext
                    Dim dc As String = GetCompanyDataCenter(CompanyCode)
                    ' The data center row supplies the domain, gateway and connection domain.
                    ' Single throws if the code matches no row or several rows.
                    Dim dcVar As dradario_DataCenters = (From t In dbContext.dradario_DataCenters Where t.DataCenterCode.Equals(dc, StringComparison.InvariantCultureIgnoreCase) Select t).Single
                    Dim shadowCredential As New RalmeVan.Users.ShadowCredentials
                    shadowCredential.Domain = dcVar.Domain
                    shadowCredential.h5Gateway = dcVar.h5PortalGatewayAddress
                    shadowCredential.Password = shadowResponse.Password
                    shadowCredential.UserName = shadowResponse.UserName
                    ' The server name is joined to the data center's connection domain. Example:
                    ' "srv01" with "example.local" gives "srv01.example.local".
                    shadowCredential.Server = ServerName & "." & dcVar.ServerConnectionDomain
                    Return shadowCredential
                End Using

            Else
                ' A failure is reported as 404 with the service's description appended to the
                ' fixed text.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Error Shadowing user. " & shadowResponse.errordescription))
            End If

        End Function
        ''' <summary>
        ''' Get session status of cloud workspace users
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <returns></returns>
        <Route("CloudWorkspace/SessionStatus/{CompanyCode}")>
        Public Function GETDetailedUsersSessionStatus(<FromUri> CompanyCode As String) As List(Of RalmeVan.Users.DetailedSessionStatus)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other read actions.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim cwUsers As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            ' Connection statuses for every user of the company come back as one array; the client
            ' is closed before the result is examined.
            Dim sessionStatus As UserAccountConnectionInfo() = cwUsers.GetDetailedUserConnectionStatuses(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode)
            cwUsers.Close()

            ' A null or empty result gives Nothing, so the caller gets an empty body, not an empty
            ' list.
            If sessionStatus IsNot Nothing Then
                If sessionStatus.Count > 0 Then
                    Dim ReturnSessionStatus As New List(Of RalmeVan.Users.DetailedSessionStatus)
                    For Each p In sessionStatus
                        Dim ss As New RalmeVan.Users.DetailedSessionStatus
                        ss.ConnectedToServer = p.ConnectedToServer
                        ss.UserAccountConnectedState = p.UserAccountConnectedState
                        ss.UserAccountConnectedTime = p.UserAccountConnectedTime
                        ss.UserName = p.UserName
                        ss.UserOnline = p.UserOnline
                        ' SessionId is taken from ConnectedToServer only when that text is
                        ' numeric. Example: "12" gives 12, while "srv01" gives 0.
                        ss.SessionId = If(IsNumeric(p.ConnectedToServer), CInt(p.ConnectedToServer), 0)
                        ReturnSessionStatus.Add(ss)
                    Next
                    Return ReturnSessionStatus
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Deletes a user through the DeleteCWUser helper and maps its result code to an HTTP
        ''' response. DelayedDelete, DeleteFromDirectory and RemovedBy are passed through unchanged.
        ''' The helper's last argument is fixed at True.
        ''' </summary>
        <ReadWriteAccess>
        <Route("{CompanyCode}/{Username}")>
        Public Async Function DeleteUser(<FromUri> CompanyCode As String, <FromUri> Username As String, <FromUri> RemovedBy As String, <FromUri> DelayedDelete As Boolean, <FromUri> Optional DeleteFromDirectory As Boolean = False) As Threading.Tasks.Task(Of HttpResponseMessage)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other write actions.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid or foreign company code returns 400.
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))
            End If

            ' DeleteCWUser is an instance method, so a Helpers.User instance is created before the
            ' existence check.
            Dim UserToDelete As New RalmeVan.Helpers.User
            If UsernameExist(Username, CompanyCode) = False Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User does not exist."))
            End If

            ' The company's data center code is passed so the helper can act on the right
            ' environment.
            Dim DataCenter As String = GetCompanyDataCenter(CompanyCode)

            ' The request awaits the whole delete, so the response reflects the helper's final
            ' result code.
            Dim returnmsg = Await UserToDelete.DeleteCWUser(PartnerID, DataCenter, CompanyCode, Username, RemovedBy, DelayedDelete, DeleteFromDirectory, True)
            ' A user missing from the directory is treated as success and returns 200, the same as
            ' OK.
            Select Case returnmsg
                Case Is = RalmeVan.Helpers.User.GeneralDeleteReturnValues.OK
                    Return Request.CreateResponse(HttpStatusCode.OK)
                Case Is = RalmeVan.Helpers.User.GeneralDeleteReturnValues.UserNotFound
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("User not found."))
                Case Is = RalmeVan.Helpers.User.GeneralDeleteReturnValues.UnhandledError
                    Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError("Unhandled error occured."))
                Case Is = RalmeVan.Helpers.User.GeneralDeleteReturnValues.DeleteFailure
                    Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError("Failed to delete user."))
                Case Is = RalmeVan.Helpers.User.GeneralDeleteReturnValues.DirectoryUserNotFound
                    Return Request.CreateResponse(HttpStatusCode.OK)
            End Select
            ' Any result code not handled above falls through to this 500.
            Return Request.CreateResponse(HttpStatusCode.InternalServerError, New HttpError("Unhandled error occured."))
        End Function
        ''' <summary>
        ''' Get a cloud workspace user
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="Username">Username</param>
        ''' <returns></returns>
        <Route("CloudWorkspace/{CompanyCode}/{Username}")>
        Public Async Function GetCloudWorkspaceUser(<FromUri> CompanyCode As String, <FromUri> Username As String) As Task(Of CloudWorkspaceUser)

            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble; PartnerCode is also read from the token.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)
            Dim PartnerCode As String = tokenServices.GetPartnerCode(token)

            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, False) = False Then
                ' An invalid company code is reported as 404.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' This depends on enum order, as in the CloudWorkspace POST: only types after
            ' CloudWorkspace are refused.
            If Helpers.Client.GetClientType(CompanyCode) > ClientTypes.ClientType.CloudWorkspace Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "This company does not have cloud workspace services."))
            End If

            ' An existence check first gives a 404 instead of an exception from Single below.
            If UsernameExist(Username, CompanyCode) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "User does not exist."))
            End If

            ' The same flag set as the standard single-user GET (False, True, False), passed to
            ' the CloudWorkspace helper.
            Dim cloudWorkspaceUsers As List(Of CloudWorkspaceUser) = Await Helpers.User.GetCloudWorkspaceUser(CompanyCode, Username, False, True, False)
            ' Single throws if the helper does not return exactly one record.
            Return cloudWorkspaceUsers.Single

        End Function
        ''' <summary>
        ''' Get a list of users
        ''' </summary>
        ''' <param name="CompanyCode">Code of the cloud workspace client</param>
        ''' <param name="ShowDeleted">When True, will show all users that have an account to override licensing constraints or have been deleted</param>
        ''' <returns></returns>
        <Route("CloudWorkspace/{CompanyCode}")>
        Public Async Function GetCloudWorkspaceUser(<FromUri> CompanyCode As String, <FromUri> ShowDeleted As Boolean, <FromUri> SortSearchPageParameters As SortSearchPage.Parameters) As Task(Of IEnumerable(Of CloudWorkspaceUser))
            'Get the Partner Code from the Token
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' The same token preamble as the other read actions.
            Dim token As String = Request.Headers.GetValues("Token").Single()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(token)

            If IsDBNull(ShowDeleted) Then ShowDeleted = False
            'Validate the supplied client code is valid and belongs to the partner.
            If Validators.Client.isValidPartnerCompany(PartnerID, CompanyCode, ShowDeleted) = False Then
                ' ShowDeleted is also passed to the company check, as in the standard list action.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Using dbContext As New RalmeVanDbContext

                ' This chooses the second value accepted for Deleted. ShowDeleted True gives 1, so
                ' the filter keeps rows with Deleted 0 or 1. False gives 0, so only rows with 0
                ' are kept.
                Dim deletedState As Integer = CInt(IIf(ShowDeleted = True, 1, 0))

                ' User, client and partner rows are joined and read once without tracking, ordered
                ' by username. Every later step works on this in-memory list.
                Dim users = (From User In dbContext.dradario_ClientUsers.AsNoTracking()
                             Join Client In dbContext.dradario_ResellerClients.AsNoTracking()
                             On User.ClientID Equals Client.ID
                             Join Partner In dbContext.dradario_Reseller.AsNoTracking()
                             On Client.ResellerID Equals Partner.ID
                             Where Client.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) _
                             And (User.Deleted = 0 Or User.Deleted = deletedState)
                             Order By User.UserName).ToList

                Dim cloudWorkspaceUsers As New List(Of RalmeVan.Users.CloudWorkspaceUser)
                ' This collects lowercase application service codes. It is later passed to
                ' ListUsers as the service list for the status lookup.
                Dim userList As New QuadaRix.ArrayOfString

                ' All user applications for the company are loaded once and matched to users by
                ' UserId when statuses are attached.
                Dim allUserApplications As List(Of UserApplication) = Utilities.GetAllUserApplications(CompanyCode)

                Dim applications = (From t In dbContext.ApplicationServiceGroups.AsNoTracking
                                    Join tAppService In dbContext.ApplicationServices.AsNoTracking
                                         On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                    Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).ToList

                ' Company-level service codes are added once each, in lowercase.
                For Each x In applications
                    If userList.Contains(x.tAppService.ApplicationServiceCode.ToLower) = False Then userList.Add(x.tAppService.ApplicationServiceCode.ToLower)
                Next

                Dim companyDataCenter As String = GetCompanyDataCenter(CompanyCode)

                ' One auth token is fetched and shared by the directory lookup and the unpaged
                ' status call. The paged status call fetches a fresh token instead.
                Dim token2 As String = Nothing

                Dim cwClient As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)

                token2 = QuadaRixWS.GetAuthToken(CompanyCode)

                ' The directory type decides whether outside users are merged from Azure AD
                ' through Graph or from the data center's directory group through the remote
                ' service.
                Dim dirType As Helpers.DataCenter.DirectoryType = Helpers.DataCenter.GetDirectoryType(companyDataCenter)

                ' Service user rows for the whole data center are loaded once and filtered per
                ' user in memory.
                Dim recs = (From t In dbContext.ApplicationServiceUsers.AsNoTracking
                            Join tAppService In dbContext.ApplicationServices.AsNoTracking
                                    On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                            Where t.ApplicationService.DataCenter.Equals(companyDataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList

                For Each rec In users

                    ' Per-user service codes are added without the Contains check used for company
                    ' codes, so the same code can appear more than once in userList.
                    Dim appuserrecs = recs.FindAll(Function(f) f.t.UserId = rec.User.ID)

                    For Each r In appuserrecs
                        userList.Add(r.tAppService.ApplicationServiceCode.ToLower)
                    Next

                    Dim cloudWorkspaceUser As New RalmeVan.Users.CloudWorkspaceUser
                    cloudWorkspaceUser.UserId = rec.User.ID
                    cloudWorkspaceUser.ClientMFAEnabled = rec.Client.MFAEnabled.GetValueOrDefault(False)
                    cloudWorkspaceUser.CreatedBy = rec.User.CreatedBy
                    ' CreatedDateTime, PendingDelete, PendingUpdate, CloudDrive and CWPowerUser
                    ' are read with .Value below, so every returned row must have them set.
                    cloudWorkspaceUser.CreatedDateTime = rec.User.CreatedDateTime.Value
                    cloudWorkspaceUser.DataCenter = rec.Client.DataCenter.ToLower
                    cloudWorkspaceUser.Deleted = CBool(rec.User.Deleted)
                    cloudWorkspaceUser.DeletedBy = rec.User.DeletedBy
                    cloudWorkspaceUser.DeletedDateTime = rec.User.DeletedDateTime
                    cloudWorkspaceUser.Email = rec.User.Email
                    cloudWorkspaceUser.ExternalUser = False
                    If String.IsNullOrWhiteSpace(rec.User.FirstName) Then cloudWorkspaceUser.FirstName = "" Else cloudWorkspaceUser.FirstName = rec.User.FirstName
                    If String.IsNullOrWhiteSpace(rec.User.LastName) Then cloudWorkspaceUser.LastName = "" Else cloudWorkspaceUser.LastName = rec.User.LastName
                    ' Defaults apply when the column is null: local drive access True, wake on
                    ' demand False, client MFA False.
                    cloudWorkspaceUser.LocalDriveAccessEnabled = rec.User.LocalDriveAccessEnabled.GetValueOrDefault(True)
                    cloudWorkspaceUser.PendingDelete = CBool(rec.User.PendingDelete.Value)
                    cloudWorkspaceUser.PendingUpdate = CBool(rec.User.PendingUpdate.Value)
                    cloudWorkspaceUser.PowerUserServer = rec.User.DedicatedServerName
                    cloudWorkspaceUser.UpdatedBy = rec.User.ModifiedBy
                    cloudWorkspaceUser.UpdatedDateTime = rec.User.ModifiedDateTime
                    cloudWorkspaceUser.UserName = rec.User.UserName
                    cloudWorkspaceUser.MobileDrive = CBool(rec.User.CloudDrive.Value)
                    cloudWorkspaceUser.PowerUser = CBool(rec.User.CWPowerUser.Value)
                    cloudWorkspaceUser.Phone = rec.User.Phone
                    cloudWorkspaceUser.CompanyCode = rec.Client.ClientCode.ToLower
                    cloudWorkspaceUser.CompanyName = rec.Client.CompanyName

                    ' If decryption throws, the stored value is returned as it is. A value that
                    ' fails to decrypt is therefore passed through, not dropped.
                    Try
                        Dim encryption As New encryptionHelper
                        cloudWorkspaceUser.InitialAccountPassword = encryption.DecryptData(rec.User.InitialAccountPassword)
                    Catch ex As Exception
                        cloudWorkspaceUser.InitialAccountPassword = rec.User.InitialAccountPassword
                    End Try
                    cloudWorkspaceUser.PartnerCode = rec.Partner.ResellerCode
                    cloudWorkspaceUser.PartnerName = rec.Partner.CompanyName
                    cloudWorkspaceUser.WakeOnDemand = rec.User.WakeOnDemand.GetValueOrDefault(False)

                    ' This maps State numbers to a status and detail. Any value not listed,
                    ' including 106's neighbors outside the list, is reported as "Available" with
                    ' no detail.
                    Select Case rec.User.State
                        Case Is = 200
                            cloudWorkspaceUser.Status = "Available"
                        Case Is = 300
                            cloudWorkspaceUser.Status = "Deleted"
                        Case Is = 100
                            cloudWorkspaceUser.Status = "Pending"
                            cloudWorkspaceUser.StatusDetail = "Pending Creation"
                        Case Is = 0
                            cloudWorkspaceUser.Status = "In Progress"
                            cloudWorkspaceUser.StatusDetail = "Creating"
                        Case Is = -1
                            cloudWorkspaceUser.Status = "Failed"
                            cloudWorkspaceUser.StatusDetail = "Create Failed"
                        Case Is = 103
                            cloudWorkspaceUser.Status = "Pending"
                            cloudWorkspaceUser.StatusDetail = "Pending Update"
                        Case Is = 105
                            cloudWorkspaceUser.Status = "In Progress"
                            cloudWorkspaceUser.StatusDetail = "Updating"
                        Case Is = 106
                            cloudWorkspaceUser.Status = "Failed"
                            cloudWorkspaceUser.StatusDetail = "Update Failed"
                        Case Is = 104
                            cloudWorkspaceUser.Status = "Pending"
                            cloudWorkspaceUser.StatusDetail = "Pending Delete"
                        Case Is = 107
                            cloudWorkspaceUser.Status = "In Progress"
                            cloudWorkspaceUser.StatusDetail = "Deleting"
                        Case Is = -2
                            cloudWorkspaceUser.Status = "Failed"
                            cloudWorkspaceUser.StatusDetail = "Delete Failed"
                        Case Is = 110
                            cloudWorkspaceUser.Status = "Pending"
                            cloudWorkspaceUser.StatusDetail = "Add Cloud Workspace Services"
                        Case Is = 111
                            cloudWorkspaceUser.Status = "Pending"
                            cloudWorkspaceUser.StatusDetail = "Remove Cloud Workspace Services"
                        Case Else
                            cloudWorkspaceUser.Status = "Available"
                    End Select

                    ' The same directory type label is given to every database user in the list.
                    If dirType = Helpers.DataCenter.DirectoryType.AADDS Then
                        cloudWorkspaceUser.DirectoryType = "Azure Active Directory"
                    Else
                        cloudWorkspaceUser.DirectoryType = "Active Directory"
                    End If

                    cloudWorkspaceUsers.Add(cloudWorkspaceUser)

                Next

                ' The merge of outside users is wrapped so that any failure is only logged. The
                ' list is then returned without the outside users.
                If dirType = Helpers.DataCenter.DirectoryType.AADDS Then
                    'Get users from Azure AD
                    Try


                        Dim azureAuth As New AzureAuthenticate()
                        ' A Graph access token is requested for the company's data center.
                        Dim clientAccessToken = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Graph, GetCompanyDataCenter(CompanyCode))

                        Dim azure = New RalmeVan.Helpers.AzureRM

                        ' An empty filter string is passed to GetUsers.
                        Dim aadUsers As List(Of RalmeVan.Models.CWAzureRM.GraphUser) = Await azure.GetUsers(clientAccessToken, "")


                        ' The client login identifier is the suffix that a user principal name
                        ' must contain, compared without regard to case.
                        Dim AADUserSuffix = Utilities.GetClientLoginIdentifier(CompanyCode)

                        For Each user As RalmeVan.Models.CWAzureRM.GraphUser In aadUsers
                            'Ignore non CW users and service accounts
                            Dim ignoredUsernames() As String = {"CloudWorkspaceCASVC", "CloudWorkspaceSVC", "cw-iit", "GWUser", "CloudWorkspace"}
                            ' Display names are matched exactly, and case matters, against this
                            ' fixed list of service accounts.
                            If ignoredUsernames.Contains(user.displayName) Then Continue For
                            'Ignore any user whose name contains .tech
                            If user.userPrincipalName.Split("@")(0).ToLower.Contains(".tech") Then Continue For
                            ' Principal names marked "#EXT#" are skipped, as are names whose part
                            ' before "@" contains ".tech".
                            If user.userPrincipalName.Contains("#EXT#") Then Continue For
                            ' Users outside the company are dropped when their principal name does
                            ' not contain the company suffix.
                            If Not user.userPrincipalName.ToLower.Contains(AADUserSuffix.ToLower) Then Continue For
                            ' Only directory users not already in the database list, matched
                            ' case-insensitively by username, are added. They are marked
                            ' ExternalUser with status "Pending Cloud Workspace".
                            If cloudWorkspaceUsers.Find(Function(f) f.UserName.Equals(user.userPrincipalName, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
                                'Add user to list
                                Dim cwUser As New CloudWorkspaceUser
                                cwUser.AccountLocked = False
                                cwUser.ClientMFAEnabled = False

                                cwUser.CompanyCode = CompanyCode
                                cwUser.ExternalUser = True

                                If String.IsNullOrWhiteSpace(user.givenName) Then cwUser.FirstName = "" Else cwUser.FirstName = user.givenName
                                If String.IsNullOrWhiteSpace(user.surname) Then cwUser.LastName = "" Else cwUser.LastName = user.surname
                                cwUser.Status = "Pending"
                                cwUser.StatusDetail = "Pending Cloud Workspace"
                                cwUser.UserName = user.userPrincipalName
                                cloudWorkspaceUsers.Add(cwUser)
                            End If
                        Next
                    Catch ex As Exception
                        GlobalExceptionLogger.LogManual(ex)
                    End Try
                Else

                    'Get users from Active Directory via CW Manager

                    Try
                        ' The group is looked up per data center. An empty group name or a missing
                        ' auth token skips the directory merge entirely.
                        Dim craGroupName As String = Utilities.GetDataCenterCRAUserGroup(companyDataCenter)
                        If Not String.IsNullOrWhiteSpace(craGroupName) Then
                            If Not String.IsNullOrWhiteSpace(token2) Then
                                ' A null result is tolerated and leaves the list as it is. Each
                                ' user not already listed is added as an outside user, matched
                                ' without regard to case.
                                Dim adUsers As BasicUser() = cwClient.GetUsersFromCRAGroup(token2, craGroupName)
                                If adUsers IsNot Nothing Then
                                    For Each user As BasicUser In adUsers
                                        If cloudWorkspaceUsers.Find(Function(f) f.UserName.Equals(user.UserName, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
                                            'Add user to list
                                            Dim cwUser As New CloudWorkspaceUser
                                            cwUser.AccountLocked = False
                                            cwUser.ClientMFAEnabled = False

                                            cwUser.CompanyCode = CompanyCode
                                            cwUser.ExternalUser = True

                                            If String.IsNullOrWhiteSpace(user.FirstName) Then cwUser.FirstName = "" Else cwUser.FirstName = user.FirstName
                                            If String.IsNullOrWhiteSpace(user.LastName) Then cwUser.LastName = "" Else cwUser.LastName = user.LastName
                                            cwUser.Status = "Pending"
                                            cwUser.StatusDetail = "Pending Cloud Workspace"
                                            cwUser.UserName = user.UserName
                                            cloudWorkspaceUsers.Add(cwUser)
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        GlobalExceptionLogger.LogManual(ex)
                    End Try


                End If

                'Get Session status
                Dim accountStatus As UserListReturnValues = Nothing
                ' A missing query object is replaced with default parameters, so the checks below
                ' can read SortBy, SearchQuery and SearchFields.
                If SortSearchPageParameters Is Nothing Then SortSearchPageParameters = New SortSearchPage.Parameters

                ' When any search field, search query or sort key names a live account property,
                ' statuses must be fetched for every user before SortSearchPage runs, because it
                ' filters and sorts on them. Example: SortBy "Online" takes this branch, while
                ' SortBy "UserName" takes the cheaper page-first branch.
                If SortSearchPageParameters.SearchFields.Contains("ConnectedToServer") Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("UserAccountConnectedState".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("AccountLocked".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("AccountExpiresUTC".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("ForceUserPasswordChangeOnNextLogon".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("PasswordExpires".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("AccountLockoutTimeUTC".ToLower) Or
                    SortSearchPageParameters.SearchFields.ToLower.Contains("Online".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("ConnectedToServer".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("UserAccountConnectedState".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("AccountLocked".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("AccountExpiresUTC".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("ForceUserPasswordChangeOnNextLogon".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("PasswordExpires".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("AccountLockoutTimeUTC".ToLower) Or
                    SortSearchPageParameters.SearchQuery.ToLower.Contains("Online".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("ConnectedToServer".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("UserAccountConnectedState".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("AccountLocked".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("AccountExpiresUTC".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("ForceUserPasswordChangeOnNextLogon".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("PasswordExpires".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("AccountLockoutTimeUTC".ToLower) Or
                    SortSearchPageParameters.SortBy.ToLower.Contains("Online".ToLower) Then

                    If Not String.IsNullOrWhiteSpace(token2) Then
                        ' Nothing is passed as the username list, where the paged branch passes
                        ' the names on its page.
                        accountStatus = cwClient.ListUsers(token2, CompanyCode, userList, Nothing)
                    End If

                    If accountStatus IsNot Nothing Then
                        If accountStatus.UserList IsNot Nothing Then
                            ' Application lists are attached only inside this block. If the status
                            ' call returns nothing, users come back without them.
                            For Each c In cloudWorkspaceUsers
                                ' Deleted users keep empty status fields; only users not deleted
                                ' are matched, by username without regard to case.
                                If c.Deleted = False Then
                                    Dim csu = accountStatus.UserList.FirstOrDefault(Function(f) f.UserName.Equals(c.UserName.ToString(), StringComparison.InvariantCultureIgnoreCase))
                                    If csu IsNot Nothing Then
                                        c.ConnectedToServer = csu.ConnectedToServer
                                        c.UserAccountConnectedState = csu.UserAccountConnectedState
                                        c.AccountLocked = csu.isUserAccountLocked
                                        c.AccountExpiresUTC = csu.AccountExpiresUTC
                                        c.ForceUserPasswordChangeOnNextLogon = csu.ForceUserPasswordChangeOnNextLogon
                                        c.PasswordExpires = csu.PasswordExpires
                                        c.AccountLockoutTimeUTC = csu.AccountLockoutTimeUTC
                                        c.Online = csu.isUserOnline
                                        c.MFAEnabled = csu.MFAEnabled
                                        c.LastLogonUTC = csu.LastLogonUTC
                                    End If
                                End If

                                c.Applications = allUserApplications.FindAll(Function(f) f.UserId = c.UserId)
                            Next
                        End If
                    End If

                    ' The fully enriched list is sorted, searched and paged in one step and
                    ' returned.
                    Return SortSearchPage.Process(cloudWorkspaceUsers, SortSearchPageParameters.SortBy, SortSearchPageParameters.SortOrder, SortSearchPageParameters.SearchQuery, SortSearchPageParameters.SearchTerm, SortSearchPageParameters.SearchFields, SortSearchPageParameters.PageSize, SortSearchPageParameters.PageNo)

                Else
                    Dim ListOfUsernames As New QuadaRix.ArrayOfString
                    Dim cloudWorkspaceUserPage As IEnumerable = Nothing
                    Try
                        ' Here the list is paged first, and statuses are fetched only for the
                        ' names on that page. Any exception during paging returns Nothing instead
                        ' of an error.
                        cloudWorkspaceUserPage = SortSearchPage.Process(cloudWorkspaceUsers, SortSearchPageParameters.SortBy, SortSearchPageParameters.SortOrder, SortSearchPageParameters.SearchQuery, SortSearchPageParameters.SearchTerm, SortSearchPageParameters.SearchFields, SortSearchPageParameters.PageSize, SortSearchPageParameters.PageNo)
                        For Each user As CloudWorkspaceUser In cloudWorkspaceUserPage
                            ListOfUsernames.Add(user.UserName)
                        Next
                    Catch ex As Exception
                        Return Nothing
                    End Try

                    If Not String.IsNullOrWhiteSpace(token2) Then
                        ' A fresh auth token is fetched for this call, although the check above
                        ' tests the earlier token2.
                        accountStatus = cwClient.ListUsers(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, userList, ListOfUsernames)
                    End If

                    If accountStatus IsNot Nothing Then
                        If accountStatus.UserList IsNot Nothing Then
                            ' Statuses and applications are written onto the page's user objects,
                            ' and those objects are what the action returns.
                            For Each user As CloudWorkspaceUser In cloudWorkspaceUserPage
                                If user.Deleted = False Then
                                    Dim csu = accountStatus.UserList.FirstOrDefault(Function(f) f.UserName.Equals(user.UserName.ToString(), StringComparison.InvariantCultureIgnoreCase))
                                    If csu IsNot Nothing Then
                                        user.ConnectedToServer = csu.ConnectedToServer
                                        user.UserAccountConnectedState = csu.UserAccountConnectedState
                                        user.AccountLocked = csu.isUserAccountLocked
                                        user.AccountExpiresUTC = csu.AccountExpiresUTC
                                        user.ForceUserPasswordChangeOnNextLogon = csu.ForceUserPasswordChangeOnNextLogon
                                        user.PasswordExpires = csu.PasswordExpires
                                        user.AccountLockoutTimeUTC = csu.AccountLockoutTimeUTC
                                        user.Online = csu.isUserOnline
                                        user.MFAEnabled = csu.MFAEnabled
                                        user.LastLogonUTC = csu.LastLogonUTC
                                    End If
                                End If
                                user.Applications = allUserApplications.FindAll(Function(f) f.UserId = user.UserId)
                            Next
                        End If
                    End If
                    cwClient.Close()
                    ' The client is closed before returning the enriched page.
                    Return cloudWorkspaceUserPage
                End If

            End Using

        End Function
    End Class
End Namespace
