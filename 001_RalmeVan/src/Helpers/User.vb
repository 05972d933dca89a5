Imports RalmeVan.Data
Imports Dapper
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Namespace Helpers
''' <summary>
''' Reads users and their application-service subscriptions from the RalmeVan database and merges in
''' live account state from the QuadaRix SOAP service and, for listings, directory users. It also
''' marks users for deletion and removes them from WVD application groups.
''' </summary>
Public Class User

#Region "User Subscription Options"
    ''' <summary>
    ''' Builds one deduplicated list of application services for a user from four sources in a fixed
    ''' order: personal subscriptions, company group subscriptions, personal application claims and
    ''' group application claims. When a code comes from more than one source, the name kept is the
    ''' one from the first source that supplied it. Group sources count only when Username is a
    ''' member of the group, compared without regard to case. An empty list comes back when no
    ''' source matches.
    ''' </summary>
    Public Shared Function GetSubscribedAppServices(CompanyCode As String, UserId As Integer, Username As String) As List(Of Users.UserApplicationService)

        ' The list is keyed by ApplicationServiceCode, and each loop below checks it before
        ' adding. The check uses String.Equals with no comparison argument, so it is ordinal and
        ' case-sensitive: "ABC" and "abc" would both be kept.
        Dim _List As New List(Of Users.UserApplicationService)

        Using db As New RalmeVan.Data.RalmeVanDbContext


            'Personal Subscription Group
            Dim PersonalSubscriptionGroup = (From t In db.ApplicationServiceUsers.AsNoTracking
                                             Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                             Where t.UserId = UserId
                                             Select New With {
                                                 .ApplicationServiceCode = tAppService.ApplicationServiceCode,
                                                 .Name = tAppService.Name
                                                 }).ToList


            ' Personal subscriptions are matched only by UserId, with no company filter. Because
            ' this is the first source, these entries fix the name for any code that later sources
            ' repeat.
            For Each service In PersonalSubscriptionGroup

                'Add the Application Service to the App Services List if not already added
                If _List.Find(Function(f) f.ApplicationServiceCode.Equals(service.ApplicationServiceCode)) Is Nothing Then

                    Dim _NewService As New Users.UserApplicationService
                    _NewService.ApplicationServiceCode = service.ApplicationServiceCode
                    _NewService.ApplicationServiceName = service.Name

                    _List.Add(_NewService)
                End If

            Next

            'Group Subscription Group
            Dim GroupSubscriptions = (From t In db.ApplicationServiceGroups.AsNoTracking
                                      Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                      Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                      Select New With {
                                          .GroupName = t.GroupName,
                                          .ApplicationServiceCode = tAppService.ApplicationServiceCode,
                                          .Name = tAppService.Name
                                      }).ToList

            ' GetGroupMembers is called once for each group row, so a group linked to several
            ' services is looked up several times. The membership test is a case-insensitive match
            ' on the plain username.
            For Each _Record In GroupSubscriptions

                'Get Members of the group
                Dim Members = Utilities.GetGroupMembers(CompanyCode, _Record.GroupName)

                'Check for member
                If Members.Find(Function(f) f.Equals(Username, StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then

                    'Add the Application Service to the App Services List if not already added
                    If _List.Find(Function(f) f.ApplicationServiceCode.Equals(_Record.ApplicationServiceCode)) Is Nothing Then

                        Dim _NewService As New Users.UserApplicationService
                        _NewService.ApplicationServiceCode = _Record.ApplicationServiceCode
                        _NewService.ApplicationServiceName = _Record.Name

                        _List.Add(_NewService)
                    End If

                End If

            Next

            'Personal Application Service Claim
            Dim PersonalApplicationServices = (From t In db.ApplicationServiceApplicationUsers.AsNoTracking
                                               Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                               Where t.UserId = UserId
                                               Select New With {
                                                .ApplicationServiceCode = tAppService.ApplicationServiceCode,
                                                .Name = tAppService.Name
                                                }).ToList

            ' Personal application claims come from a different table than the personal
            ' subscriptions, but they follow the same rule: a code already in the list is skipped.
            For Each _Record In PersonalApplicationServices

                'Add the Application Service to the App Services List if not already added
                If _List.Find(Function(f) f.ApplicationServiceCode.Equals(_Record.ApplicationServiceCode)) Is Nothing Then

                    Dim _NewService As New Users.UserApplicationService
                    _NewService.ApplicationServiceCode = _Record.ApplicationServiceCode
                    _NewService.ApplicationServiceName = _Record.Name

                    _List.Add(_NewService)
                End If

            Next


            'Group Application Service Claim
            Dim GroupApplicationServices = (From t In db.ApplicationServiceApplicationGroups.AsNoTracking
                                            Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                            Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                            Select New With {
                                                .GroupName = t.GroupName,
                                                .ApplicationServiceCode = tAppService.ApplicationServiceCode,
                                                .Name = tAppService.Name
                                            }).ToList

            ' Same pattern as the group subscription loop, run against the application-group claim
            ' table. The member list is fetched again for each row, and a user outside the group
            ' adds nothing.
            For Each _Record In GroupApplicationServices

                'Get Members of the group
                Dim Members = Utilities.GetGroupMembers(CompanyCode, _Record.GroupName)

                'Check for member
                If Members.Find(Function(f) f.Equals(Username, StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then

                    'Add the Application Service to the App Services List if not already added
                    If _List.Find(Function(f) f.ApplicationServiceCode.Equals(_Record.ApplicationServiceCode)) Is Nothing Then

                        Dim _NewService As New Users.UserApplicationService
                        _NewService.ApplicationServiceCode = _Record.ApplicationServiceCode
                        _NewService.ApplicationServiceName = _Record.Name

                        _List.Add(_NewService)
                    End If

                End If

            Next


        End Using

        ' Entries keep the order in which their source first produced them. They are not sorted.
        Return _List

    End Function
#End Region

#Region "Get Users and User Properties"

    ''' <summary>
    ''' Lists users for a company, or one user by name, as Users.User records. When basicInfo is
    ''' False, each non-deleted user is also enriched with live account state from QuadaRix. When
    ''' includeSubscribedAppServices is True, each user's merged service list from
    ''' GetSubscribedAppServices is attached.
    ''' </summary>
    Public Shared Function GetUser(CompanyCode As String, UserName As String, ShowDeleted As Boolean, includeSubscribedAppServices As Boolean, basicInfo As Boolean) As List(Of Users.User)

        Dim _userList As New List(Of Users.User)

        Using db As New RalmeVan.Data.RalmeVanDbContext

            ' Turns the flag into the value matched in the Deleted filter. With ShowDeleted False,
            ' the filter reads "Deleted = 0 Or Deleted = 0", so only live users pass. With True,
            ' it reads "Deleted = 0 Or Deleted = 1", so both live and deleted users pass.
            Dim _intShowDeleted As Integer = IIf(ShowDeleted, 1, 0)
            Dim CompanyPartnerId As Integer = Utilities.GetCompanyPartnerId(CompanyCode)
            ' When a username is given, the client-code comparison uses an empty string instead of
            ' CompanyCode. The username test then selects the rows, still limited to
            ' CompanyPartnerId, so the match can be a user of another company under the same
            ' partner.
            Dim _filterCompanyCode As String = CompanyCode
            If Not String.IsNullOrWhiteSpace(UserName) Then
                _filterCompanyCode = ""
            End If

            ' Joins each user to its client and partner rows and orders them by username. The rows
            ' are materialised with ToList before the loop below starts running more queries on
            ' the same context.
            Dim users = (From t In db.dradario_ClientUsers.AsNoTracking
                         Join t2 In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals t2.ID
                         Join t3 In db.dradario_Reseller.AsNoTracking On t2.ResellerID Equals CType(t3.ID, Integer?)
                         Where (t2.ClientCode.Equals(_filterCompanyCode, StringComparison.InvariantCultureIgnoreCase) Or t.UserName.Equals(UserName, StringComparison.InvariantCultureIgnoreCase)) _
                         And t2.ResellerID = CompanyPartnerId _
                         And (t.Deleted = 0 Or t.Deleted = _intShowDeleted)
                         Order By t.UserName Ascending
                         Select t, t2, t3).ToList

            ' Holds the lower-cased service codes passed to QuadaRix GetUser. The first part holds
            ' the company's group-linked codes; the codes of the user being processed are appended
            ' after them. When basicInfo is True, it stays empty.
            Dim _AppServices As New QuadaRix.ArrayOfString
            If Not basicInfo Then
                Dim _ApplicationServices = (From t In db.ApplicationServiceGroups.AsNoTracking
                                            Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                            Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).ToList

                'Get Application Services for the Company
                For Each _AS In _ApplicationServices
                    ' Codes are lower-cased before the Contains check. Codes that differ only in
                    ' case therefore collapse to a single entry here, unlike in
                    ' GetSubscribedAppServices.
                    If Not _AppServices.Contains(_AS.tAppService.ApplicationServiceCode.ToLower) Then
                        _AppServices.Add(_AS.tAppService.ApplicationServiceCode.ToLower)
                    End If
                Next

            End If

            'Construct User output
            Dim _companyServiceCount As Integer = _AppServices.Count
            ' For each user, the shared code list is trimmed back to the company part and then
            ' extended with that user's own codes, so no user inherits another user's services.
            For Each _User In users

                'Check Application Services
                If Not basicInfo Then
                    ' Drops the previous user's appended codes. Example: 3 company codes give
                    ' _companyServiceCount = 3; a user who added 2 codes leaves a count of 5;
                    ' RemoveRange(3, 2) restores the 3 company codes. For the first user, the
                    ' range length is 0.
                    _AppServices.RemoveRange(_companyServiceCount, _AppServices.Count - _companyServiceCount)
                    ' Runs one database query per user, inside the loop. GetCloudWorkspaceUser
                    ' avoids this by loading all users' services for the data center once.
                    Dim _UserAppServices = (From t In db.ApplicationServiceUsers.AsNoTracking
                                            Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                            Where t.UserId = _User.t.ID).ToList
                    For Each _AS In _UserAppServices
                        If Not _AppServices.Contains(_AS.tAppService.ApplicationServiceCode.ToLower) Then
                            _AppServices.Add(_AS.tAppService.ApplicationServiceCode.ToLower)
                        End If
                    Next
                End If

                Dim _Record As New Users.User
                _Record.UserId = _User.t.ID
                ' A null MFAEnabled flag on the client is reported as False.
                _Record.ClientMFAEnabled = CType(_User.t2.MFAEnabled, Boolean?).GetValueOrDefault(False)
                _Record.CreatedBy = _User.t.CreatedBy
                _Record.CreatedDateTime = _User.t.CreatedDateTime
                ' DataCenter and CompanyCode are lower-cased on output, so callers comparing them
                ' should do the same.
                _Record.DataCenter = _User.t2.DataCenter.ToLower
                ' Deleted is stored as an integer flag, and any non-zero value counts as deleted.
                _Record.Deleted = If(_User.t.Deleted = 0, False, True)
                ' Null DeletedBy, LastName and ModifiedBy values become empty strings here.
                ' GetCloudWorkspaceUser passes DeletedBy and ModifiedBy through unchanged.
                _Record.DeletedBy = If(_User.t.DeletedBy, "")
                _Record.DeletedDateTime = _User.t.DeletedDateTime
                _Record.Email = _User.t.Email
                _Record.FirstName = _User.t.FirstName
                _Record.LastName = If(_User.t.LastName, "")
                _Record.PendingDelete = If(_User.t.PendingDelete.Value = 0, False, True)
                _Record.PendingUpdate = If(_User.t.PendingUpdate.Value = 0, False, True)
                _Record.UpdatedBy = If(_User.t.ModifiedBy, "")
                _Record.UpdatedDateTime = _User.t.ModifiedDateTime
                _Record.UserName = _User.t.UserName
                _Record.CompanyCode = _User.t2.ClientCode.ToLower
                _Record.CompanyName = _User.t2.CompanyName
                Try
                    Dim encryptEngine As New encryptionHelper
                    ' Tries to decrypt the stored initial password. If DecryptData throws, the
                    ' Catch returns the stored value exactly as it is, so the field may hold
                    ' either form.
                    _Record.InitialAccountPassword = encryptEngine.DecryptData(_User.t.InitialAccountPassword)
                Catch ex As Exception
                    _Record.InitialAccountPassword = _User.t.InitialAccountPassword
                End Try
                _Record.PartnerCode = _User.t3.ResellerCode
                _Record.PartnerName = _User.t3.CompanyName
                _Record.Phone = _User.t.Phone

                If Not basicInfo Then

                    'Request the CWMS User
                    If Not _Record.Deleted Then

                        '--- Build Calculated Values --- 
                        Dim CWMS As QuadaRix.QuadaRixSoapClient = Nothing
                        ' A new SOAP client is created and a new auth token requested for each
                        ' non-deleted user. The client is closed after a successful call. If
                        ' anything throws, the Catch aborts the client and the record keeps its
                        ' default live-state values.
                        Try
                            CWMS = QuadaRixWS.CWManager(CompanyCode)
                            ' At this point _AppServices holds the company codes plus this user's
                            ' personal codes, which is the list QuadaRix receives.
                            Dim UserReturn = CWMS.GetUser(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, _Record.UserName, _AppServices)
                            CWMS.Close()
                            ' The live fields are copied only when QuadaRix reports success.
                            ' Otherwise they keep their defaults without any error being raised.
                            If UserReturn.CommandSuccessful Then
                                _Record.AccountLocked = UserReturn.User.isUserAccountLocked
                                _Record.AccountExpiresUTC = UserReturn.User.AccountExpiresUTC
                                _Record.ForceUserPasswordChangeOnNextLogon = UserReturn.User.ForceUserPasswordChangeOnNextLogon
                                _Record.PasswordExpires = UserReturn.User.PasswordExpires
                                _Record.AccountLockoutTimeUTC = UserReturn.User.AccountLockoutTimeUTC
                                _Record.MFAEnabled = UserReturn.User.MFAEnabled
                                _Record.ConnectedToServer = UserReturn.User.ConnectedToServer
                                _Record.Online = UserReturn.User.isUserOnline
                                _Record.UserAccountConnectedState = UserReturn.User.UserAccountConnectedState
                                _Record.LastLogonUTC = UserReturn.User.LastLogonUTC
                            End If

                        Catch ex As Exception
                            'Ignore and continue
                            If CWMS IsNot Nothing Then CWMS.Abort()
                        End Try

                    End If

                    '--- End Build Calculated Values --- ###

                Else
                    ' With basicInfo, MFAEnabled is explicitly set to Nothing, so callers can tell
                    ' "not fetched" apart from a real value.
                    _Record.MFAEnabled = Nothing
                End If

                '--- Cloud Workspace Status Calculation ---
                Select Case _User.t.State
                    Case 200
                        _Record.Status = "Available"
                    Case 300
                        _Record.Status = "Deleted"
                    Case 100
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Creation"
                    Case 0
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Creating"
                    Case -1
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Create Failed"
                    Case 103
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Update"
                    Case 105
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Updating"
                    Case 106
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Update Failed"
                    Case 104
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Delete"
                    Case 107
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Deleting"
                    Case -2
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Delete Failed"
                    Case Else
                        _Record.Status = "Available"
                End Select
                '--- End Cloud Workspace Status Calculation ---

                If includeSubscribedAppServices Then
                    ' Runs the four-source merge for each user. ApplicationServices is assigned
                    ' only when the merge finds something, so users with no services keep whatever
                    ' default the property has.
                    Dim AppServices = GetSubscribedAppServices(CompanyCode, _User.t.ID, _User.t.UserName)
                    If AppServices.Count > 0 Then
                        _Record.ApplicationServices = AppServices
                    End If
                End If

                'Add User to list
                _userList.Add(_Record)

            Next

        End Using

        ' The list is in username order, as set by the query.
        Return _userList

    End Function

    ''' <summary>
    ''' Builds Users.CloudWorkspaceUser records for a company, or for one username. Lookups are
    ''' loaded once before the per-user loop: applications, company services, one SOAP client with
    ''' its token, the directory type and the data center's user services. The loop then fills each
    ''' record, and external directory users are appended afterwards. The SOAP client opened here is
    ''' closed in the Finally block near the end.
    ''' </summary>
    Public Shared Async Function GetCloudWorkspaceUser(CompanyCode As String, Username As String, ShowDeleted As Boolean, includeSubscribedAppServices As Boolean, reportDataOnly As Boolean) As Task(Of List(Of Users.CloudWorkspaceUser))

        Using db As New RalmeVan.Data.RalmeVanDbContext

            ' Same Deleted filter as GetUser: False keeps rows with Deleted = 0, True also lets
            ' Deleted = 1 through.
            Dim _intShowDeleted As Integer = IIf(ShowDeleted, 1, 0)
            Dim CompanyPartnerId As Integer = Utilities.GetCompanyPartnerId(CompanyCode)
            Dim _filterCompanyCode As String = CompanyCode
            If Not String.IsNullOrWhiteSpace(Username) Then
                _filterCompanyCode = ""
            End If

            ' Same selection rule as GetUser. A given username replaces the company-code match,
            ' within the company's partner.
            Dim users = (From User In db.dradario_ClientUsers.AsNoTracking
                         Join Client In db.dradario_ResellerClients.AsNoTracking On User.ClientID Equals Client.ID
                         Join Partner In db.dradario_Reseller.AsNoTracking On Client.ResellerID Equals CType(Partner.ID, Integer?)
                         Where (Client.ClientCode.Equals(_filterCompanyCode, StringComparison.InvariantCultureIgnoreCase) Or User.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase)) _
                         And Client.ResellerID = CompanyPartnerId _
                         And (User.Deleted = 0 Or User.Deleted = _intShowDeleted)
                         Order By User.UserName Ascending
                         Select User, Client, Partner).ToList

            ' Database users are added here in username order. External directory users, if any,
            ' are appended after all of them.
            Dim _userList As New List(Of Users.CloudWorkspaceUser)

            'If reportDataOnly, we will exclude connected state and logon information
            Dim _AppServices As New QuadaRix.ArrayOfString
            ' Fetched once for the whole company and later narrowed to each user with FindAll on
            ' UserId. This replaces a per-user lookup.
            Dim _allUserApplications = Utilities.GetAllUserApplications(CompanyCode)

            ' ### Get all the Application Services that the Company has Access To - Performance Improvement ###
            Dim _ApplicationServices = (From t In db.ApplicationServiceGroups.AsNoTracking
                                        Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                        Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).ToList

            'Get unique Application Services
            For Each _AS In _ApplicationServices
                ' Lower-cases and deduplicates the company's group-linked service codes. Their
                ' count becomes the fixed prefix that is kept for every user.
                If Not _AppServices.Contains(_AS.tAppService.ApplicationServiceCode.ToLower) Then
                    _AppServices.Add(_AS.tAppService.ApplicationServiceCode.ToLower)
                End If
            Next
            ' ### End Get Application Services ###

            'Get the CWMS Auth Token - Performance Improvement
            Dim _authToken As String = Nothing
            ' One client serves every user in the loop and both external-user paths. It is closed
            ' only in the Finally block, so any code that returns early must stay inside that Try.
            Dim CWMS As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            If CWMS IsNot Nothing Then
                ' A token is requested only when a client was obtained. If the client is Nothing,
                ' the token stays Nothing and the per-user QuadaRix calls are skipped.
                _authToken = QuadaRixWS.GetAuthToken(CompanyCode)
            End If

            'Get the Directory Type to set on the return object (for the UI so we can correctly label fields based on AD or AADDS)
            Dim EnvironmentDirectoryType As String = ""
            ' The company's data center gives the directory type. Types other than AADDS and
            ' ActiveDirectory leave EnvironmentDirectoryType empty and also skip both
            ' external-user paths.
            Dim _dataCenterCode = Utilities.GetCompanyDataCenter(CompanyCode)
            Dim _directoryType = DataCenter.GetDirectoryType(_dataCenterCode)
            Select Case _directoryType
                Case DataCenter.DirectoryType.AADDS
                    EnvironmentDirectoryType = "AADDS"
                Case DataCenter.DirectoryType.ActiveDirectory
                    EnvironmentDirectoryType = "ActiveDirectory"
            End Select

            'Get the Application Services of the users in the Data Center - Performance Improvement
            Dim _UserAppServices = (From t In db.ApplicationServiceUsers.AsNoTracking
                                    Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                    Where t.ApplicationService.DataCenter.Equals(_dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).ToList

            'Construct User output
            Dim _companyServiceCount As Integer = _AppServices.Count
            ' Each pass reuses the shared code list: the code at the top of the loop trims it to
            ' the company prefix, then adds only this user's codes, as in GetUser.
            For Each _User In users

                'Check User's Application Services
                _AppServices.RemoveRange(_companyServiceCount, _AppServices.Count - _companyServiceCount)
                ' _UserAppServices holds every user's service rows for the whole data center,
                ' loaded by one query. FindAll picks this user's rows in memory instead of
                ' querying the database for each user.
                For Each _UserAppService In _UserAppServices.FindAll(Function(f) f.t.UserId = _User.User.ID)

                    If Not _AppServices.Contains(_UserAppService.tAppService.ApplicationServiceCode.ToLower) Then
                        _AppServices.Add(_UserAppService.tAppService.ApplicationServiceCode.ToLower)
                    End If

                Next

                'Build the User Object
                Dim _Record As New Users.CloudWorkspaceUser
                _Record.UserId = _User.User.ID
                ' Nullable flags get explicit defaults. Client MFA and WakeOnDemand default to
                ' False, while LocalDriveAccessEnabled defaults to True when null.
                _Record.ClientMFAEnabled = CType(_User.Client.MFAEnabled, Boolean?).GetValueOrDefault(False)
                _Record.CreatedBy = _User.User.CreatedBy
                _Record.CreatedDateTime = _User.User.CreatedDateTime
                _Record.DataCenter = _User.Client.DataCenter.ToLower
                _Record.Deleted = If(_User.User.Deleted = 0, False, True)
                _Record.DeletedBy = _User.User.DeletedBy
                _Record.DeletedDateTime = _User.User.DeletedDateTime
                _Record.Email = _User.User.Email
                _Record.ExternalUser = False
                _Record.FirstName = _User.User.FirstName
                _Record.LastName = If(_User.User.LastName, "")
                _Record.LocalDriveAccessEnabled = CType(_User.User.LocalDriveAccessEnabled, Boolean?).GetValueOrDefault(True)
                _Record.PendingDelete = If(_User.User.PendingDelete.Value = 0, False, True)
                _Record.PendingUpdate = If(_User.User.PendingUpdate.Value = 0, False, True)
                _Record.PowerUserServer = _User.User.DedicatedServerName
                _Record.UpdatedBy = _User.User.ModifiedBy
                _Record.UpdatedDateTime = _User.User.ModifiedDateTime
                _Record.UserName = _User.User.UserName
                ' CloudDrive and CWPowerUser are integer flags, where any non-zero value means
                ' True.
                _Record.MobileDrive = If(_User.User.CloudDrive.Value = 0, False, True)
                _Record.PowerUser = If(_User.User.CWPowerUser.Value = 0, False, True)
                _Record.Phone = _User.User.Phone
                _Record.CompanyCode = _User.Client.ClientCode.ToLower
                _Record.CompanyName = _User.Client.CompanyName
                Try
                    Dim encryptEngine As New encryptionHelper
                    _Record.InitialAccountPassword = encryptEngine.DecryptData(_User.User.InitialAccountPassword)
                Catch ex As Exception
                    _Record.InitialAccountPassword = _User.User.InitialAccountPassword
                End Try
                _Record.PartnerCode = _User.Partner.ResellerCode
                _Record.PartnerName = _User.Partner.CompanyName
                _Record.WakeOnDemand = CType(_User.User.WakeOnDemand, Boolean?).GetValueOrDefault(False)

                '--- Cloud Workspace Status Calculation ---
                Dim UserStatusCode = _User.User.State
                ' Same mapping as in GetUser, plus codes 110 and 111, which report Pending with a
                ' services add or remove detail. Any other code still falls back to "Available".
                Select Case UserStatusCode
                    Case 200
                        _Record.Status = "Available"
                    Case 300
                        _Record.Status = "Deleted"
                    Case 100
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Creation"
                    Case 0
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Creating"
                    Case -1
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Create Failed"
                    Case 103
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Update"
                    Case 105
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Updating"
                    Case 106
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Update Failed"
                    Case 104
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Pending Delete"
                    Case 107
                        _Record.Status = "In Progress"
                        _Record.StatusDetail = "Deleting"
                    Case -2
                        _Record.Status = "Failed"
                        _Record.StatusDetail = "Delete Failed"
                    Case 110
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Add Cloud Workspace Services"
                    Case 111
                        _Record.Status = "Pending"
                        _Record.StatusDetail = "Remove Cloud Workspace Services"
                    Case Else
                        _Record.Status = "Available"
                End Select

                '--- End Cloud Workspace Status Calculation ---

                If Not _Record.Deleted Then

                    ' reportDataOnly skips every QuadaRix call, so the connection, lock, logon and
                    ' MFA fields keep their defaults.
                    If Not reportDataOnly Then
                        '--- Build Calculated Values --- 
                        Try

                            'Get the CWMS Auth Token - Performance Improvement
                            If String.IsNullOrWhiteSpace(_authToken) Then
                                ' If the token from before the loop is empty, another one is
                                ' requested here. Once one succeeds, it is reused for all later
                                ' users.
                                _authToken = QuadaRixWS.GetAuthToken(CompanyCode)
                            End If

                            If CWMS IsNot Nothing Then
                                ' Uses the shared client. Any exception from this call is
                                ' swallowed by the empty Catch, so that user simply keeps default
                                ' live fields.
                                Dim UserReturn = CWMS.GetUser(_authToken, CompanyCode, _Record.UserName, _AppServices)

                                If UserReturn.CommandSuccessful Then
                                    _Record.ConnectedToServer = UserReturn.User.ConnectedToServer
                                    _Record.UserAccountConnectedState = UserReturn.User.UserAccountConnectedState
                                    _Record.AccountLocked = UserReturn.User.isUserAccountLocked
                                    _Record.AccountExpiresUTC = UserReturn.User.AccountExpiresUTC
                                    _Record.ForceUserPasswordChangeOnNextLogon = UserReturn.User.ForceUserPasswordChangeOnNextLogon
                                    _Record.PasswordExpires = UserReturn.User.PasswordExpires
                                    _Record.AccountLockoutTimeUTC = UserReturn.User.AccountLockoutTimeUTC
                                    _Record.Online = UserReturn.User.isUserOnline
                                    _Record.MFAEnabled = UserReturn.User.MFAEnabled
                                    _Record.LastLogonUTC = UserReturn.User.LastLogonUTC

                                End If
                            End If

                        Catch ex As Exception
                            'Ignore and continue
                        End Try
                        '--- End Build Calculated Values --- ###

                    End If

                End If

                'Get the list of application groups to which the users has been granted access
                _Record.Applications = _allUserApplications.FindAll(Function(f) f.UserId = _User.User.ID)

                'Set the current directory type
                _Record.DirectoryType = EnvironmentDirectoryType

                ' Same optional merge as GetUser. It runs four queries plus group-member lookups
                ' for each user, so it adds cost per user.
                If includeSubscribedAppServices Then
                    Dim AppServices = GetSubscribedAppServices(CompanyCode, _User.User.ID, _User.User.UserName)
                    If AppServices.Count > 0 Then
                        _Record.ApplicationServices = AppServices
                    End If
                End If

                'Add User to list
                _userList.Add(_Record)

            Next

            ' The Finally block closes the shared SOAP client even if the external-user lookups
            ' throw. An exception from the AADDS path still reaches the caller after the close.
            Try
            'Add any external users found in the directory that are not yet in the list
            If Not reportDataOnly Then

                ' External users are gathered only for whole-company listings, not when a single
                ' username is requested.
                If String.IsNullOrWhiteSpace(Username) Then
                    'When just pulling from a specific company, get the client user pool group 

                    If _directoryType = DataCenter.DirectoryType.AADDS Then
                        Dim authenticateWebHelper As New AzureAuthenticate
                        ' Gets a Graph-scoped token for the company's data center. The data-center
                        ' code is looked up again here rather than reusing _dataCenterCode.
                        Dim token = authenticateWebHelper.getAccessToken(AzureAuthenticate.AzureScope.Graph, Utilities.GetCompanyDataCenter(CompanyCode))
                        Dim AzureResourceManagerWebHelper As New AzureRM
                        ' Empty second argument, passed as given. Every returned user is then
                        ' filtered below by name rules and the company's login identifier.
                        Dim _Users = Await AzureResourceManagerWebHelper.GetUsers(token, "")

                        ' The company's login identifier is matched, case-insensitively, as a
                        ' substring of each user principal name.
                        Dim Pattern As String = Utilities.GetClientLoginIdentifier(CompanyCode)

                        For Each _adUser In _Users

                            'Skip special service users
                            Dim Exclusions = {"CloudWorkspaceCASVC", "CloudWorkspaceSVC", "cw-iit", "GWUser", "CloudWorkspace"}
                            ' A user is skipped when its display name is one of the listed service
                            ' accounts, the part before the first "@" contains ".tech", the UPN
                            ' contains "#EXT#", or the UPN does not contain the company pattern.
                            ' Only users passing all four checks reach the Else branch.
                            If Exclusions.Contains(_adUser.displayName) Then

                            ElseIf _adUser.userPrincipalName.Split("@")(0).ToLower.Contains(".tech") Then
                            ElseIf _adUser.userPrincipalName.Contains("#EXT#") Then
                            ElseIf Not _adUser.userPrincipalName.ToLower.Contains(Pattern.ToLower) Then
                            Else
                                'Add External User to collection
                                If _userList.Find(Function(f) f.UserName.Equals(_adUser.userPrincipalName, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then

                                    ' External users exist only in the directory, so they get no
                                    ' UserId, data center or partner values. A user is added only
                                    ' if no record already has the same UPN, compared without
                                    ' regard to case.
                                    Dim _externalUser As New Users.CloudWorkspaceUser
                                    _externalUser.AccountLocked = False
                                    _externalUser.ClientMFAEnabled = False
                                    _externalUser.CompanyCode = CompanyCode
                                    _externalUser.ExternalUser = True
                                    _externalUser.FirstName = _adUser.givenName
                                    If String.IsNullOrWhiteSpace(_adUser.surname) Then
                                        _externalUser.LastName = ""
                                    Else
                                        _externalUser.LastName = _adUser.surname
                                    End If
                                    ' Every external user gets the same Pending status and detail,
                                    ' independent of any state code.
                                    _externalUser.Status = "Pending"
                                    _externalUser.StatusDetail = "Pending Cloud Workspace"
                                    _externalUser.UserName = _adUser.userPrincipalName

                                    _userList.Add(_externalUser)
                                End If

                            End If

                        Next

                    Else
                        'Else in a CRA Datacenter, get the users in the CRA user group and append those not yet in the list
                        If _directoryType = DataCenter.DirectoryType.ActiveDirectory Then

                            Try
                                ' For an ActiveDirectory data center, the data center's CRA group
                                ' lists the candidate users. If no group is configured, nothing is
                                ' added.
                                Dim SecurityGroup = Utilities.GetDataCenterCRAUserGroup(_dataCenterCode)
                                If Not String.IsNullOrWhiteSpace(SecurityGroup) Then
                                    ' Uses the shared client and token from before the loop. Users
                                    ' already in the list, by case-insensitive username, are not
                                    ' added again.
                                    Dim _Users = CWMS.GetUsersFromCRAGroup(_authToken, SecurityGroup)

                                    If _Users IsNot Nothing Then
                                        For Each _adUser In _Users

                                            'Add External User to collection
                                            If _userList.Find(Function(f) f.UserName.Equals(_adUser.UserName, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then

                                                Dim _externalUser As New Users.CloudWorkspaceUser
                                                _externalUser.AccountLocked = False
                                                _externalUser.ClientMFAEnabled = False
                                                _externalUser.CompanyCode = CompanyCode
                                                _externalUser.ExternalUser = True
                                                _externalUser.FirstName = _adUser.FirstName
                                                If String.IsNullOrWhiteSpace(_adUser.LastName) Then
                                                    _externalUser.LastName = ""
                                                Else
                                                    _externalUser.LastName = _adUser.LastName
                                                End If
                                                _externalUser.Status = "Pending"
                                                _externalUser.StatusDetail = "Pending Cloud Workspace"
                                                _externalUser.UserName = _adUser.UserName

                                                _userList.Add(_externalUser)
                                            End If

                                        Next


                                    End If
                                End If
                            Catch ex As Exception
                                ' Errors on this path are logged and ignored, so the database
                                ' users collected so far are still returned.
                                GlobalExceptionLogger.LogManual(ex)
                            End Try
                        End If
                    End If

                End If

            End If
            Finally
            'Close Web Service
            If CWMS IsNot Nothing Then
                ' Closes the one client shared by the whole method, after all per-user and
                ' external-user calls have finished.
                CWMS.Close()
            End If
            End Try

            ' Returned inside the Using block, so the database context is disposed after the list
            ' has been built.
            Return _userList

        End Using

    End Function

#End Region

#Region "User Delete and Update Methods"

    ''' <summary>
    ''' Results of DeleteCWUser. DeleteFailure means the database save failed. DirectoryUserNotFound
    ''' means the database was updated but the Azure AD removal reported failure.
    ''' </summary>
    Public Enum GeneralDeleteReturnValues
        OK
        UserNotFound
        UnhandledError
        DeleteFailure
        DirectoryUserNotFound
    End Enum

    ''' <summary>
    ''' Marks the user Pending Delete (state 104) for the data centre to carry out, after taking it out
    ''' of the company's WVD application groups when RemoveFromWVD; with DeleteFromDirectory in an
    ''' AADDS data centre QuadaRix also removes it from Azure AD (DirectoryUserNotFound when it can't).
    ''' </summary>
    Public Async Function DeleteCWUser(PartnerId As Integer, DataCenterCode As String, CompanyCode As String, UserName As String, RemovedBy As String, DelayedDelete As Boolean, DeleteFromDirectory As Boolean, RemoveFromWVD As Boolean) As Task(Of GeneralDeleteReturnValues)
        ' Any exception not caught inside, including ones from DisableUser and the QuadaRix calls,
        ' is logged and turned into UnhandledError.
        Try
            Using db As New RalmeVan.Data.RalmeVanDbContext
                ' This query is tracked, with no AsNoTracking, so the property changes below are
                ' written by SaveChanges. Only a live user (Deleted = 0) in the named company
                ' matches.
                Dim _user = (From t In db.dradario_ClientUsers Join t2 In db.dradario_ResellerClients On t.ClientID Equals t2.ID
                             Where t.UserName.Equals(UserName, StringComparison.InvariantCultureIgnoreCase) And t2.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
                             Select t).FirstOrDefault
                ' A missing user and a user who is already deleted both give UserNotFound.
                If _user Is Nothing Then Return GeneralDeleteReturnValues.UserNotFound
                ' WVD group removal runs before the database is changed. If it throws, the user is
                ' not marked, and the outer Catch returns UnhandledError.
                If RemoveFromWVD Then Await DisableUser(CompanyCode, _user.UserName)
                _user.PendingDelete = 1
                ' The row is only flagged here: Deleted stays 0 and the state is set to 104, which
                ' the status tables report as "Pending Delete".
                _user.State = 104
                _user.DelayedDelete = DelayedDelete
                _user.DeletedBy = RemovedBy
                _user.ModifiedBy = RemovedBy
                _user.ModifiedDateTime = Date.UtcNow
                Try
                    ' If the save fails, the method returns before the activity history is written
                    ' and before any directory call is made.
                    db.SaveChanges()
                Catch ex As Exception
                    GlobalExceptionLogger.LogManual(ex)
                    Return GeneralDeleteReturnValues.DeleteFailure
                End Try
                ' The history entry is written only after a successful save. It records the
                ' requesting user in RequestedBy.
                ActivityHistories.WriteActivityHistory(New ActivityHistories.ActivityHistoryRecord With {.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.DeleteUser,
                    .PartnerID = PartnerId, .ClientID = _user.ClientID, .UserID = _user.ID, .RequestedBy = RemovedBy})
            End Using
            ' The directory type comes from the DataCenterCode argument, not from the company's
            ' stored data center, and it runs after the database context has been disposed.
            If DeleteFromDirectory AndAlso DataCenter.GetDirectoryType(DataCenterCode) = DataCenter.DirectoryType.AADDS Then
                Dim CWMS = QuadaRixWS.CWManager(CompanyCode)
                ' Returns False when the directory removal does not happen. By then the database
                ' change is already saved, so the method does not roll back the Pending Delete
                ' flag.
                Dim removed = CWMS.DeleteAzureADUser(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, UserName, RemovedBy)
                CWMS.Close()
                If Not removed Then Return GeneralDeleteReturnValues.DirectoryUserNotFound
            End If
            Return GeneralDeleteReturnValues.OK
        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
            Return GeneralDeleteReturnValues.UnhandledError
        End Try
    End Function

    ''' <summary>
    ''' Removes UserName from every application group in the company's WVD host pools. It does
    ''' nothing when the company's data center is not WVD-enabled. Host pools, groups and members
    ''' are all fetched with awaited web calls, one level at a time.
    ''' </summary>
    Public Async Function DisableUser(CompanyCode As String, UserName As String) As Task

        Using db As New RalmeVan.Data.RalmeVanDbContext

            'Collect the WVDv2 host pools for the current company
            Dim _dataCenterCode = Utilities.GetCompanyDataCenter(CompanyCode)
            ' The data center row is read without tracking and used only for its WVDEnabled flag.
            ' A null flag counts as disabled.
            Dim _dataCenter = (From t In db.dradario_DataCenters.AsNoTracking
                               Where t.DataCenterCode.Equals(_dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault

            'If not enabled, there is nothing to do
            If Not _dataCenter.WVDEnabled.GetValueOrDefault(False) Then
                Return
            End If

            'Else HostPools should return results 
            'Get WVD Host Pools

            Dim WvdWebHelper As New WVDv2
            Dim AuthenticateWebHelper As New AzureAuthenticate
            ' Two tokens are needed: the management token for the WVD resource calls, and the
            ' Graph token the helper uses with it to resolve group members.
            Dim ARMtoken = AuthenticateWebHelper.getAccessToken(AzureAuthenticate.AzureScope.ManagementCore, _dataCenterCode)
            Dim Graphtoken = AuthenticateWebHelper.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(CompanyCode))

            'Get Compnay HostPools 
            Dim _companyHostPools = Await WvdWebHelper.getHostPools(ARMtoken, CompanyCode, Nothing, "")

            'Work with host pools
            For Each _hostpool In _companyHostPools

                ' Application groups are fetched for each host pool in turn, so the number of
                ' calls grows with host pools times groups.
                Dim _appGroups = Await WvdWebHelper.getApplicationGroups(ARMtoken, Graphtoken, CompanyCode, _hostpool.site, _hostpool.name, "")

                'Check the users from the list of application groups
                For Each _appgroup In _appGroups

                    'Get the members in the application group to see if our User is in the group
                    Dim _MemberList = Await WvdWebHelper.getApplicationGroupMembers(ARMtoken, Graphtoken, CompanyCode, _appgroup.site, _appgroup.name)

                    ' The member list is searched for the exact UserName string. Groups with no
                    ' users are skipped without the Contains check.
                    If _MemberList.Users.Count > 0 Then

                        'Check for the User in the group
                        If _MemberList.Users.Contains(UserName) Then

                            'Remove App Group User
                            Await WvdWebHelper.deleteApplicationGroupMember(ARMtoken, Graphtoken, _hostpool.site, _appgroup.name, UserName)

                        End If
                    End If

                Next

            Next

        End Using

    End Function

#End Region

End Class
End Namespace
