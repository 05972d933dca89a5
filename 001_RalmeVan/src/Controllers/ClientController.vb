' Creates a new client for the partner named by the request's Token header and answers a POST to
' the Client route. Every validation runs before anything is written, and the first failure
' returns 400 with a message. After validation, one database context checks the requested
' application services and builds the reseller client record. A company code is then fetched from
' the data center's SOAP service, and the client insert and company code update are saved
' together. Only after that save do helper calls receive the new client ID and code to create
' provisioning statuses, users, groups, application services and an entity count record.
Imports RalmeVan.authServices
Imports RalmeVan.QuadaRix
Imports RalmeVan.Clients
Imports RalmeVan.mailServices
Imports RalmeVan.snowService
Imports RalmeVan.Users
Imports RalmeVan.Groups
Imports RalmeVan.ApplicationServices
Imports RalmeVan.Data

Imports RalmeVan.Helpers
Imports System.Web.Http
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.Configuration
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.Entity
Imports Dapper
Imports System.Web.Http.Cors
Imports RalmeVan.Logging

Namespace Controllers
    <WebApi.ActionFilters.AuthorizationRequired()>
    <RoutePrefix("Client")>
    Partial Public Class ClientController
        Inherits ApiController

        ' POST Client/
        <WebApi.ActionFilters.ReadWriteAccess()>
        <Route("")>
        Public Function PostClient(<FromBody()> Client As RalmeVan.Clients.newClient)
            Dim tService As New TokenServices
            Dim PartnerId As Integer = tService.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim partnerCode As String = tService.GetPartnerCode(Request.Headers.GetValues("Token").Single())
            'if the partner has client create disabled... Return Bad Request
            If Utilities.GetActiveDirectoryType(Client.DataCenter) = directoryServiceType.AADDS Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("No Service companies are not supported when using Azure Active Directory services."))
            ElseIf Validators.Partner.isClientCreateDisabled(PartnerId) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Creation of new clients is currently disabled."))
            ElseIf String.IsNullOrWhiteSpace(Client.Address1) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Address1 is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.City) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("City is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.CompanyName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CompanyName is required."))
            Else
                ' Any name longer than 120 characters is cut before the pattern check, so length
                ' alone never fails the 1 to 120 range of the pattern that follows.
                If Client.CompanyName.Length > 120 Then Client.CompanyName = Client.CompanyName.Substring(0, 119)
                If Not System.Text.RegularExpressions.Regex.IsMatch(Trim(Client.CompanyName), "^[ a-zA-Z0-9''-'\._s-]{1,120}$") Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the Company Name."))
                End If
            End If
            ' This second chain runs only when the first one passed, covering the remaining
            ' required fields and then the partner's data center rights and the data center's
            ' provisioning switch.
            If String.IsNullOrWhiteSpace(Client.Country) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Country is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.CreatedBy) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.DataCenter) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("DataCenter is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.Phone) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Phone is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.PrimaryAccountManager) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PrimaryAccountManager is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.State) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("State is required."))
            ElseIf String.IsNullOrWhiteSpace(Client.Zip) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Zip is required."))
            ElseIf Not Validators.Partner.isValidPartnerDataCenter(PartnerId, Client.DataCenter) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The supplied data center is not valid."))
            ElseIf Utilities.vDCProvisioningDisabled(Client.DataCenter) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Provisioning is currently disabled at this data center."))
            End If

            ' With privileged access client authorization on, the request is refused once the data
            ' center already has an active company code.
            If DataCenter.GetDataCenter(Client.DataCenter).PAMClientAuthorization AndAlso DataCenter.GetDataCenterActiveCompanyCodes(Client.DataCenter).Count > 0 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Privledged access management client authorization is enabled for this deployment, only one workspace can exist."))
            End If

            ' This validator and the ones that follow return an error text, and a blank result
            ' means the check passed; the text goes back unchanged as the 400 message.
            Dim activedirectoryError As String = Validators.AADS.ActiveDirectoryClientCountValidation(Client.DataCenter)
            If Not String.IsNullOrWhiteSpace(activedirectoryError) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(activedirectoryError))

            'validate login identifier.
            Dim loginIdentiferError As String = Validators.Client.isValidLoginIdentifier(Client.LoginIdentifier, "", False)
            If Not String.IsNullOrWhiteSpace(loginIdentiferError) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(loginIdentiferError))

            Dim IsDistributor As Boolean = tService.isDistributorRole(Request.Headers.GetValues("Token").Single())
            Dim userErrorMessage As String = Validators.User.isValidUserList(PartnerId, Client.DataCenter, "", Client.Users, True)
            If Not String.IsNullOrWhiteSpace(userErrorMessage) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(userErrorMessage))

            ' Groups are checked against the submitted user list, so users must be validated
            ' before groups.
            Dim groupErrorMessage As String = Validators.Client.isValidNewClientGroupList(Client.Groups, Client.Users)
            If Not String.IsNullOrWhiteSpace(groupErrorMessage) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(groupErrorMessage))


            '*******************************************************************************************
            'Application Services
            '*******************************************************************************************

            Using db As New RalmeVanDbContext

                ' Application services are optional; when the list is Nothing, none of this
                ' validation runs and nothing is posted for them later.
                If Not Client.ApplicationServices Is Nothing Then
                    For Each appService In Client.ApplicationServices
                        ' The partner-level check runs first, so the lookup on the next line only
                        ' sees codes the partner may use; Single there still throws unless exactly
                        ' one row matches, ignoring case.
                        If Not Validators.ApplicationService.isValidPartnerApplicationService(PartnerId, appService.ApplicationServiceCode) Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested application service code is not valid."))
                        End If
                        If db.ApplicationServices.AsNoTracking().Where(Function(t) t.ApplicationServiceCode.Equals(appService.ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DynamicSecurity).Single Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Dynamic security application services cannot be added to a new client."))
                        End If

                        ' Every application service user must also appear in the client's user
                        ' list, matched by UserName.
                        For Each userServiceMember In appService.Users
                            ' Matching uses plain string equality, so a user listed under the
                            ' service with different casing than in the client's users is
                            ' rejected.
                            If Client.Users.Find(Function(cl) cl.UserName = userServiceMember.UserName) Is Nothing Then
                                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested application service user is not valid."))
                            End If
                        Next

                        For Each applicationGroup In appService.Groups
                            ' A group matches when its name agrees with a group in the client's list.
                            If Client.Groups.Find(Function(grp) grp.Name = applicationGroup.GroupName) Is Nothing Then
                                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested application service group is not valid."))
                            End If
                        Next
                    Next
                End If

                ' Status counters and flags start at zero or False so the new record begins as not
                ' created, not deleted and not pending any change.
                Dim client_record As New RalmeVan.Data.dradario_ResellerClients()
                client_record.AccountCreated = 0
                client_record.Address1 = Client.Address1
                client_record.Address2 = Client.Address2
                client_record.City = Client.City
                ' The identifier is trimmed and prefixed, so " acme " is stored as "@acme".
                client_record.ClientLoginIdentifier = String.Concat("@", Trim(Client.LoginIdentifier))
                client_record.CompanyName = Client.CompanyName
                client_record.Country = Client.Country
                client_record.CreatedBy = Client.CreatedBy
                client_record.CreatedDateTime = DateTime.UtcNow

                ' Only the stored copy is lower-cased; for example "EastUS" is saved as "eastus",
                ' while the SOAP calls below use the trimmed original text.
                Dim dataCenter As String = Client.DataCenter.ToLower()

                client_record.DataCenter = dataCenter
                client_record.Deleted = 0
                ' IIf turns the Boolean into the 1 or 0 the record column holds.
                client_record.ForcePasswordComplexity = IIf(Client.forcePasswordComplexity, 1, 0)
                client_record.InitialNotificationSent = 0
                client_record.LockedForCreateOrUpdate = False
                client_record.MFAEnabled = Client.MFAEnabled
                client_record.PartnerInternalCustomerNumber = Client.PartnerInternalCustomerNumber
                client_record.PendingDelete = 0
                client_record.PendingUpdate = 0
                client_record.Phone = Client.Phone
                client_record.PrimaryAccountManager = Client.PrimaryAccountManager
                client_record.ResellerID = PartnerId
                client_record.State = Client.State
                client_record.UserDataStorageUpdated = False
                client_record.UserDataStorage = Client.UserDataStorage
                client_record.Website = Client.Website
                client_record.Zip = Client.Zip

                'SC-3660 & SC-6511
                If IsDistributor Then
                    ' A quota is copied only for a distributor token that actually supplied one;
                    ' otherwise the record keeps its default and any submitted quota is ignored.
                    If Client.MaxUserQuota.HasValue Then
                        client_record.MaxUserQuota = Client.MaxUserQuota
                    End If
                End If

                ' Demo partners get 1 in the internal flag, all others 0.
                If Utilities.DemoPartner(PartnerId) Then client_record.PartnerInternalCW = 1 Else client_record.PartnerInternalCW = 0

                'Get the company code from CW and recored it in the database
                Dim cw As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(Client.DataCenter.Trim())
                Dim companyCode As String
                ' On success the SOAP channel is closed; on any failure it is aborted and the
                ' exception rethrown, and since nothing has been added or saved yet, no partial
                ' client is left behind.
                Try
                    companyCode = cw.GetCompanyCode(QuadaRixWS.GetAuthToken2(Client.DataCenter.Trim()))
                    cw.Close()
                Catch
                    cw.Abort()
                    Throw
                End Try

                ' A blank code ends the request with 400 before the client record is added to the
                ' context.
                If String.IsNullOrWhiteSpace(companyCode) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Unable to obtain company code for client."))

                client_record.ClientCode = companyCode.ToLower()

                db.dradario_ResellerClients.Add(client_record)

                ' The code must already exist exactly once in CompanyCodes, matched ignoring case,
                ' or Single throws before anything is saved.
                Dim companyCodeData = db.CompanyCodes.Single(Function(t) t.CompanyCode1.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase))
                companyCodeData.ClientType = ClientTypes.ClientType.NoServices
                companyCodeData.Active = True
                companyCodeData.CompanyName = Client.CompanyName
                companyCodeData.ResellerCode = partnerCode
                companyCodeData.State = Helpers.States.State.PendingCreation

                ' This one save writes the client insert and the company code update together and
                ' assigns client_record.ID, which every call after this line needs.
                db.SaveChanges()

                Utilities.InsertDefaultProvisioningStatuses(client_record.ID, ClientTypes.ClientType.NoServices)

                'if multi-factor Authentication is enabled for this client, all user's will require MFA.
                If Not Client.Users Is Nothing Then
                    If Client.MFAEnabled Then
                        For Each user As newUser In Client.Users
                            user.MFAEnabled = True
                        Next
                    End If
                End If

                ' Users are posted before groups, and groups also receive the user list;
                ' application services follow, and the entity count record is created last.
                Utilities.PostUsers(PartnerId, client_record.ID, client_record.ClientCode, Client.Users, True)
                Utilities.PostGroups(client_record.ID, client_record.ClientCode, Client.Groups, Client.Users)
                Utilities.PostNewClientAppServices(client_record.ID, client_record.ClientCode, Client.ApplicationServices)
                Utilities.CreateClientEntityCountRecord(client_record.ID, client_record.ClientCode, client_record.DataCenter)

                ' Success returns 201 Created with the lower-cased client code as its body.
                Return Request.CreateResponse(HttpStatusCode.Created, client_record.ClientCode)
            End Using
        End Function
    End Class
End Namespace
