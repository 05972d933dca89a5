' Builds detached view models of an application service and of a single installed application from
' the database, opening one context per call and reading every table with no change tracking.
' GetApplicationService starts from the service row joined to its partner and company code row. It
' can stop early when a nonzero sub-partner does not serve the service's data center. It then
' walks the installed applications, the service-level groups and the service-level users,
' collecting members, company codes and monitoring flags, and finally adds data center, URL and
' status details. GetApplication maps one installed application and checks that the partner owns
' its parent service first. ProvisioningStatus supplies the state values that both the status text
' and the pending flags are derived from.
Imports System.Linq
Imports RalmeVan.Data

Namespace Helpers
Public Class ApplicationService

    ''' <summary>
    ''' Returns Nothing when SubPartnerId is nonzero and none of that sub-partner's data centers
    ''' matches the service's data center; passing 0 skips that check and all per-company filtering
    ''' below.
    ''' </summary>
    Public Shared Function GetApplicationService(ApplicationServiceCode As String, SubPartnerId As Integer) As ApplicationServices.AppService

        Using db = New RalmeVanDbContext()

            ' Single throws when no service has this code, ignoring case, or when the partner and
            ' company code joins yield more than one row. The company code join compares both
            ' sides lowercased, so the company code row must exist for the service to be found at
            ' all.
            Dim tApplicationService = (From t In db.ApplicationServices.AsNoTracking
                                       Join tPartner In db.dradario_Reseller.AsNoTracking On t.partnerId Equals tPartner.ID
                                       Join tCompCode In db.CompanyCodes.AsNoTracking On t.ApplicationServiceCode.ToLower Equals tCompCode.CompanyCode1.ToLower
                                       Where t.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single()

            ' For an Integer, Nothing converts to 0, so this and every later SubPartnerId check
            ' means "a sub-partner id other than 0 was given".
            If SubPartnerId <> Nothing Then
                Dim subPartnerDataCenters = Partner.getPartnerDataCenters(SubPartnerId)

                ' Data center names are compared ignoring case, so "East" and "east" count as the
                ' same data center.
                Dim subPartnerDataCenter = subPartnerDataCenters.Find(Function(f) f.Equals(tApplicationService.t.DataCenter, StringComparison.InvariantCultureIgnoreCase))
                If subPartnerDataCenter Is Nothing Then
                    Return Nothing
                End If
            End If

            Dim applicationServiceId As Integer = tApplicationService.t.ApplicationServiceId
            Dim appService As New ApplicationServices.AppService

            If tApplicationService.t.DynamicSecurity = True Then
                appService.DynamicSecurityCompanyMembers = New List(Of ApplicationServices.DynamicSecurityCompanyMember)
            End If
            appService.Applications = New List(Of ApplicationServices.AppServiceApplication)
            ' Only applications that are still installed are loaded; each one becomes one entry in
            ' appService.Applications, in the order the query returns them.
            Dim tApplicationServiceApplications = (From t In db.ApplicationServiceApplications.AsNoTracking
                                                   Where t.ApplicationServiceId = applicationServiceId And t.UnInstalled = 0).ToList
            ' Becomes True if any loaded application has monitoring on. For example, flags of
            ' Nothing, False and True give True, and no applications at all leave it False.
            Dim enableMonitoring As Boolean = False
            Dim tCompanyCodes As New List(Of String)
            appService.ApplicationServiceGroups = New List(Of ApplicationServices.AppServiceGroup)
            appService.ApplicationServiceUsers = New List(Of ApplicationServices.AppServiceUser)
            For Each tApplicationServiceApplication In tApplicationServiceApplications
                ' EnableMonitoring is nullable. A Nothing value compared with True yields Nothing,
                ' which If treats as false.
                If tApplicationServiceApplication.EnableMonitoring = True Then
                    enableMonitoring = True
                End If
                Dim appServiceApplication As New ApplicationServices.AppServiceApplication
                appServiceApplication.ApplicationServiceApplicationId = tApplicationServiceApplication.ApplicationServiceApplicationId
                appServiceApplication.AddedBy = tApplicationServiceApplication.AddedBy
                appServiceApplication.AddedDateTime = tApplicationServiceApplication.AddedDateTime
                appServiceApplication.ApplicationId = tApplicationServiceApplication.ApplicationID
                appServiceApplication.Version = tApplicationServiceApplication.ApplicationVersion
                appServiceApplication.AssociatedApplicationServiceApplicationId = tApplicationServiceApplication.AssociatedApplicationServiceApplicationId.GetValueOrDefault
                appServiceApplication.IconOrFolderPath = tApplicationServiceApplication.IconOrFolderPath
                appServiceApplication.InstallationStatus = tApplicationServiceApplication.InstallationStatus
                appServiceApplication.InstalledBy = tApplicationServiceApplication.InstalledBy
                appServiceApplication.InstalledDateTime = tApplicationServiceApplication.InstalledDateTime
                Dim applicationId As Integer = tApplicationServiceApplication.ApplicationID
                ' Single throws if the application catalogue has no row, or more than one row, for
                ' this application id.
                Dim application = (From t In db.dradario_Applications.AsNoTracking
                                   Where t.id = applicationId).Single
                ' A null flag defaults to 0. Only the value 1 gives True; 0, 2 or any other number
                ' gives False.
                appServiceApplication.MultipleVersionsAllowed = IIf(application.MultipleVersionsAllowed.GetValueOrDefault = 1, True, False)
                appServiceApplication.Name = application.Application
                appServiceApplication.Subscribed = tApplicationServiceApplication.Subscribed
                appServiceApplication.UnInstalled = tApplicationServiceApplication.UnInstalled
                appServiceApplication.UninstalledBy = tApplicationServiceApplication.UninstalledBy
                appServiceApplication.UninstalledDateTime = tApplicationServiceApplication.UninstalledDateTime
                appServiceApplication.UpgradeCompletedBy = tApplicationServiceApplication.UpgradeCompletedBy
                appServiceApplication.UpgradedBy = tApplicationServiceApplication.UpgradedBy
                appServiceApplication.UpgradedDateTime = tApplicationServiceApplication.UpgradedDateTime
                appServiceApplication.UpgradeToVersion = tApplicationServiceApplication.UpgradeToVersion
                appServiceApplication.MonitoringEnabled = tApplicationServiceApplication.EnableMonitoring.GetValueOrDefault(False)
                appServiceApplication.Licenses = New List(Of ApplicationServices.License)
                ' Licenses are copied one to one, keeping the file content, name and MIME type, so
                ' the caller receives the license payload with the model.
                For Each tLicense In tApplicationServiceApplication.ApplicationServiceApplicationLicenses
                    Dim license = New ApplicationServices.License
                    license.LicenseId = tLicense.ApplicationServiceApplicationLicenseId
                    license.File = tLicense.License
                    license.FileName = tLicense.FileName
                    license.MimeType = tLicense.MimeType
                    appServiceApplication.Licenses.Add(license)
                Next
                ' Per-application members exist only for dynamic security services; otherwise
                ' Members stays unassigned on the application model.
                If tApplicationService.t.DynamicSecurity = True Then
                    appServiceApplication.Members = New ApplicationServices.Members
                    appServiceApplication.Members.AppServiceUsers = New List(Of ApplicationServices.AppServiceUser)
                    For Each tUser In tApplicationServiceApplication.ApplicationServiceApplicationUsers
                        ' With a sub-partner, users of companies that are not valid partner
                        ' companies of that sub-partner are left out of every list, including the
                        ' company codes.
                        If SubPartnerId <> Nothing AndAlso Not Validators.Client.isValidPartnerCompany(SubPartnerId, tUser.CompanyCode, False) Then
                            Continue For
                        End If
                        Dim appServiceUser As New ApplicationServices.AppServiceUser
                        appServiceUser.CompanyCode = tUser.CompanyCode.ToLower
                        appServiceUser.UserName = Utilities.GetUserName(tUser.UserId)
                        appServiceUser.CompanyName = Utilities.GetClientName(tUser.CompanyCode)
                        appServiceApplication.Members.AppServiceUsers.Add(appServiceUser)
                        Dim dynamicSecurityCompanyMember As New ApplicationServices.DynamicSecurityCompanyMember
                        dynamicSecurityCompanyMember.CompanyCode = appServiceUser.CompanyCode
                        dynamicSecurityCompanyMember.CompanyName = appServiceUser.CompanyName
                        Dim companyMember = appService.DynamicSecurityCompanyMembers.Find(Function(f) f.CompanyCode = appServiceUser.CompanyCode)
                        If companyMember Is Nothing Then
                            appService.DynamicSecurityCompanyMembers.Add(dynamicSecurityCompanyMember)
                        End If
                        ' A separate copy of the same user is also added to the service-wide user
                        ' list, so each member appears both under its application and at service
                        ' level.
                        Dim asau = New ApplicationServices.AppServiceUser
                        asau.CompanyCode = tUser.CompanyCode.ToLower
                        asau.UserName = Utilities.GetUserName(tUser.UserId)
                        asau.CompanyName = Utilities.GetClientName(tUser.CompanyCode)
                        appService.ApplicationServiceUsers.Add(asau)
                        If tCompanyCodes.Contains(tUser.CompanyCode) = False Then
                            tCompanyCodes.Add(tUser.CompanyCode)
                        End If
                    Next
                    ' Groups follow the same filter, lowercasing and company member deduplication
                    ' as the users above.
                    appServiceApplication.Members.AppServiceGroups = New List(Of ApplicationServices.AppServiceGroup)
                    For Each tGroup In tApplicationServiceApplication.ApplicationServiceApplicationGroups
                        If SubPartnerId <> Nothing AndAlso Not Validators.Client.isValidPartnerCompany(SubPartnerId, tGroup.CompanyCode, False) Then
                            Continue For
                        End If
                        Dim appServiceGroup As New ApplicationServices.AppServiceGroup
                        appServiceGroup.CompanyCode = tGroup.CompanyCode.ToLower
                        appServiceGroup.GroupName = tGroup.GroupName
                        appServiceGroup.CompanyName = Utilities.GetClientName(tGroup.CompanyCode)
                        appServiceApplication.Members.AppServiceGroups.Add(appServiceGroup)
                        Dim dynamicSecurityCompanyMember As New ApplicationServices.DynamicSecurityCompanyMember
                        dynamicSecurityCompanyMember.CompanyCode = appServiceGroup.CompanyCode
                        dynamicSecurityCompanyMember.CompanyName = appServiceGroup.CompanyName
                        Dim companyMember = appService.DynamicSecurityCompanyMembers.Find(Function(f) f.CompanyCode = appServiceGroup.CompanyCode)
                        If companyMember Is Nothing Then
                            appService.DynamicSecurityCompanyMembers.Add(dynamicSecurityCompanyMember)
                        End If
                        Dim asag = New ApplicationServices.AppServiceGroup
                        asag.CompanyCode = tGroup.CompanyCode.ToLower
                        asag.GroupName = tGroup.GroupName
                        asag.CompanyName = Utilities.GetClientName(tGroup.CompanyCode)
                        appService.ApplicationServiceGroups.Add(asag)
                        If tCompanyCodes.Contains(tGroup.CompanyCode) = False Then
                            tCompanyCodes.Add(tGroup.CompanyCode)
                        End If
                    Next
                End If
                appService.Applications.Add(appServiceApplication)
            Next
            appService.ApplicationMonitoringEnabled = enableMonitoring
            appService.ApplicationServiceCode = tApplicationService.t.ApplicationServiceCode.ToLower
            ' Service-level groups are filtered by sub-partner in the same way and appended after
            ' any per-application groups.
            For Each tGroup In tApplicationService.t.ApplicationServiceGroups
                If SubPartnerId <> Nothing AndAlso Not Validators.Client.isValidPartnerCompany(SubPartnerId, tGroup.CompanyCode, False) Then
                    Continue For
                End If
                Dim applicationServicGroup As New ApplicationServices.AppServiceGroup
                applicationServicGroup.CompanyCode = tGroup.CompanyCode.ToLower
                applicationServicGroup.GroupName = tGroup.GroupName
                applicationServicGroup.CompanyName = Utilities.GetClientName(tGroup.CompanyCode)
                appService.ApplicationServiceGroups.Add(applicationServicGroup)
                If tCompanyCodes.Contains(tGroup.CompanyCode) = False Then
                    tCompanyCodes.Add(tGroup.CompanyCode)
                End If
            Next
            ' DynamicSecurity is nullable; a Nothing value is treated as False here. Member counts
            ' are fetched only for services that are neither dynamic nor deleted.
            If tApplicationService.t.DynamicSecurity.GetValueOrDefault(False) <> True Then
                If tApplicationService.t.Deleted <> True Then
                    'Only check group counts for non-dynamic security applicationServices
                    Dim mrgGroupCounts() = Utilities.GetGroupsMemberCounts(tApplicationService.t.DataCenter, appService.ApplicationServiceGroups)
                    If mrgGroupCounts IsNot Nothing Then
                        For Each group In appService.ApplicationServiceGroups
                            ' A count is matched on both company code and group name, ignoring
                            ' case. SingleOrDefault throws if two returned entries match the same
                            ' group.
                            Dim gpFound = mrgGroupCounts.SingleOrDefault(Function(f) f.CompanyCode.Equals(group.CompanyCode, StringComparison.InvariantCultureIgnoreCase) And f.Name.Equals(group.GroupName, StringComparison.InvariantCultureIgnoreCase))
                            If gpFound IsNot Nothing Then
                                group.MemberCount = gpFound.memberCount
                            Else
                                ' A group with no matching entry is given 0, not left unset.
                                group.MemberCount = 0
                            End If
                        Next
                    End If
                End If
            End If
            ' Service-level users are appended after per-application users, with the same
            ' sub-partner filter and company code collection.
            For Each tUser In tApplicationService.t.ApplicationServiceUsers
                If SubPartnerId <> Nothing AndAlso Not Validators.Client.isValidPartnerCompany(SubPartnerId, tUser.CompanyCode, False) Then
                    Continue For
                End If
                Dim asau As New ApplicationServices.AppServiceUser
                asau.CompanyCode = tUser.CompanyCode.ToLower
                asau.UserName = Utilities.GetUserName(tUser.UserId)
                asau.CompanyName = Utilities.GetClientName(tUser.CompanyCode)
                appService.ApplicationServiceUsers.Add(asau)
                If tCompanyCodes.Contains(tUser.CompanyCode) = False Then
                    tCompanyCodes.Add(tUser.CompanyCode)
                End If
            Next

            ' One company entry is built for each distinct collected code, in the order the codes
            ' were first seen.
            appService.ApplicationServiceCompanies = New List(Of ApplicationServices.AppServiceCompany)
            For Each compCode In tCompanyCodes
                Dim tCompany = New ApplicationServices.AppServiceCompany
                ' Single throws when no reseller client, or more than one, has this client code,
                ' so every collected company code must resolve to exactly one client row.
                Dim companyName = (From t In db.dradario_ResellerClients.AsNoTracking
                    Where t.ClientCode.Equals(compCode)
                    Select clientCompanyName = t.CompanyName).Single
                ' The name lookup uses the code as stored, while the model gets the lowercased
                ' code.
                tCompany.CompanyCode = compCode.ToLower
                tCompany.CompanyName = companyName
                ' The client type is looked up by company code and turned into a description by
                ' the helpers.
                tCompany.ClientType = Utilities.GetClientTypeDescription(Client.GetClientType((compCode)))
                appService.ApplicationServiceCompanies.Add(tCompany)
            Next

            appService.Created = tApplicationService.t.Created
            appService.CreatedBy = tApplicationService.t.CreatedBy
            appService.CreatedDateTime = tApplicationService.t.CreatedDateTime
            appService.DataCenter = tApplicationService.t.DataCenter.ToLower
            appService.Deleted = tApplicationService.t.Deleted
            appService.DeletedBy = tApplicationService.t.DeletedBy
            appService.DeletedDateTime = tApplicationService.t.DeletedDateTime
            appService.DisableLocalDriveAccess = tApplicationService.t.DisableLocalDriveAccess
            appService.DisablePrintingAccess = tApplicationService.t.DisablePrintingAccess
            appService.DynamicSecurity = tApplicationService.t.DynamicSecurity.GetValueOrDefault(False)
            appService.Name = tApplicationService.t.Name
            appService.PartnerCode = tApplicationService.tPartner.ResellerCode
            ' Both pending flags come from the company code row's state, not from the service row.
            ' For example, state 104 sets PendingDelete True and PendingUpdate False.
            appService.PendingDelete = IIf(tApplicationService.tCompCode.State = Enums.ProvisioningStatus.PendingDelete, True, False)
            appService.PendingUpdate = IIf(tApplicationService.tCompCode.State = Enums.ProvisioningStatus.PendingUpdate, True, False)
            appService.RequiresDataShare = tApplicationService.t.requiresDataShare
            Dim dataCenter = tApplicationService.t.DataCenter
            ' The query is deferred, so Count and each Single below run it against the database
            ' separately. Matching ignores case in the current culture.
            Dim tDataCenter = (From t In db.dradario_DataCenters.AsNoTracking
                      Where t.DataCenterCode.Equals(dataCenter, StringComparison.CurrentCultureIgnoreCase))
            ' The URL stays an empty string when no data center row matches;
            ' ResourceAllocationType and Hypervisor are then left unset.
            Dim remotAppWebAddress As String = ""
            If tDataCenter.Count > 0 Then
                ' Single throws if more than one data center row matches the code.
                appService.ResourceAllocationType = tDataCenter.Single.ResourceAllocationType
                ' The service code is appended with its stored casing, unlike
                ' ApplicationServiceCode, which was lowercased. For example, address "X" and code
                ' "Abc1" give "X/Abc1".
                remotAppWebAddress = tDataCenter.Single.RemoteAppWebAddress & "/" & tApplicationService.t.ApplicationServiceCode
                appService.Hypervisor = tDataCenter.Single.HyperVisor
            End If
            appService.UserProfileDisk = tApplicationService.t.UserProfileDisk.GetValueOrDefault(False)
            ' Maps the provisioning state to a status and detail text. Pending states give
            ' "Pending", processing states give "In Progress" and failed states give "Failed".
            ' Available and Deleted set no detail, and a state outside the enum leaves both unset.
            Select Case tApplicationService.tCompCode.State
                Case Enums.ProvisioningStatus.Available
                    appService.Status = "Available"
                Case Enums.ProvisioningStatus.Deleted
                    appService.Status = "Deleted"
                Case Enums.ProvisioningStatus.PendingAdd
                    appService.Status = "Pending"
                    appService.StatusDetail = "Pending Creation"
                Case Enums.ProvisioningStatus.ProcessingAdd
                    appService.Status = "In Progress"
                    appService.StatusDetail = "Creating"
                Case Enums.ProvisioningStatus.FailedAdd
                    appService.Status = "Failed"
                    appService.StatusDetail = "Create Failed"
                Case Enums.ProvisioningStatus.PendingUpdate
                    appService.Status = "Pending"
                    appService.StatusDetail = "Pending Update"
                Case Enums.ProvisioningStatus.ProcessingUpdate
                    appService.Status = "In Progress"
                    appService.StatusDetail = "Updating"
                Case Enums.ProvisioningStatus.FailedUpdate
                    appService.Status = "Failed"
                    appService.StatusDetail = "Update Failed"
                Case Enums.ProvisioningStatus.PendingDelete
                    appService.Status = "Pending"
                    appService.StatusDetail = "Pending Delete"
                Case Enums.ProvisioningStatus.ProcessingDelete
                    appService.Status = "In Progress"
                    appService.StatusDetail = "Deleting"
                Case Enums.ProvisioningStatus.FailedDelete
                    appService.Status = "Failed"
                    appService.StatusDetail = "Delete Failed"
            End Select
            appService.UpdatedBy = tApplicationService.t.UpdatedBy
            appService.UpdatedDateTime = tApplicationService.t.UpdatedDateTime
            appService.ApplicationServiceURL = remotAppWebAddress
            Return appService
        End Using

    End Function

    ''' <summary>
    ''' Returns Nothing when the id matches no installed application, or when the partner is not
    ''' valid for the application's parent service. Unlike GetApplicationService, members are
    ''' neither filtered by company nor collected into service-level lists.
    ''' </summary>
    Public Shared Function GetApplication(partnerId As Integer, ApplicationServiceApplicationId As Integer) As ApplicationServices.AppServiceApplication

        Using db = New RalmeVanDbContext()

            ' FirstOrDefault returns Nothing rather than throwing when the application is missing
            ' or uninstalled.
            Dim tApplicationServiceApplication = (From t In db.ApplicationServiceApplications.AsNoTracking()
                                                  Where t.ApplicationServiceApplicationId = ApplicationServiceApplicationId And t.UnInstalled = False).FirstOrDefault

            ' OrElse short-circuits, so the parent service navigation is read only after the null
            ' check has passed.
            If tApplicationServiceApplication Is Nothing OrElse Not Validators.ApplicationService.isValidPartnerApplicationService(partnerId, tApplicationServiceApplication.ApplicationService.ApplicationServiceCode) Then
                Return Nothing
            End If

            Dim appServiceApplication As New ApplicationServices.AppServiceApplication
            appServiceApplication.ApplicationServiceApplicationId = tApplicationServiceApplication.ApplicationServiceApplicationId
            appServiceApplication.AddedBy = tApplicationServiceApplication.AddedBy
            appServiceApplication.AddedDateTime = tApplicationServiceApplication.AddedDateTime
            appServiceApplication.ApplicationId = tApplicationServiceApplication.ApplicationID
            appServiceApplication.Version = tApplicationServiceApplication.ApplicationVersion
            appServiceApplication.AssociatedApplicationServiceApplicationId = tApplicationServiceApplication.AssociatedApplicationServiceApplicationId.GetValueOrDefault
            appServiceApplication.IconOrFolderPath = tApplicationServiceApplication.IconOrFolderPath
            appServiceApplication.InstallationStatus = tApplicationServiceApplication.InstallationStatus
            appServiceApplication.InstalledBy = tApplicationServiceApplication.InstalledBy
            appServiceApplication.InstalledDateTime = tApplicationServiceApplication.InstalledDateTime
            Dim applicationId As Integer = tApplicationServiceApplication.ApplicationID
            ' As in GetApplicationService, Single throws if the catalogue does not hold exactly
            ' one row for this application id.
            Dim application = (From t In db.dradario_Applications.AsNoTracking
                               Where t.id = applicationId).Single
            appServiceApplication.MultipleVersionsAllowed = IIf(application.MultipleVersionsAllowed.GetValueOrDefault = 1, True, False)
            appServiceApplication.Name = application.Application
            appServiceApplication.Subscribed = tApplicationServiceApplication.Subscribed
            appServiceApplication.UnInstalled = tApplicationServiceApplication.UnInstalled
            appServiceApplication.UninstalledBy = tApplicationServiceApplication.UninstalledBy
            appServiceApplication.UninstalledDateTime = tApplicationServiceApplication.UninstalledDateTime
            appServiceApplication.UpgradeCompletedBy = tApplicationServiceApplication.UpgradeCompletedBy
            appServiceApplication.UpgradedBy = tApplicationServiceApplication.UpgradedBy
            appServiceApplication.UpgradedDateTime = tApplicationServiceApplication.UpgradedDateTime
            appServiceApplication.UpgradeToVersion = tApplicationServiceApplication.UpgradeToVersion
            appServiceApplication.MonitoringEnabled = tApplicationServiceApplication.EnableMonitoring.GetValueOrDefault(False)
            appServiceApplication.Licenses = New List(Of ApplicationServices.License)
            For Each tLicense In tApplicationServiceApplication.ApplicationServiceApplicationLicenses
                Dim license = New ApplicationServices.License
                license.LicenseId = tLicense.ApplicationServiceApplicationLicenseId
                license.File = tLicense.License
                license.FileName = tLicense.FileName
                license.MimeType = tLicense.MimeType
                appServiceApplication.Licenses.Add(license)
            Next
            ' DynamicSecurity on the parent service is nullable; Nothing compared with True is
            ' treated as false, so Members stays unassigned.
            If tApplicationServiceApplication.ApplicationService.DynamicSecurity = True Then
                appServiceApplication.Members = New ApplicationServices.Members
                appServiceApplication.Members.AppServiceUsers = New List(Of ApplicationServices.AppServiceUser)
                ' Users and groups are copied with lowercased company codes and looked-up names,
                ' with no sub-partner filtering and no deduplication.
                For Each tUser In tApplicationServiceApplication.ApplicationServiceApplicationUsers
                    Dim asau = New ApplicationServices.AppServiceUser
                    asau.CompanyCode = tUser.CompanyCode.ToLower
                    asau.UserName = Utilities.GetUserName(tUser.UserId)
                    asau.CompanyName = Utilities.GetClientName(tUser.CompanyCode)
                    appServiceApplication.Members.AppServiceUsers.Add(asau)
                Next
                appServiceApplication.Members.AppServiceGroups = New List(Of ApplicationServices.AppServiceGroup)
                For Each tGroup In tApplicationServiceApplication.ApplicationServiceApplicationGroups
                    Dim asag = New ApplicationServices.AppServiceGroup
                    asag.CompanyCode = tGroup.CompanyCode.ToLower
                    asag.GroupName = tGroup.GroupName
                    asag.CompanyName = Utilities.GetClientName(tGroup.CompanyCode)
                    appServiceApplication.Members.AppServiceGroups.Add(asag)
                Next
            End If
            Return appServiceApplication
        End Using

    End Function

End Class
''' <summary>
''' Provisioning states of an application service, as stored in its company code row (the values
''' of States.State).
''' </summary>
Public Class Enums
    ''' <summary>
    ''' Negative values are failed adds and deletes, 0 is an add in progress, and the 100s cover
    ''' pending or in-progress work and a failed update. 200 is available and 300 deleted.
    ''' GetApplicationService compares the company code row's State against these values and has a
    ''' Select Case branch for each of them.
    ''' </summary>
    Public Enum ProvisioningStatus
        FailedDelete = -2
        FailedAdd = -1
        ProcessingAdd = 0
        PendingAdd = 100
        PendingUpdate = 103
        PendingDelete = 104
        ProcessingUpdate = 105
        FailedUpdate = 106
        ProcessingDelete = 107
        Available = 200
        Deleted = 300
    End Enum
End Class
End Namespace
