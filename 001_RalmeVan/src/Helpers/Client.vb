' Builds client records and lookups from the database through RalmeVanDbContext, which each method
' opens and disposes within its own call. GetClient, GetCloudWorkspaceClient and
' GetCloudWorkspaceClientDetail all pass a new object to FillClient, which copies columns from the
' reseller client, company code, partner, client type and data center rows onto it. FillClient
' also calls AppServiceEnabled, GetSubscribedAppServices and GetClientStatus. The smaller lookups
' go from company code to name, ID, type and application list, and from ID back to code.
' GetNewCompanyCode reserves a new code by drawing from RandomString until no CompanyCodes row
' holds it, then inserts that row at once.
Imports Dapper
Imports System.Data.Entity
Imports System.ServiceModel
Imports System.Web.Http
Imports RalmeVan.QuadaRix
Imports RalmeVan.Data
Imports RalmeVan.Users
Imports Twilio.TwiML.Voice
Imports System.Linq.Dynamic
Imports RalmeVan.Groups
Imports RalmeVan.Clients
Imports RalmeVan.Applications

Namespace Helpers
Public Class Client

    ''' <summary>
    ''' A single Random is shared by every call to RandomString, so codes drawn in quick succession
    ''' do not start from the same time-based seed. Random is not thread-safe, which is why
    ''' RandomString locks on this instance while drawing.
    ''' </summary>
    Private Shared ReadOnly randomGenerator As New Random()

    ''' <summary>
    ''' True when the company code appears in any of the four application service assignment tables:
    ''' users, groups, application users or application groups. The tables are checked in that order
    ''' and the first with a matching row returns at once. A code found in none of them reaches the
    ''' final False.
    ''' </summary>
    Public Shared Function AppServiceEnabled(CompanyCode As String) As Boolean
        Using bradeZaDbContext As New RalmeVanDbContext
            ' Each check counts the matching rows and compares the count with zero, so one row is
            ' enough to return True.
            If (From t In bradeZaDbContext.ApplicationServiceUsers
                         Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                         Select t).AsNoTracking().Count > 0 Then

                Return True

            End If

            If (From t In bradeZaDbContext.ApplicationServiceGroups
                         Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                         Select t).AsNoTracking().Count > 0 Then

                Return True

            End If

            If (From t In bradeZaDbContext.ApplicationServiceApplicationUsers
                          Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                          Select t).AsNoTracking().Count > 0 Then

                Return True

            End If

            If (From t In bradeZaDbContext.ApplicationServiceApplicationGroups
                          Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                          Select t).AsNoTracking().Count > 0 Then

                Return True

            End If

            ' Reached only when all four tables have no row for this company code.
            Return False

        End Using

    End Function

    ''' <summary>
    ''' Collects the codes of every application service the company is assigned through any of the
    ''' four assignment tables. Each code is lower-cased and added once, so the result holds
    ''' distinct lower-case codes in first-seen order. A company with no assignments gets an empty
    ''' list, never Nothing.
    ''' </summary>
    Public Shared Function GetSubscribedAppServices(CompanyCode As String) As List(Of String)

        ' The dedupe checks below use Contains on the lower-cased value, so this list only ever
        ' holds lower-case entries.
        Dim subscribedAppServices As New List(Of String)

        Using bradeZaDbContext As New RalmeVanDbContext

            ' Joins each assignment row to ApplicationServices to turn its ApplicationServiceId
            ' into the service code; the three blocks after this repeat the same pattern for the
            ' other assignment tables.
            Dim applicationServiceUserAppServiceName As List(Of String) = (From t In bradeZaDbContext.ApplicationServiceUsers
                                                                           Join tAppService In bradeZaDbContext.ApplicationServices
                                                                             On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                                                           Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                                                           Select tAppService.ApplicationServiceCode).AsNoTracking().ToList

            For Each appService As String In applicationServiceUserAppServiceName

                ' Codes that differ only in case collapse to one entry: "CRM" from this table and
                ' "crm" from the groups table yield a single "crm".
                If Not subscribedAppServices.Contains(appService.ToLower) Then
                    subscribedAppServices.Add(appService.ToLower)
                End If


            Next

            ' Group assignments add only codes that the user assignments above did not already
            ' supply.
            Dim applicationServiceGroupAppServiceName As List(Of String) = (From t In bradeZaDbContext.ApplicationServiceGroups
                                                                            Join tAppService In bradeZaDbContext.ApplicationServices
                                                                             On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                                                            Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                                                            Select tAppService.ApplicationServiceCode).AsNoTracking().ToList

            For Each appService As String In applicationServiceGroupAppServiceName

                If Not subscribedAppServices.Contains(appService.ToLower) Then
                    subscribedAppServices.Add(appService.ToLower)
                End If

            Next

            ' Application-user assignments are merged into the same list by the same lower-case
            ' check.
            Dim applicationServiceApplicationUserAppServiceName As List(Of String) = (From t In bradeZaDbContext.ApplicationServiceApplicationUsers
                                                                                      Join tAppService In bradeZaDbContext.ApplicationServices
                                                                                      On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                                                                      Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                                                                      Select tAppService.ApplicationServiceCode).AsNoTracking().ToList

            For Each appService As String In applicationServiceApplicationUserAppServiceName

                If Not subscribedAppServices.Contains(appService.ToLower) Then
                    subscribedAppServices.Add(appService.ToLower)
                End If


            Next

            ' Application-group assignments are merged last, so their codes appear after those of
            ' the three tables above.
            Dim applicationServiceApplicationGroupAppServiceName As List(Of String) = (From t In bradeZaDbContext.ApplicationServiceApplicationGroups
                                                                                       Join tAppService In bradeZaDbContext.ApplicationServices
                                                                                       On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                                                                       Where t.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
                                                                                       Select tAppService.ApplicationServiceCode).AsNoTracking().ToList

            For Each appService As String In applicationServiceApplicationGroupAppServiceName

                If Not subscribedAppServices.Contains(appService.ToLower) Then
                    subscribedAppServices.Add(appService.ToLower)
                End If

            Next

        End Using

        ' The list keeps insertion order: user codes first, then any new group, application-user
        ' and application-group codes.
        Return subscribedAppServices

    End Function

    ''' <summary>
    ''' The client with this company code, from its reseller client, company code, partner, client
    ''' type and data center rows. With includeSubscribedAppServices the codes of the application
    ''' services it subscribes to are listed too. Single throws when the code matches no client.
    ''' </summary>
    Public Shared Function GetClient(CompanyCode As String, includeSubscribedAppServices As Boolean) As Clients.Client
        Return FillClient(New Clients.Client, CompanyCode, includeSubscribedAppServices)
    End Function

    ''' <summary>
    ''' GetClient plus the Cloud Workspace settings and the data center's addresses.
    ''' </summary>
    Public Shared Function GetCloudWorkspaceClient(CompanyCode As String, includeSubscribedAppServices As Boolean) As CloudWorkspaceClient
        Return FillClient(New CloudWorkspaceClient, CompanyCode, includeSubscribedAppServices)
    End Function

    ''' <summary>
    ''' Fills c in place and returns it, so callers keep their own derived type (Client,
    ''' CloudWorkspaceClient or CloudWorkspaceClientDetail). The main query needs exactly one
    ''' reseller client row whose ClientCode equals CompanyCode and that joins to a CompanyCodes row
    ''' and a reseller row; Single throws when there is none or more than one. The data center,
    ''' client type name, user count and application services are looked up separately after that
    ''' row is found.
    ''' </summary>
    Private Shared Function FillClient(Of T As Clients.Client)(c As T, CompanyCode As String, includeSubscribedAppServices As Boolean) As T
        Using db As New RalmeVanDbContext
            ' All three rows come back together, so the partner's code, name and custom H5 portal
            ' address are available later without another query.
            Dim q = (From tClient In db.dradario_ResellerClients.AsNoTracking
                     Join tCompany In db.CompanyCodes.AsNoTracking On tCompany.CompanyCode1 Equals tClient.ClientCode
                     Join tPartner In db.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tPartner.ID
                     Where tClient.ClientCode = CompanyCode Select tClient, tCompany, tPartner).Single
            Dim r = q.tClient
            ' FirstOrDefault lets a client whose DataCenter matches no data center row still load;
            ' the data-center-derived fields below are then left unset.
            Dim dc = db.dradario_DataCenters.AsNoTracking.FirstOrDefault(Function(d) d.DataCenterCode = r.DataCenter)
            ' A null ClientType becomes 0, which is then looked up in ClientTypes like any other
            ' id.
            Dim clientTypeId As Integer = q.tCompany.ClientType.GetValueOrDefault
            ' The company code's State (null becomes 0) is cast to the State enum and turned into
            ' a status/detail pair. PendingDelete is passed as True only when the column holds 1.
            Dim status = GetClientStatus(CType(q.tCompany.State.GetValueOrDefault, States.State), r.PendingDelete.GetValueOrDefault = 1)
            ' The company code is lower-cased here, matching the lower-case codes the other
            ' lookups in this file return.
            c.CompanyCode = r.ClientCode.ToLower : c.CompanyName = r.CompanyName : c.Address1 = r.Address1 : c.Address2 = r.Address2
            c.City = r.City : c.State = r.State : c.Zip = r.Zip : c.Country = r.Country : c.Phone = r.Phone : c.Website = r.Website
            c.LoginIdentifier = r.ClientLoginIdentifier : c.CreatedBy = r.CreatedBy : c.PrimaryAccountManager = r.PrimaryAccountManager
            c.DataCenter = r.DataCenter : c.PartnerInternalCustomerNumber = r.PartnerInternalCustomerNumber
            ' Nullable integer flags become Boolean by comparing with 1, so a null, a 0 or any
            ' value other than 1 gives False.
            c.UserDataStorage = r.UserDataStorage.GetValueOrDefault : c.forcePasswordComplexity = r.ForcePasswordComplexity.GetValueOrDefault = 1
            c.MFAEnabled = r.MFAEnabled.GetValueOrDefault : c.MaxUserQuota = r.MaxUserQuota
            c.Status = status.Key : c.StatusDetail = status.Value : c.StateId = q.tCompany.State
            ' The same rule applies to the three lifecycle flags: only a stored 1 gives True.
            c.PendingUpdate = r.PendingUpdate.GetValueOrDefault = 1 : c.PendingDelete = r.PendingDelete.GetValueOrDefault = 1 : c.Deleted = r.Deleted.GetValueOrDefault = 1
            c.CreatedDateTime = r.CreatedDateTime.GetValueOrDefault : c.UpdatedBy = r.ModifiedBy : c.UpdatedDateTime = r.ModifiedDateTime
            c.DeletedBy = r.DeletedBy : c.DeletedDateTime = r.DeletedDateTime
            ' FirstOrDefault leaves ClientType as Nothing when no ClientTypes row has this id.
            c.ClientType = db.ClientTypes.AsNoTracking.Where(Function(ct) ct.ClientTypeId = clientTypeId).Select(Function(ct) ct.ClientTypeDescription).FirstOrDefault
            ' Counts only users of this client whose Deleted column is 0.
            c.TotalUsers = db.dradario_ClientUsers.Count(Function(u) u.ClientID = r.ID And u.Deleted = 0)
            c.PartnerCode = q.tPartner.ResellerCode : c.PartnerName = q.tPartner.CompanyName
            ' Reuses AppServiceEnabled, which opens its own context, so this is a separate round
            ' of queries outside db.
            c.HasApplicationServices = AppServiceEnabled(r.ClientCode)
            ' The subscribed codes are queried only on request. Otherwise ApplicationServices
            ' keeps whatever value the new object started with.
            If includeSubscribedAppServices Then c.ApplicationServices = GetSubscribedAppServices(r.ClientCode)
            c.Demo = r.Demo.GetValueOrDefault : c.CloudInsightsTenantId = r.CloudInsightsTenantId
            ' Hypervisor, location, online state and directory type all hang off the data center
            ' row and are skipped when no row was found.
            If dc IsNot Nothing Then
                c.ResourceAllocationType = dc.ResourceAllocationType : c.Hypervisor = dc.HyperVisor : c.DataCenterDescription = dc.Location
                c.DeploymentOnline = DataCenter.isDataCenterOnline(dc.DataCenterCode)
                c.DirectoryType = DataCenter.GetDirectoryType(dc.DataCenterCode).ToString
            End If
            ' Only CloudWorkspaceClient targets get the workspace, storage and FTP settings. For a
            ' plain Client the cast gives Nothing and the block is skipped.
            Dim cw = TryCast(c, CloudWorkspaceClient)
            If cw IsNot Nothing Then
                cw.DisablePrintingAccess = r.DisablePrintingAccess.GetValueOrDefault = 1 : cw.EnableTaskManager = r.EnableTaskManager.GetValueOrDefault = 1
                cw.RemoteAppAccessEnabled = r.RemoteAppAccessEnabled.GetValueOrDefault : cw.AppLockerEnabled = r.AppLockerEnabled.GetValueOrDefault
                cw.MigrationModeEndsUTC = r.MigrationModeEnd : cw.FileAuditLogging = r.FileAuditLogging.GetValueOrDefault
                cw.AzureFileServices = r.AzureFileServices.GetValueOrDefault : cw.NetAppFiles = r.NetAppFiles.GetValueOrDefault
                cw.NetAppFilesStorageSize = r.NetAppFilesStorageSize : cw.NetAppFilesStorageType = r.NetAppFilesStorageType
                ' The FTP user name is the lower-cased company code, the same value used at the
                ' end of the RemoteApp URL.
                cw.FTPUsername = r.ClientCode.ToLower
                ' The stored ftpPassword is passed through encryptionHelper.DecryptData inside a
                ' Using block, so the helper is disposed as soon as the value is read.
                Using enc As New encryptionHelper
                    cw.FTPPassword = enc.DecryptData(r.ftpPassword)
                End Using
                If dc IsNot Nothing Then
                    cw.FTPServer = dc.FTPServerAddress : cw.RDPGatewayAddress = dc.SecureGatewayAddress
                    cw.ServerConnectionAddress = dc.ServerConnectionDomain
                    ' A partner's CustomH5portal wins unless it is null, empty or whitespace, in
                    ' which case the data center's default H5 portal address is used.
                    cw.h5PortalAddress = If(String.IsNullOrWhiteSpace(q.tPartner.CustomH5portal), dc.DefaultH5PortalAddress, q.tPartner.CustomH5portal)
                    ' The RemoteApp URL is the data center's RemoteApp web address plus "/" and
                    ' the lower-case code. For company code ABCD it ends in "/abcd".
                    cw.RemoteAppURL = dc.RemoteAppWebAddress & "/" & r.ClientCode.ToLower
                End If
            End If
            Return c
        End Using
    End Function

    ''' <summary>
    ''' Maps the stored client type of a company code onto the narrower set this method returns.
    ''' Reseller and CloudWorkspace both give CloudWorkspace, DomainManagement gives NoServices, and
    ''' ApplicationServiceProvider and NoServices map to themselves. Single throws when the code
    ''' matches no CompanyCodes row or more than one.
    ''' </summary>
    Public Shared Function GetClientType(companyCode As String) As ClientTypes.ClientType

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim localContext = bradeZaDbContext
            Dim thisCompanyCode = companyCode
            ' The context and company code are copied to locals before the query, and only the
            ' ClientType column of the single matching row is kept.
            Dim clientType = (From t In localContext.CompanyCodes
                                 Where t.CompanyCode1.Equals(thisCompanyCode, StringComparison.InvariantCultureIgnoreCase)).AsNoTracking.Single.ClientType

            ' A reseller's own company code is reported as a Cloud Workspace client.
            If clientType = ClientTypes.ClientType.Reseller Then

                Return ClientTypes.ClientType.CloudWorkspace

            ElseIf clientType = ClientTypes.ClientType.CloudWorkspace Then

                Return ClientTypes.ClientType.CloudWorkspace

            ElseIf clientType = ClientTypes.ClientType.ApplicationServiceProvider Then

                Return ClientTypes.ClientType.ApplicationServiceProvider

            ElseIf clientType = ClientTypes.ClientType.NoServices Then

                Return ClientTypes.ClientType.NoServices

            ElseIf clientType = ClientTypes.ClientType.DomainManagement Then

                ' DomainManagement is folded into NoServices.
                Return ClientTypes.ClientType.NoServices

            Else

                ' Any other stored value, including a null ClientType, ends here with an exception
                ' rather than a default type.
                Throw New Exception("Client type not found.")

            End If

        End Using

    End Function

    ''' <summary>
    ''' Turns a State value into a pair whose Key is a coarse status group (Available, Failed, In
    ''' Progress, Pending, Deleted) and whose Value is the detail text. FillClient puts Key in
    ''' Status and Value in StatusDetail. For example, Creating gives ("In Progress", "Creating")
    ''' and DeleteFailed gives ("Failed", "Delete Failed").
    ''' </summary>
    Public Shared Function GetClientStatus(state As States.State, pendingDelete As Boolean) As KeyValuePair(Of String, String)

        ' The result depends only on state. Available and Deleted carry an empty detail string.
        Select Case state

            Case States.State.Available

                Return New KeyValuePair(Of String, String)("Available", "")

            Case States.State.CreationFailed

                Return New KeyValuePair(Of String, String)("Failed", "Create Failed")

            Case States.State.Creating

                Return New KeyValuePair(Of String, String)("In Progress", "Creating")

            Case States.State.Deleting

                Return New KeyValuePair(Of String, String)("In Progress", "Deleting")

            Case States.State.DeleteFailed

                Return New KeyValuePair(Of String, String)("Failed", "Delete Failed")

            Case States.State.PendingCreation

                Return New KeyValuePair(Of String, String)("Pending", "Pending Creation")

            Case States.State.PendingUpdate

                Return New KeyValuePair(Of String, String)("Pending", "Pending Update")

            Case States.State.Updating

                Return New KeyValuePair(Of String, String)("In Progress", "Updating")

            Case States.State.UpdateFailed

                Return New KeyValuePair(Of String, String)("Failed", "Update Failed")

            Case States.State.PendingDelete

                Return New KeyValuePair(Of String, String)("Pending", "Pending Delete")

            Case States.State.AddingCloudWorkspace

                Return New KeyValuePair(Of String, String)("In Progress", "Adding Cloud Workspace")

            Case States.State.RenamingServers

                Return New KeyValuePair(Of String, String)("In Progress", "Adding Cloud Workspace")

            Case States.State.PendingAddCloudWorkspace

                Return New KeyValuePair(Of String, String)("Pending", "Pending Add Cloud Workspace")

            Case States.State.Deleted

                Return New KeyValuePair(Of String, String)("Deleted", "")

            Case States.State.FailedAddingCloudWorkspace

                Return New KeyValuePair(Of String, String)("Failed", "Failed Adding Cloud Workspace")


            Case Else
                ' A state with no case of its own, such as one cast from an unexpected stored
                ' number, gives two empty strings instead of throwing.
                Return New KeyValuePair(Of String, String)("", "")

        End Select

    End Function

    ''' <summary>
    ''' Returns the company name of the one reseller client whose code matches, ignoring case under
    ''' the current culture. Single throws if none or more than one matches.
    ''' </summary>
    Public Shared Function GetClientName(CompanyCode As String) As String

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim clientName = (From t In bradeZaDbContext.dradario_ResellerClients
                             Where t.ClientCode.Equals(CompanyCode, StringComparison.CurrentCultureIgnoreCase)
                             Select t.CompanyName).AsNoTracking.Single

            Return clientName

        End Using

    End Function

    ''' <summary>
    ''' Reverse lookup from a reseller client's numeric ID to its code, returned lower-cased. Single
    ''' throws when no row has that ID.
    ''' </summary>
    Public Shared Function GetClientCompanyCode(ClientId As Integer) As String

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim clientCompanyCode = (From t In bradeZaDbContext.dradario_ResellerClients
                             Where t.ID = ClientId
                             Select t.ClientCode).AsNoTracking.Single

            Return clientCompanyCode.ToLower

        End Using

    End Function

    ''' <summary>
    ''' Returns the numeric ID of the reseller client whose code matches, ignoring case under the
    ''' current culture. Single throws when the code is unknown or matched more than once.
    ''' </summary>
    Public Shared Function GetClientID(CompanyCode As String) As Integer

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim clientId = (From t In bradeZaDbContext.dradario_ResellerClients
                             Where t.ClientCode.Equals(CompanyCode, StringComparison.CurrentCultureIgnoreCase)
                             Select t.ID).Single

            Return clientId

        End Using

    End Function

    ''' <summary>
    ''' Builds a ClientApplication for each installed application of the company, or only the one
    ''' whose client application id equals _ClientApplicationId when that argument is non-zero.
    ''' Licenses, security groups and desktop users are each loaded once for the whole client and
    ''' then split per application in memory. This means three queries in total instead of three per
    ''' application.
    ''' </summary>
    Public Shared Function GetApplications(CompanyCode As String, Optional _ClientApplicationId As Integer = 0) As List(Of Clients.ClientApplication)

        Using bradeZaDbContext As New RalmeVanDbContext

            ' The client id comes from Utilities.GetClientId, not from GetClientID in this class,
            ' and every later query in this method is filtered by it.
            Dim clientId As Integer = Utilities.GetClientId(CompanyCode)

            'Get all client applications
            Dim clientApplications = (From t In bradeZaDbContext.dradario_ClientApplicationVersions.AsNoTracking
                                      Join t3 In bradeZaDbContext.dradario_Applications.AsNoTracking
                                      On t.ApplicationID Equals t3.id
                                      Where t.ApplicationUnInstalled = 0 And t.ClientID = clientId
                                      Select t, t3.NoUserDesktopIcon, t3.MultipleVersionsAllowed, t3.Application, t3.AppMustBeAssociated, t3.Subscription, t3.SubscriptionOnly, t3.VersionInfoNotRequired).ToList

            ' The filter by one client application runs in memory, after all installed
            ' applications of the client were loaded.
            If _ClientApplicationId <> 0 Then

                clientApplications = clientApplications.FindAll(Function(f) f.t.id = _ClientApplicationId)

            End If

            ' No matching application returns Nothing, not an empty list, so callers must test for
            ' Nothing before using the result.
            If clientApplications.Count = 0 Then

                Return Nothing

            End If

            Dim clientApplicationDTOs As New List(Of Clients.ClientApplication)

            ' Every license row of the client, matched to its application by ClientApplicationID
            ' inside the loop.
            Dim clientApplicationLicenses As List(Of dradario_ClientApplicationLicenses) = bradeZaDbContext.dradario_ClientApplicationLicenses.AsNoTracking.Where(Function(t) t.ClientID = clientId).ToList

            ' Every security group row of the client, matched to its application by
            ' ClientApplicationId inside the loop.
            Dim securityGroups As List(Of ClientApplicationSecurityGroup) = bradeZaDbContext.ClientApplicationSecurityGroups.AsNoTracking.Where(Function(t) t.ClientId = clientId).ToList

            ' Pairs of application id and user name, restricted to users whose Deleted column is 0
            ' and to assignments with IsOnDesktop = 1. A user assigned to two applications appears
            ' once per application.
            Dim userNames = (From t In bradeZaDbContext.dradario_ClientUserApplications.AsNoTracking
                             Join tUsers In bradeZaDbContext.dradario_ClientUsers
                             On t.UserID Equals CType(tUsers.ID, Nullable(Of Integer))
                             Where t.ClientID = CType(clientId, Nullable(Of Integer)) And tUsers.Deleted = 0 And t.IsOnDesktop = 1
                             Select t.ClientApplicationID, tUsers.UserName).ToList

            'Loop through the client applications and add to ClientApplicationDTO1 record
            For Each _clientApplication In clientApplications

                ' NoUserDesktopIcon = 1 means the application cannot be configured on user
                ' desktops; any other value gives True.
                Dim clientApplicationDTO1 As New Clients.ClientApplication With {.AddedDateTimeUTC = _clientApplication.t.AddedDateTime,
                                                                                 .AddedBy = _clientApplication.t.ApplicationAddedBy,
                                                                                 .ApplicationID = _clientApplication.t.ApplicationID,
                                                                                 .AssociatedClientApplicationID = _clientApplication.t.AssociatedClientAppID,
                                                                                 .CanBeConfiguredOnUserDesktops = CType(IIf(_clientApplication.NoUserDesktopIcon = 1, False, True), Boolean),
                                                                                 .ClientApplicationID = _clientApplication.t.id,
                                                                                 .InstallationStatus = _clientApplication.t.InstallationStatus}

                'Get licenses
                clientApplicationDTO1.Licenses = New List(Of Clients.AppLicense)

                ' The in-memory FindAll picks this application's licenses. An application without
                ' any gets an empty Licenses list.
                Dim applicationLicenses As List(Of dradario_ClientApplicationLicenses) = clientApplicationLicenses.FindAll(Function(f) f.ClientApplicationID = _clientApplication.t.id)

                For Each clientApplicationLicense As dradario_ClientApplicationLicenses In applicationLicenses

                    Dim licenseDTO As New Clients.AppLicense With {.LicenseID = clientApplicationLicense.id,
                                                                   .ApplicationLicenseFile = clientApplicationLicense.ApplicationLicenseFile,
                                                                   .filename = clientApplicationLicense.filename,
                                                                   .MimeType = clientApplicationLicense.MimeType}

                    clientApplicationDTO1.Licenses.Add(licenseDTO)

                Next

                ' A null EnableMonitoring is read as False.
                clientApplicationDTO1.MonitoringEnabled = If(_clientApplication.t.EnableMonitoring, False)
                ' These flags follow the same rule as above: a stored 1 gives True and anything
                ' else gives False.
                clientApplicationDTO1.MultipleVersionsAllowed = CType(IIf(_clientApplication.MultipleVersionsAllowed = 1, True, False), Boolean)
                clientApplicationDTO1.Name = _clientApplication.Application
                clientApplicationDTO1.Path = _clientApplication.t.IconOrFolderPath
                ' RemoteAppEnabled is read with .Value, so the row must hold a value there. A null
                ' raises InvalidOperationException.
                clientApplicationDTO1.RemoteAppEnabled = _clientApplication.t.RemoteAppEnabled.Value
                clientApplicationDTO1.RequiresAppAssociation = CType(IIf(_clientApplication.AppMustBeAssociated = 1, True, False), Boolean)
                clientApplicationDTO1.Subscribed = CType(IIf(_clientApplication.t.Subscribed = 1, True, False), Boolean)
                clientApplicationDTO1.OfferedAsSubscription = CType(IIf(_clientApplication.Subscription = 1, True, False), Boolean)
                clientApplicationDTO1.OfferedAsSubscriptionOnly = CType(IIf(_clientApplication.SubscriptionOnly = 1, True, False), Boolean)
                clientApplicationDTO1.UpgradeToVersion = _clientApplication.t.UpgradeToVersion
                clientApplicationDTO1.Version = _clientApplication.t.ApplicationVersion
                clientApplicationDTO1.VersionInfoNotRequired = CType(IIf(_clientApplication.VersionInfoNotRequired = 1, True, False), Boolean)
                clientApplicationDTO1.Groups = New List(Of String)

                ' Only the group names are kept. An application with no groups gets an empty list
                ' rather than Nothing.
                Dim applicationSecurityGroups As List(Of ClientApplicationSecurityGroup) = securityGroups.FindAll(Function(f) f.ClientApplicationId = _clientApplication.t.id)

                For Each securityGroup As ClientApplicationSecurityGroup In applicationSecurityGroups

                    clientApplicationDTO1.Groups.Add(securityGroup.Name)

                Next

                clientApplicationDTO1.Users = New List(Of String)

                ' User names come from the desktop assignments loaded before the loop, so only
                ' non-deleted users with the application on their desktop are listed.
                Dim clientApplicationUsers = userNames.FindAll(Function(f) f.ClientApplicationID = _clientApplication.t.id)

                For Each clientApplicationUser In clientApplicationUsers

                    clientApplicationDTO1.Users.Add(clientApplicationUser.UserName)

                Next

                ' Applications are returned in the order the query yielded them.
                clientApplicationDTOs.Add(clientApplicationDTO1)

            Next

            Return clientApplicationDTOs

        End Using


    End Function

    ''' <summary>
    ''' Reserves and returns a new four-character company code. Each attempt draws a code with
    ''' RandomString(4) and checks CompanyCodes for a row with that code, ignoring case. On the
    ''' first code that is not taken it inserts a CompanyCodes row in PendingCreation state with the
    ''' CloudWorkspace type and saves at once, so the code is held before it is returned.
    ''' </summary>
    Public Shared Function GetNewCompanyCode(DataCenter As String, CompanyName As String, PartnerCode As String) As String

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim codeUnique As Boolean = False
            Dim newCompanyCode As String = ""

            ' The loop ends only once an unused code has been inserted. With 26 letters first and
            ' 36 characters after, there are 26 × 36³ = 1,213,056 possible codes.
            While Not codeUnique

                ' RandomString only returns codes that start with a letter and contain lower-case
                ' letters and digits, for example "k3x9".
                Dim CompanyCode2 = RandomString(4)

                ' All rows with this code are loaded, and any row at all marks the code as taken.
                Dim companyCodeCount = (From t In bradeZaDbContext.CompanyCodes
                                    Where t.CompanyCode1.Equals(CompanyCode2, StringComparison.InvariantCultureIgnoreCase)
                                    Select t).AsNoTracking.ToList

                If companyCodeCount.Count > 0 Then

                    codeUnique = False

                Else

                    ' The new row records the caller's data center, company name and partner code,
                    ' with a UTC creation time. It starts Active in PendingCreation state.
                    Dim companyCode As New CompanyCode With {.Active = True,
                                                         .ClientType = ClientTypes.ClientType.CloudWorkspace,
                                                         .DataCenter = DataCenter,
                                                         .CreatedDate = DateTime.UtcNow,
                                                         .CompanyCode1 = CompanyCode2,
                                                         .CompanyName = CompanyName,
                                                         .ResellerCode = PartnerCode,
                                                         .State = States.State.PendingCreation}
                    bradeZaDbContext.CompanyCodes.Add(companyCode)
                    ' SaveChanges inside the loop writes the row before the method returns, so a
                    ' later call sees this code as taken.
                    bradeZaDbContext.SaveChanges()

                    newCompanyCode = CompanyCode2
                    codeUnique = True

                End If

            End While

            ' The generated characters are already lower-case, so ToLower returns the same code
            ' that was stored.
            Return newCompanyCode.ToLower

        End Using

    End Function

    ''' <summary>
    ''' Builds the detail view of a Cloud Workspace client. The main query needs exactly one
    ''' matching reseller client whose type id is 1, and Single throws otherwise. The method then
    ''' adds the data center, the partner's web and gateway servers, tax descriptions and a list of
    ''' sites, and finally passes the object through FillClient. The data center lookup also uses
    ''' Single, so the client's DataCenter must match exactly one data center row.
    ''' </summary>
    Public Shared Async Function GetCloudWorkspaceClientDetail(CompanyCode As String, includeSubscribedAppServices As Boolean) As Threading.Tasks.Task(Of CloudWorkspaceClientDetail)

        Using bradeZaDbContext As New RalmeVanDbContext

            Dim classRef As String = Nothing
            Dim serverProvider As String = Nothing


            ' The code comparison ignores case, and the join through ClientTypes supplies the type
            ' description that is copied into the result.
            Dim q = (From t In bradeZaDbContext.dradario_ResellerClients _
            Join tCompany In bradeZaDbContext.CompanyCodes
            On tCompany.CompanyCode1 Equals t.ClientCode
            Join tClientType In bradeZaDbContext.ClientTypes
            On tClientType.ClientTypeId Equals CInt(tCompany.ClientType)
            Join tReseller In bradeZaDbContext.dradario_Reseller
            On t.ResellerID Equals tReseller.ID
            Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And tClientType.ClientTypeId = 1
            Select t, tCompany, tClientType, tReseller).AsNoTracking.Single

            Dim client As dradario_ResellerClients = q.t
            Dim clientType As ClientType = q.tClientType
            Dim clientCompanyCode As CompanyCode = q.tCompany
            Dim reseller As dradario_Reseller = q.tReseller

            Dim department As dradario_Departments = (From t In bradeZaDbContext.dradario_Departments
                                                    Where t.ResellerID = client.ResellerID
                                                    Select t).AsNoTracking.SingleOrDefault()

            ' ClassRef and HyperVisor from this row become GroupsClass and Hypervisor in the
            ' result.
            Dim _dataCenters As dradario_DataCenters = (From t In bradeZaDbContext.dradario_DataCenters
                                                    Where t.DataCenterCode = clientCompanyCode.DataCenter
                                                    Select t).AsNoTracking.Single()

            classRef = _dataCenters.ClassRef
            serverProvider = _dataCenters.HyperVisor

            Dim mspServer As String = Nothing
            Dim mspServerGatewayServer As String = Nothing

            ' SingleOrDefault gives Nothing when the reseller has no offers row and throws when it
            ' has more than one.
            Dim resellerOffers As dradario_ResellerOffers = (From t In bradeZaDbContext.dradario_ResellerOffers
                                                  Where t.ResellerID = reseller.ID
                                                  Select t).AsNoTracking.SingleOrDefault

            ' Web and gateway server are chosen together. When the reseller has no offers row or no
            ' web server set, both default hosts are used, even if a gateway server is set. When it
            ' has one, the gateway value is taken as stored, including Nothing.
            If resellerOffers Is Nothing OrElse resellerOffers.CWMWebServer Is Nothing Then

                mspServer = "web.example"
                mspServerGatewayServer = "vpn.example"

            Else

                mspServer = resellerOffers.CWMWebServer
                mspServerGatewayServer = resellerOffers.GatewayServer

            End If

            ' The state tax description, or Nothing when the client's ResellerStateTaxID matches
            ' no row.
            Dim resellerStatetax = (From t In bradeZaDbContext.dradario_ResellerStateTaxes
                                        Where t.ID = client.ResellerStateTaxID
                                        Select t.Description).AsNoTracking.SingleOrDefault

            ' Every city name under the client's state tax, which may be an empty list.
            Dim resellerCityTaxes As List(Of String) = (From t In bradeZaDbContext.dradario_ResellerCityTaxes
                                                            Where t.ResellerStateProvinceTaxID = client.ResellerStateTaxID
                                                            Select t.City).AsNoTracking.ToList

            ' A client without a state tax gets Nothing here; several city rows joined to its state
            ' tax make SingleOrDefault throw.
            Dim resellerStateCityCombinedTax As String = (From t In bradeZaDbContext.dradario_ResellerStateTaxes
                                                         Join tCityTaxes In bradeZaDbContext.dradario_ResellerCityTaxes
                                                        On tCityTaxes.ResellerStateProvinceTaxID Equals t.ID
                                                        Where t.ID = client.ResellerStateTaxID
                                                        Select t.Description & " - " & tCityTaxes.City).AsNoTracking.SingleOrDefault

            Dim clientSitesDTOs As New List(Of ClientSite)

            ' State is a comma-separated list. Each entry is passed through
            ' encryptionHelper.ReturnAttributeFromList, and the results are kept in order for
            ' indexing by site.
            Dim clientStates = client.State.Split(","c)
            Dim clientStateNames As New List(Of String)

            For Each clientState As String In clientStates

                clientStateNames.Add(encryptionHelper.ReturnAttributeFromList(clientState))

            Next

            ' One site is built for each comma-separated entry in city, so clientStateNames needs
            ' at least as many entries as there are cities. Otherwise the index i runs past its
            ' end.
            Dim clientCities = client.city.Split(","c)

            Dim clientAddresses = client.address1.Split(","c)

            Dim i As Integer = 0

            For Each clientCity As String In clientCities

                Dim clientSitesDTO As ClientSite = New ClientSite

                ' Address, city, country, phone and zip come from each whole column through
                ' ReturnAttributeFromList, so every site gets the same values for them. Only State
                ' differs, taken as the i-th state entry.
                clientSitesDTO.Address = encryptionHelper.ReturnAttributeFromList(client.address1)
                clientSitesDTO.City = encryptionHelper.ReturnAttributeFromList(client.city)
                clientSitesDTO.Country = encryptionHelper.ReturnAttributeFromList(client.Country)
                clientSitesDTO.Phone = encryptionHelper.ReturnAttributeFromList(client.phone)
                clientSitesDTO.State = clientStateNames(i)
                clientSitesDTO.Zip = encryptionHelper.ReturnAttributeFromList(client.Zip)
                clientSitesDTO.TaxImposed = client.TaxImposed

                clientSitesDTOs.Add(clientSitesDTO)

                i += 1

            Next

            ' ResellerTaxImposed joins the state description and the city list. For state tax "TX"
            ' with cities Austin and Dallas it reads "TX - Austin, Dallas". With no state tax and
            ' no cities, VB's & treats Nothing as empty, so the value is " - ".
            ' SubscriptionDiscountRate falls back to 0 when the column is null.
            Dim clientDetailClientDTO As CloudWorkspaceClientDetail = New CloudWorkspaceClientDetail With {.Active = clientCompanyCode.Active,
                                                                                                           .Address = clientSitesDTOs,
                                                                                                           .CanHavePackages = client.CanHavePackages,
                                                                                                           .PartnerName = reseller.CompanyName,
                                                                                                           .CompanyCode = CompanyCode,
                                                                                                           .CreatedDate = clientCompanyCode.CreatedDate,
                                                                                                           .ClientID = client.ID,
                                                                                                           .CompanyName = client.CompanyName,
                                                                                                           .CWMWebServer = mspServer,
                                                                                                           .CWMGSVPNServer = mspServerGatewayServer,
                                                                                                           .DataCenter = clientCompanyCode.DataCenter,
                                                                                                           .EmailSupportRedirect = encryptionHelper.ReturnAttributeFromList(client.EmailSupportRedirect),
                                                                                                           .GroupsClass = classRef,
                                                                                                           .MFAEnabled = client.MFAEnabled.GetValueOrDefault,
                                                                                                           .CreatedDateTime = client.CreatedDateTime.GetValueOrDefault,
                                                                                                           .Hypervisor = serverProvider,
                                                                                                           .ResellerTaxImposed = resellerStatetax & " - " & String.Join(", ", resellerCityTaxes),
                                                                                                           .ResellerTaxImposedID = client.ResellerStateTaxID,
                                                                                                           .ResellerTaxImposedAndCities = resellerStateCityCombinedTax,
                                                                                                           .SubscriptionDiscountRate = If(client.SubscriptionDiscountRate, 0),
                                                                                                           .FeatureLevel = client.FeatureLevel,
                                                                                                           .ClientType = clientType.ClientTypeDescription,
                                                                                                           .RestrictCompanyToIPAddresses = client.RestrictCompanyToIPAddresses,
                                                                                                           .ApplicationAudit = client.ApplicationAudit,
                                                                                                           .IncludeSubscribedAppServices = includeSubscribedAppServices}

            ' The client's own settings, as GET CloudWorkspace/{CompanyCode} gives them, complete the
            ' detail.
            FillClient(clientDetailClientDTO, CompanyCode, includeSubscribedAppServices)
            ' The method contains no Await, so the task it returns is already complete when the
            ' caller receives it.
            Return clientDetailClientDTO

        End Using

    End Function

    ''' <summary>
    ''' Returns a random string of the given length from lower-case letters and digits, always
    ''' starting with a letter. When the first character drawn is a digit, the whole string is drawn
    ''' again by a recursive call. With 10 digits among 36 characters, that happens on about 28% of
    ''' draws. Length must be at least 1, because First needs a character to read.
    ''' </summary>
    Public Shared Function RandomString(ByVal length As Integer) As String

        Dim chars = "abcdefghijklmnopqrstuvwxyz0123456789"

        Dim s0 As String

        ' The lock keeps concurrent callers from using the shared Random at the same time.
        SyncLock randomGenerator
            ' Enumerable.Repeat yields the alphabet length times, and one random character is
            ' picked from each copy. So RandomString(4) makes four independent picks from the 36
            ' characters.
            s0 = New String(Enumerable.Repeat(chars, length).[Select](Function(s) s(randomGenerator.[Next](s.Length))).ToArray())
        End SyncLock

        ' Only the first character decides whether the string is kept.
        Dim s1 As String = s0.First

        Dim x As Integer

        ' TryParse succeeds only when that character is a digit 0–9.
        If Integer.TryParse(s1, x) Then

            ' The retry calls the method again with the same length and discards the string just
            ' drawn.
            Return Client.RandomString(length)

        Else

            Return s0

        End If

    End Function

End Class
End Namespace
