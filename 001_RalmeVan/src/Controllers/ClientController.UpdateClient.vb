' Updates an existing client's company record for the partner identified by the request's Token
' header. Request data flows through partner and client-type checks, required-field and format
' validation, and user-list validation. Then the stored client row is loaded, blocked if it is
' mid-lifecycle, and compared field by field with the request. Changed values are copied onto the
' entity while their old values go into an activity-history record. Changes that need later
' processing queue a pending-update entry, and an MFA change is pushed to the remote service
' before anything is saved.
Imports System.Net.Http
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.Helpers.Client
Imports RalmeVan.Helpers.ClientTypes
Imports RalmeVan.Validators.Client
Imports RalmeVan.Validators.User
Imports RalmeVan.Utilities
Imports System.Net
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Clients
Imports RalmeVan.WebApi.ActionFilters
Imports System.Text.RegularExpressions
Imports RalmeVan.PartnerLogoHelper
Imports RalmeVan.Users
Imports RalmeVan.QuadaRix
Imports RalmeVan.Helpers

Namespace Controllers
    Partial Public Class ClientController
        Inherits ApiController

#Region "V4 Routes"
        ''' <summary>
        ''' The ReadWriteAccess filter runs before the body. The company code comes from the route,
        ''' and the client data is bound from the request body.
        ''' </summary>
        <ReadWriteAccess>
        <Route("{CompanyCode}")>
        Public Function PutClient(<FromUri> CompanyCode As String, <FromBody> Client As updatedClient) As Object
            ' The token header is read twice, once for each lookup; Single throws if the header is
            ' absent or sent more than once.
            Dim tokenSvc As New TokenServices()
            Dim partnerId As Integer = tokenSvc.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim partnerCode As String = tokenSvc.GetPartnerCode(Request.Headers.GetValues("Token").Single())

            ' A company code that does not belong to the calling partner is rejected before any
            ' other work is done.
            If Not isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))
            End If

            ' CloudWorkspace clients are refused here because they are updated through a separate
            ' endpoint.
            Dim companyClientType = GetClientType(CompanyCode)
            If companyClientType = ClientTypes.ClientType.CloudWorkspace Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Please use CloudWorkspace PUT for updating this client."))
            End If

            ' Required fields are checked one at a time, so only the first missing field is
            ' reported; for example, a request missing both City and Zip gets "City is required.".
            If String.IsNullOrWhiteSpace(Client.Address1) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Address1 is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.City) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("City is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.CompanyName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CompanyName is required."))
            End If

            'Trim company names over 120 characters
            If Client.CompanyName.Length > 120 Then
                ' Substring(0, 119) keeps 119 characters, so a 130-character name is stored as its
                ' first 119 characters.
                Client.CompanyName = Client.CompanyName.Substring(0, 119)
            End If

            'Do not allow companies with invalid character set
            Dim isMatch As Boolean = Regex.IsMatch(Trim(Client.CompanyName), "^[ a-zA-Z0-9''-'\._s-]{1,120}$")
            ' The pattern allows letters, digits, spaces, apostrophes, periods, underscores and
            ' hyphens, 1 to 120 characters. Only this check trims the name; the untrimmed value is
            ' what gets stored.
            If isMatch = False Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the Company Name."))
            End If

            If String.IsNullOrWhiteSpace(Client.Country) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Country is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.UpdatedBy) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.Phone) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Phone is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.PrimaryAccountManager) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PrimaryAccountManager is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.State) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("State is required."))
            End If

            If String.IsNullOrWhiteSpace(Client.Zip) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Zip is required."))
            End If

            'Validate login identifier
            Dim loginIdentifierValidationMessage = isValidLoginIdentifier(Client.LoginIdentifier, CompanyCode, True)
            ' The validator returns an error message, and an empty or blank result means the
            ' identifier is acceptable.
            If Not String.IsNullOrWhiteSpace(loginIdentifierValidationMessage) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(loginIdentifierValidationMessage))
            End If

            ' The "@" prefix is added after validation, so "acme" is stored as "@acme", while any
            ' value already containing "@" anywhere is left unchanged.
            If Not Client.LoginIdentifier.Contains("@") Then
                Client.LoginIdentifier = "@" & Client.LoginIdentifier
            End If

            'Validate list of users before posting to server
            Dim userValidationMessage As String = isValidUserList(partnerId, GetCompanyDataCenter(CompanyCode), CompanyCode, Client.Users, False)
            ' The whole user list is checked against the company's data center before the database
            ' is opened, so a bad list ends the request with nothing written.
            If Not String.IsNullOrWhiteSpace(userValidationMessage) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(userValidationMessage))
            End If

            ' One context holds every change below, so a single SaveChanges commits them together.
            Using adc As New RalmeVanDbContext

                ' The join and the filter both ignore case. Single throws if no row matches, or if
                ' more than one does.
                Dim cpr = (From t In adc.dradario_ResellerClients
                              Join tCompCode In adc.CompanyCodes On t.ClientCode.ToLower() Equals tCompCode.CompanyCode1.ToLower()
                              Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Single()

                ' These states are thrown as HttpResponseException, which Web API turns into a 400
                ' response. Any state not listed here lets the update proceed.
                If cpr.tCompCode.State = Helpers.States.State.PendingCreation Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is currently pending creation and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.Creating Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is currently being created and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.CreationFailed Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client failed to create and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.PendingUpdate Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is currently pending an update and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.Updating Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is currently updating and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.PendingDelete Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is pending deletion and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.Deleting Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client is currently deleting and cannot be updated."))
                ElseIf cpr.tCompCode.State = Helpers.States.State.DeleteFailed Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Client failed to delete and cannot be updated."))
                End If

                If Client.Users IsNot Nothing Then
                    ' When client-level MFA is requested, every submitted user is switched on
                    ' before PostUsers, overriding each user's own setting.
                    If Client.MFAEnabled = True Then
                        'Assume all users need MFA enabled if client level MFA is enabled
                        For Each user As newUser In Client.Users
                            user.MFAEnabled = True
                        Next
                    End If
                End If

                'Update user data
                PostUsers(partnerId, cpr.t.ID, CompanyCode, Client.Users, False)

                ' Only login identifier, company name, password complexity and user data storage
                ' changes set this flag, because only these need later processing.
                Dim pendingUpdate As Boolean = False

                'Create entry for pending client update
                Dim clientUpdate As New PendingClientUpdate

                ' A "Previous" value is filled in only for fields that actually change, so the
                ' history shows just the differences.
                Dim ah As New ActivityHistories.ActivityHistoryRecord
                ah.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.UpdateClient
                ah.PartnerID = partnerId
                ah.ClientID = cpr.t.ID

                ' VB string <> treats Nothing and "" as equal, so clearing a null field to an
                ' empty string is not counted as a change.
                If cpr.t.Address1 <> Client.Address1 Then
                    ah.PreviousAddress1 = cpr.t.Address1
                    cpr.t.Address1 = Client.Address1
                End If

                If cpr.t.Address2 <> Client.Address2 Then
                    ah.PreviousAddress2 = cpr.t.Address2
                    cpr.t.Address2 = Client.Address2
                End If

                If cpr.t.City <> Client.City Then
                    ah.PreviousCity = cpr.t.City
                    cpr.t.City = Client.City
                End If

                If cpr.t.ClientLoginIdentifier <> Client.LoginIdentifier Then
                    ah.PreviousLoginIdentifier = cpr.t.ClientLoginIdentifier
                    cpr.t.ClientLoginIdentifier = Client.LoginIdentifier
                    pendingUpdate = True
                    clientUpdate.LoginIdentifier = True
                End If

                If cpr.t.CompanyName <> Client.CompanyName Then
                    ah.PreviousCompanyName = cpr.t.CompanyName
                    cpr.t.CompanyName = Client.CompanyName
                    pendingUpdate = True
                    clientUpdate.CompanyName = True
                End If

                If cpr.t.Country <> Client.Country Then
                    ah.PreviousCountry = cpr.t.Country
                    cpr.t.Country = Client.Country
                End If

                ' The request's Boolean is compared as 1 or 0, so true against a stored 1 counts
                ' as no change.
                If cpr.t.ForcePasswordComplexity <> If(Client.forcePasswordComplexity, 1, 0) Then
                    ah.PreviousForcePasswordComplexity = cpr.t.ForcePasswordComplexity
                    cpr.t.ForcePasswordComplexity = IIf(Client.forcePasswordComplexity = True, 1, 0)
                    pendingUpdate = True
                    clientUpdate.PasswordComplexity = True
                End If

                ' Audit fields and the customer number are overwritten on every call, with no
                ' history, even when nothing else changed.
                cpr.t.ModifiedBy = Client.UpdatedBy
                cpr.t.ModifiedDateTime = DateTime.UtcNow
                cpr.t.PartnerInternalCustomerNumber = Client.PartnerInternalCustomerNumber

                If cpr.t.Phone <> Client.Phone Then
                    ah.PreviousPhone = cpr.t.Phone
                    cpr.t.Phone = Client.Phone
                End If

                If cpr.t.PrimaryAccountManager <> Client.PrimaryAccountManager Then
                    ah.PreviousPrimaryAccountManager = cpr.t.PrimaryAccountManager
                    cpr.t.PrimaryAccountManager = Client.PrimaryAccountManager
                End If

                If cpr.t.State <> Client.State Then
                    ah.PreviousState = cpr.t.State
                    cpr.t.State = Client.State
                End If

                If cpr.t.UserDataStorage <> Client.UserDataStorage Then
                    ' The stored value is converted with CInt because the history field holds an
                    ' integer.
                    ah.PreviousUserDataStorage = CInt(cpr.t.UserDataStorage)
                    cpr.t.UserDataStorage = Client.UserDataStorage
                    pendingUpdate = True
                    clientUpdate.UserDataStorage = True
                End If

                If cpr.t.Website <> Client.Website Then
                    ah.PreviousWebsite = cpr.t.Website
                    cpr.t.Website = Client.Website
                End If

                If cpr.t.Zip <> Client.Zip Then
                    ah.PreviousZip = cpr.t.Zip
                    cpr.t.Zip = Client.Zip
                End If

                ' A null stored MFA flag counts as false, so an MFA-off request against a null
                ' value does nothing.
                If cpr.t.MFAEnabled.GetValueOrDefault(False) <> Client.MFAEnabled Then

                    ' Only active accounts are sent, meaning users that are not deleted and whose
                    ' account is created. AsNoTracking is used because these rows are only read.
                    Dim mfaUsers = (From clientUser In adc.dradario_ClientUsers.AsNoTracking() Where clientUser.ClientID = cpr.t.ID And clientUser.Deleted = 0 And clientUser.AccountCreated = 1).ToList()

                    Dim mfaClients As New List(Of MFAUser)

                    For Each user As dradario_ClientUsers In mfaUsers
                        mfaClients.Add(New MFAUser With {.Enabled = Client.MFAEnabled, .Username = user.UserName})
                    Next

                    ' With no eligible users the remote call is skipped, but the new MFA flag is
                    ' still stored below.
                    If mfaClients.Count > 0 Then
                        Dim cwClient As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                        ' The remote call runs before SaveChanges, so if it throws, none of this
                        ' context's changes are saved.
                        Try
                            cwClient.UpdateUserMFA(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, mfaClients.ToArray(), cpr.tCompCode.ClientType, cpr.t.RemoteAppAccessEnabled, False)
                            cwClient.Close()
                        Catch
                            ' On failure the channel is aborted rather than closed, and the
                            ' original exception is rethrown to the caller.
                            cwClient?.Abort()
                            Throw
                        End Try
                    End If

                    cpr.t.MFAEnabled = Client.MFAEnabled

                End If

                ' A pending-update row records which of the four flagged fields changed. The
                ' client and its company code are marked PendingUpdate, which blocks further
                ' updates until they leave that state.
                If pendingUpdate = True Then
                    clientUpdate.ClientId = cpr.t.ID
                    adc.PendingClientUpdates.Add(clientUpdate)
                    cpr.t.PendingUpdate = 1
                    cpr.tCompCode.State = Helpers.States.State.PendingUpdate
                End If

                ' All entity edits, the queued update row and the state change are committed here
                ' in one save.
                adc.SaveChanges()

                ' History is written only after a successful save, so a failed save leaves no
                ' history entry.
                ActivityHistories.WriteActivityHistory(ah)

                ' The response echoes the request object as modified here, including the shortened
                ' name, the "@" prefix and any forced user MFA.
                Return Request.CreateResponse(HttpStatusCode.OK, Client)
            End Using
        End Function

#End Region
    End Class
End Namespace
