' Provisions a new cloud workspace client through a POST to the CloudWorkspace route, for the
' partner identified by the request's Token header. The body is checked field by field and then
' against partner, data-center, directory, storage, user, group, drive-letter, application and
' application-service rules. The first failed check returns 400 with its message, before the
' context saves anything. Once the body passes, a client entity is filled in and its provisioning
' collection is confirmed. A company code is reused from that collection's cache or requested from
' the data center's SOAP service. The client and company code changes are saved together, the
' Utilities helpers then post the dependent records keyed by the new client's ID and code, and the
' reply is 201 Created carrying the lowercased code.
Imports System.Dynamic
Imports System.Net.Http
Imports System.Threading.Tasks.Task
Imports System.Web.Http
Imports RalmeVan.Clients
Imports RalmeVan.Data
Namespace Controllers

    Partial Public Class ClientController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Perform new client provisioning processing including applications and users.
        ''' </summary>
        <RalmeVan.WebApi.ActionFilters.ReadWriteAccess>
        <Route("CloudWorkspace")>
        Public Function PostCloudWorkspace(<FromBody> ByVal NewCloudWorkspaceClient As NewCloudWorkspaceClient)

            ' Declared outside the Using block, so the 201 reply built inside it can still be
            ' returned after the database context is disposed.
            Dim response As System.Net.Http.HttpResponseMessage
            ' Obtain token services
            Dim oTokenService As New RalmeVan.authServices.TokenServices()
            ' Partner id and partner code both come from the same single Token header value.
            ' GetValues throws when the header is absent, and Single throws when it holds more
            ' than one value, so such requests end in an exception rather than a 400.
            Dim intPartnerId As Integer = oTokenService.GetPartnerId(Request.Headers.GetValues("Token").[Single]())
            ' The partner code read here is only used later, when it is stamped onto the company
            ' code row as its ResellerCode.
            Dim strPartnerCode As String = oTokenService.GetPartnerCode(Request.Headers.GetValues("Token").[Single]())
            ' The token is resolved before the body is checked, so a missing body is reported only
            ' after the header reads succeed.
            If NewCloudWorkspaceClient Is Nothing Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Request body is not valid."))
            End If


            ' Ensure that provisioning is not currently disabled for this partner.
            If RalmeVan.Validators.Partner.isClientCreateDisabled(intPartnerId) Then
                ' The partner-level switch is checked before any field, so a disabled partner gets
                ' this message even when the body is also incomplete.
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Creation of new clients is currently disabled."))
            End If

            ' The required fields are tested one at a time in a fixed order, and only the first
            ' missing one is reported. A body lacking both City and Zip gets "City is required.".
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.Address1) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Address1 is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.City) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("City is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.CompanyName) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("CompanyName is required."))
            Else
                ' A name longer than 120 characters is cut to its first 119, so it fits the
                ' regex's upper bound and is stored in shortened form.
                If NewCloudWorkspaceClient.CompanyName.Length > 120 Then
                    NewCloudWorkspaceClient.CompanyName = NewCloudWorkspaceClient.CompanyName.Substring(0, 119)
                End If


                ' The trimmed name may contain only letters, digits, spaces, apostrophes, periods,
                ' underscores and hyphens. "Smith & Co" is rejected for the ampersand. The
                ' untrimmed value is what gets stored.
                If System.Text.RegularExpressions.Regex.IsMatch(Trim(NewCloudWorkspaceClient.CompanyName), "^[ a-zA-Z0-9''-'\._s-]{1,120}$") = False Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the Company Name."))
                End If
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.Country) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Country is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.CreatedBy) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.DataCenter) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("DataCenter is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.Phone) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Phone is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.PrimaryAccountManager) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("PrimaryAccountManager is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.State) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("State is required."))
            End If
            If String.IsNullOrWhiteSpace(NewCloudWorkspaceClient.Zip) Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Zip is required."))
            End If

            ' Ensure the data center specified is valid for the partner.
            If RalmeVan.Validators.Partner.isValidPartnerDataCenter(intPartnerId, NewCloudWorkspaceClient.DataCenter) = False Then
                ' The data center must belong to this partner before any of its settings are read
                ' by the lookups below.
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The supplied data center is not valid."))
            End If

            ' Determine if provisioning is currently disabled at this data center.
            If Utilities.vDCProvisioningDisabled(NewCloudWorkspaceClient.DataCenter) = True Then
                ' A data center with provisioning switched off rejects new clients even when it is
                ' valid for the partner.
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Provisioning is currently disabled at this data center."))
            End If

            ' Check maximum active directory client count.
            Dim dcObject As RalmeVan.Models.DataCenters.DataCenter = RalmeVan.Helpers.DataCenter.GetDataCenter(NewCloudWorkspaceClient.DataCenter)
            ' With PAM client authorization on, a data center may hold only one workspace. Any
            ' active company code there, even one, blocks the request.
            If dcObject.PAMClientAuthorization = True Then
                ' Only one AAD client is prevalent.  Verify that no companies currently exist.
                If RalmeVan.Helpers.DataCenter.GetDataCenterActiveCompanyCodes(NewCloudWorkspaceClient.DataCenter).Count > 0 Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Privledged access management client authorization is enabled for this deployment, only one workspace can exist."))
                End If
            End If
            Dim strADValidationResult As String = RalmeVan.Validators.AADS.ActiveDirectoryClientCountValidation(NewCloudWorkspaceClient.DataCenter)
            ' The AAD count validator returns a message on failure and an empty or whitespace
            ' string on success. The other string-returning validators below follow the same
            ' convention.
            If String.IsNullOrWhiteSpace(strADValidationResult) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strADValidationResult))
            End If

            ' Validate the login identifier.
            Dim strLoginValidationError As String = RalmeVan.Validators.Client.isValidLoginIdentifier(NewCloudWorkspaceClient.LoginIdentifier, "", False)
            ' The identifier checked here is the same one later stored with a leading "@".
            If String.IsNullOrWhiteSpace(strLoginValidationError) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strLoginValidationError))
            End If

            ' Validate Azure File Services is not enabled and NetApp Files enabled at the same time
            If NewCloudWorkspaceClient.AzureFileServices = True And NewCloudWorkspaceClient.NetAppFiles = True Then
                ' Requesting both storage options is rejected outright, before the directory and
                ' hypervisor checks run for either one.
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Azure File Services and Azure NetApp Files are mutually exclusive."))
            End If

            ' Validate Azure File Services is not enabled when not using Azure Domain Services
            If NewCloudWorkspaceClient.AzureFileServices = True Then
                ' Azure File Services is refused whenever the data center's directory type is
                ' ActiveDirectory. Every other directory type passes.
                If RalmeVan.Helpers.DataCenter.GetDirectoryType(NewCloudWorkspaceClient.DataCenter) = Helpers.DataCenter.DirectoryType.ActiveDirectory Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Azure File Services is only supported when using Azure Domain Services."))
                End If
            End If

            ' Validate Azure NetApp Files is not enabled when not using the Azure hypervisor
            If NewCloudWorkspaceClient.NetAppFiles = True Then
                ' The hypervisor name is compared without regard to case, so "azure" and "AZURE"
                ' both pass.
                If RalmeVan.Helpers.DataCenter.GetHypervisor(NewCloudWorkspaceClient.DataCenter).Equals("Azure", StringComparison.InvariantCultureIgnoreCase) = False Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("NatApp files is only supported when using Azure hypervisor."))
                End If
            End If

            ' Validate storage type for netApp files
            If NewCloudWorkspaceClient.NetAppFiles = True Then
                ' A null storage type becomes an empty string, so it reaches Case Else instead of
                ' throwing. The three named cases have empty bodies and simply accept the value,
                ' in any letter case.
                Select Case If(NewCloudWorkspaceClient.NetAppFilesStorageType, "").ToLower()
                    Case "standard"
                    Case "premium"
                    Case "ultra"
                    Case Else
                        Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Invalid storage type spacified for NetAppFilesStorageType."))
                End Select

            End If

            ' Validate storage size for netApp files
            If NewCloudWorkspaceClient.NetAppFiles = True Then
                ' The size must lie between 4 and 500 inclusive. A size of 3 or 501 is rejected,
                ' while 4 and 500 pass.
                If (NewCloudWorkspaceClient.NetAppFilesStorageSize < 4 Or NewCloudWorkspaceClient.NetAppFilesStorageSize > 500) = True Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Invalid size spacified for NetAppFilesStorageSize."))
                End If
            End If

            ' Determine whether the caller has the distributor role.
            Dim blnIsDistributor As Boolean = oTokenService.isDistributorRole(Request.Headers.GetValues("Token").[Single]())

            ' Validate user list.
            Dim strUserListError As String = RalmeVan.Validators.User.isValidUserList(intPartnerId, NewCloudWorkspaceClient.DataCenter, "", NewCloudWorkspaceClient.Users, True)
            ' Users are validated against the partner and data center, with an empty client code
            ' because the client does not exist yet.
            If String.IsNullOrWhiteSpace(strUserListError) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strUserListError))
            End If

            ' Validate group list.
            Dim strGroupListError As String = RalmeVan.Validators.Client.isValidNewClientGroupList(NewCloudWorkspaceClient.Groups, NewCloudWorkspaceClient.Users)
            ' Groups are checked against the same request's user list, so a group may only
            ' reference users being created in this call.
            If String.IsNullOrWhiteSpace(strGroupListError) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strGroupListError))
            End If

            ' Validate drive letters.
            Dim strDriveLetterError As String = RalmeVan.Validators.Client.isValidDriveLetters(NewCloudWorkspaceClient.DataDriveLetter, NewCloudWorkspaceClient.FTPDriveLetter, NewCloudWorkspaceClient.UserHomeDriveLetter)

            ' The three drive letters are validated together, so a clash between them is caught in
            ' one call.
            If String.IsNullOrWhiteSpace(strDriveLetterError) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strDriveLetterError))
            End If

            ' Validate application list.
            Dim strNewClientApplicationsListError As String = RalmeVan.Validators.Client.isValidApplicationList(intPartnerId, "", NewCloudWorkspaceClient.Applications, NewCloudWorkspaceClient.Users, NewCloudWorkspaceClient.Groups)
            ' Applications are validated against both the new users and the new groups, again with
            ' an empty client code.
            If String.IsNullOrWhiteSpace(strNewClientApplicationsListError) = False Then
                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError(strNewClientApplicationsListError))
            End If

            ' Everything below shares one context. Returning early from inside the block still
            ' disposes it, and nothing is saved until the single SaveChanges call further down.
            Using db As New RalmeVanDbContext

                ' Process application services if applicable.
                If NewCloudWorkspaceClient.ApplicationServices Is Nothing = False Then
                    ' Each application service is validated completely here, before the client
                    ' entity is built. A bad service therefore rejects the request with nothing
                    ' saved.
                    For Each oAppService In NewCloudWorkspaceClient.ApplicationServices

                        ' Ensure the application service is available to the partner.
                        If RalmeVan.Validators.ApplicationService.isValidPartnerApplicationService(intPartnerId, oAppService.ApplicationServiceCode) = False Then
                            Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The requested application service code is not valid."))
                        End If

                        ' For New Client provisioning, verify that the application service does NOT 
                        ' have Dynamic Security. Only File is allowed.
                        Dim blnAppServiceUsesDS As Boolean? = (From t In db.ApplicationServices.AsNoTracking
                                                               Where t.ApplicationServiceCode.Equals(oAppService.ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)
                                                               Select t.DynamicSecurity).Single
                        ' A stored null for DynamicSecurity does not compare as True, so such a
                        ' service is treated as allowed. Single above throws if the code matches
                        ' zero rows or more than one row.
                        If blnAppServiceUsesDS = True Then
                            Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Dynamic security application services cannot be added to a new client."))
                        End If

                        ' Validate users
                        For Each oASUser In oAppService.Users
                            ' Every user named by an application service must appear in the
                            ' request's own Users list. Otherwise the whole request is rejected.
                            If NewCloudWorkspaceClient.Users.Find(Function(x) x.UserName = oASUser.UserName) Is Nothing = True Then
                                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The requested application service user is not valid."))
                            End If
                        Next

                        ' Validate Groups
                        For Each oASGroup In oAppService.Groups
                            ' Groups are matched by the request group's Name against the service
                            ' group's GroupName.
                            If NewCloudWorkspaceClient.Groups.Find(Function(x) x.Name = oASGroup.GroupName) Is Nothing = True Then
                                Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The requested application service group is not valid."))
                            End If
                        Next

                    Next
                End If

                ' The new client row is populated from the validated body plus server-set flags.
                ' It is only added to the context once a company code has been secured.
                Dim oClient As New dradario_ResellerClients

                ' Set the basic properties
                oClient.AccountCreated = 0
                ' The stored fields below are copied from the body without further change, except
                ' those transformed on the lines that follow.
                oClient.Address1 = NewCloudWorkspaceClient.Address1
                oClient.Address2 = NewCloudWorkspaceClient.Address2
                oClient.AppLockerEnabled = NewCloudWorkspaceClient.AppLockerEnabled
                oClient.AzureFileServices = NewCloudWorkspaceClient.AzureFileServices
                oClient.NetAppFiles = NewCloudWorkspaceClient.NetAppFiles
                oClient.NetAppFilesStorageSize = NewCloudWorkspaceClient.NetAppFilesStorageSize
                oClient.NetAppFilesStorageType = NewCloudWorkspaceClient.NetAppFilesStorageType
                oClient.City = NewCloudWorkspaceClient.City
                ' The login identifier is trimmed and prefixed, so " acme " is stored as "@acme".
                oClient.ClientLoginIdentifier = "@" & Trim(NewCloudWorkspaceClient.LoginIdentifier)
                ' The tenant id is copied only when the data center defines one. Otherwise the
                ' client's value is left untouched.
                If String.IsNullOrWhiteSpace(dcObject.CloudInsightsTenantId) = False Then
                    oClient.CloudInsightsTenantId = dcObject.CloudInsightsTenantId
                End If
                oClient.CompanyName = NewCloudWorkspaceClient.CompanyName
                oClient.Country = NewCloudWorkspaceClient.Country
                oClient.CreatedBy = NewCloudWorkspaceClient.CreatedBy
                oClient.CreatedDateTime = DateTime.UtcNow
                ' The data center name is lowercased for storage, while the earlier lookups used
                ' the value exactly as sent.
                oClient.DataCenter = NewCloudWorkspaceClient.DataCenter.ToLower
                oClient.Deleted = 0
                ' The Boolean options are stored as 1 or 0 flags, so True becomes 1.
                oClient.DisablePrintingAccess = IIf(NewCloudWorkspaceClient.DisablePrintingAccess = True, 1, 0)
                oClient.EnableTaskManager = IIf(NewCloudWorkspaceClient.EnableTaskManager = True, 1, 0)
                oClient.FileAuditLogging = NewCloudWorkspaceClient.FileAuditLogging
                oClient.ForcePasswordComplexity = IIf(NewCloudWorkspaceClient.forcePasswordComplexity = True, 1, 0)
                oClient.InitialNotificationSent = 0
                oClient.LockedForCreateOrUpdate = False
                ' Migration mode ends seven days from creation in UTC. Without migration mode, the
                ' end date is never set.
                If NewCloudWorkspaceClient.MigrationMode Then
                    oClient.MigrationModeEnd = DateTime.UtcNow.AddDays(7)
                End If
                oClient.MFAEnabled = NewCloudWorkspaceClient.MFAEnabled
                oClient.PartnerInternalCustomerNumber = NewCloudWorkspaceClient.PartnerInternalCustomerNumber
                oClient.PendingDelete = 0
                oClient.PendingUpdate = 0
                oClient.Phone = NewCloudWorkspaceClient.Phone
                oClient.PrimaryAccountManager = NewCloudWorkspaceClient.PrimaryAccountManager
                oClient.RemoteAppAccessEnabled = NewCloudWorkspaceClient.RemoteAppAccessEnabled
                oClient.RemoteAppAccessUpdated = False
                oClient.ResellerID = intPartnerId
                oClient.State = NewCloudWorkspaceClient.State
                oClient.UserDataStorageUpdated = False
                oClient.UserDataStorage = NewCloudWorkspaceClient.UserDataStorage
                oClient.Website = NewCloudWorkspaceClient.Website
                oClient.Zip = NewCloudWorkspaceClient.Zip
                oClient.DataDriveLetter = NewCloudWorkspaceClient.DataDriveLetter
                oClient.FTPDriveLetter = NewCloudWorkspaceClient.FTPDriveLetter
                oClient.UserHomeDriveLetter = NewCloudWorkspaceClient.UserHomeDriveLetter

                ' Apply max user quota data.
                If blnIsDistributor = True Then
                    ' Only callers with the distributor role may set a quota, and only when one is
                    ' supplied. For any other caller the body's value is ignored.
                    If NewCloudWorkspaceClient.MaxUserQuota.HasValue Then
                        oClient.MaxUserQuota = NewCloudWorkspaceClient.MaxUserQuota
                    End If
                End If

                ' Demo partners get the internal flag set to 1, and every other partner gets 0.
                If Utilities.DemoPartner(intPartnerId) = True Then
                    oClient.PartnerInternalCW = 1
                Else
                    oClient.PartnerInternalCW = 0
                End If

                ' Validate the provisioning collection ID is defined and is a "Shared" type collection.
                Dim lstProvisioningCollection As List(Of RalmeVan.Data.ProvisioningCollection) = (From t In db.ProvisioningCollections.AsNoTracking
                                                                                                    Where t.ProvisioningCollectionId = NewCloudWorkspaceClient.ProvisioningCollectionId _
                        And t.DataCenter.Equals(NewCloudWorkspaceClient.DataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList

                ' The collection must match both the requested id and this data center, compared
                ' without regard to case. No match returns 400.
                If lstProvisioningCollection.Count = 0 Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("An invalid ProvisioningCollectionId was provided."))
                End If

                ' Single throws if more than one collection row matched. The status must equal
                ' "Available" exactly, including letter case.
                If lstProvisioningCollection.[Single].Status.Equals("Available") = False Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The ProvisioningCollectionId does not have a current status of Available."))
                End If

                ' Only type id 1 passes. The error text calls it Shared.
                If lstProvisioningCollection.[Single].ProvisioningCollectionTypeId = 1 = False Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("The selected Provisioning Collection must be of type Shared."))
                End If

                ' Obtain the next company code.
                ' First determine if the company code already exists. If it is
                ' there then just use it.
                Dim lstCompanies As List(Of RalmeVan.Data.CompanyCode) = (From t In db.CompanyCodes.AsNoTracking
                                                                            Where t.DataCenter.Equals(NewCloudWorkspaceClient.DataCenter, StringComparison.InvariantCultureIgnoreCase) _
                        And t.ProvisioningCollectionId = NewCloudWorkspaceClient.ProvisioningCollectionId _
                        And t.State = Helpers.States.State.InCompanyCache).ToList

                ' The SOAP client and its auth token are both obtained for the client's data
                ' center. The client is used only when no cached company code exists.
                Dim manager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(NewCloudWorkspaceClient.DataCenter)

                Dim strToken As String = QuadaRixWS.GetAuthToken2(NewCloudWorkspaceClient.DataCenter)
                ' A cached code for this data center and collection, in the InCompanyCache state,
                ' is reused. Only when none exists is a new code requested from the service.
                If lstCompanies.Count = 0 Then
                    Try
                        ' Next company code available does not exist, generate it.
                        oClient.ClientCode = manager.GetCompanyCode(strToken)
                        ' Codes are lowercased on both paths, so every later lookup and the reply
                        ' see the same form.
                        oClient.ClientCode = oClient.ClientCode.ToLower
                    Catch ex As Exception
                        ' On failure the exception is logged and the channel is aborted rather
                        ' than closed, because closing a faulted WCF channel can itself throw. The
                        ' caller then gets 400.
                        GlobalExceptionLogger.LogManual(ex)
                        manager.Abort()
                        Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Unable to obtain new company code."))
                    End Try
                Else
                    ' When several cached codes exist, the first one returned by the query is
                    ' taken.
                    oClient.ClientCode = lstCompanies.First.CompanyCode1.ToLower
                End If
                ' The channel is closed on both the reuse path and the successful request path.
                ' The failure path has already aborted it and returned.
                manager.Close()

                ' This guards against the service returning a blank code, before anything is added
                ' to the context.
                If String.IsNullOrWhiteSpace(oClient.ClientCode) = True Then
                    Return Request.CreateResponse(System.Net.HttpStatusCode.BadRequest, New HttpError("Unable to obtain new company code."))
                End If

                ' Add the new client.
                db.dradario_ResellerClients.Add(oClient)

                ' Update the company code entity.
                Dim oCompanyCode As RalmeVan.Data.CompanyCode = (From t In db.CompanyCodes Where t.CompanyCode1.Equals(oClient.ClientCode, StringComparison.InvariantCultureIgnoreCase)).Single
                ' The matching CompanyCodes row, compared without regard to case, must exist
                ' exactly once, or Single throws before the save. It is retyped and tied to this
                ' partner and collection.
                oCompanyCode.ClientType = Helpers.ClientTypes.ClientType.CloudWorkspace
                oCompanyCode.Active = True
                oCompanyCode.CompanyName = NewCloudWorkspaceClient.CompanyName
                oCompanyCode.ResellerCode = strPartnerCode
                ' Moving the row out of InCompanyCache keeps the cache query above from handing
                ' the same code to another client.
                oCompanyCode.State = Helpers.States.State.PendingCreation
                oCompanyCode.ProvisioningCollectionId = NewCloudWorkspaceClient.ProvisioningCollectionId

                ' One save commits the new client and the company code update together. The helper
                ' calls below take oClient.ID, so they must run after this save.
                db.SaveChanges()

                ' Load provisioning status entries.
                Utilities.InsertDefaultProvisioningStatuses(oClient.ID, RalmeVan.Helpers.ClientTypes.ClientType.CloudWorkspace)

                ' Save MFA settings for each user.
                If NewCloudWorkspaceClient.Users Is Nothing = False Then
                    ' When MFA is on for the client, it is forced on for every user in the list.
                    ' This happens before the users are posted, so they go out with it set.
                    If NewCloudWorkspaceClient.MFAEnabled = True Then
                        For Each nu As Users.NewCloudWorkspaceUser In NewCloudWorkspaceClient.Users
                            nu.MFAEnabled = True
                        Next
                    End If
                End If

                ' Post the client and users to create entries.
                Utilities.PostCWUsers(intPartnerId, oClient.ID, oClient.ClientCode, oClient.ClientLoginIdentifier, NewCloudWorkspaceClient.Users, True, False)

                ' Perform automatic application adds for this client from the partner's collection
                Utilities.PostCollectionApplicationsToClient(NewCloudWorkspaceClient.ProvisioningCollectionId, intPartnerId, oClient.ID)

                ' Perform client level application adds.
                Utilities.PostClientApplicationList(intPartnerId, oClient.ClientCode, NewCloudWorkspaceClient.Applications, True, NewCloudWorkspaceClient.Groups)

                ' Perform group and assignment postings.
                Utilities.PostCWGroups(oClient.ID, oClient.ClientCode, NewCloudWorkspaceClient.Groups, NewCloudWorkspaceClient.Users)

                ' Process any application services.
                Utilities.PostNewClientAppServices(oClient.ID, oClient.ClientCode, NewCloudWorkspaceClient.ApplicationServices)

                ' The entity count record is created last, after users, applications, groups and
                ' application services have been posted.
                Utilities.CreateClientEntityCountRecord(oClient.ID, oClient.ClientCode, oClient.DataCenter)

                ' The reply carries the lowercased client code with status 201 Created.
                response = Request.CreateResponse(Of String)(System.Net.HttpStatusCode.Created, oClient.ClientCode)
            End Using

            ' This is only reached on the success path, since every validation failure has already
            ' returned its own 400.
            Return response

        End Function

    End Class
End Namespace
