' Handles an HTTP PUT that updates one application record belonging to a partner's client company.
' The request passes validation in a fixed order: the token, partner ownership of the company,
' required body fields, client type, the record's existence and version wording. It then changes
' the record's remote-app flag, icon path and version, but the remote-app and path changes apply
' only while the application is "Installed". All edits go to rows loaded through one
' RalmeVanDbContext and are written together by a single SaveChanges, so any early return leaves
' the database unchanged.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Text.RegularExpressions
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.Validators
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
Partial Public Class ClientController
    Inherits ApiController

#Region "ClientApplications"
    ''' <summary>
    ''' Update a client application
    ''' </summary>
    <Route("CloudWorkspace/Application/{CompanyCode}")>
    <ReadWriteAccess>
    Public Function PutClientApplication(<FromUri> CompanyCode As String, <FromUri> ClientApplicationId As Integer, <FromBody()> UpdatedApplication As Clients.UpdatedApplication)

        'Validate the request token.
        Dim TokenServices As New TokenServices
        ' The partner comes from the "Token" header. If the header is absent, GetValues throws,
        ' and if it holds more than one value, Single throws, so neither case reaches the
        ' validation below.
        Dim PartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

        'Validate client for partner.
        If Not Validators.Client.isValidPartnerCompany(
                PartnerId,
                CompanyCode,
                False) Then

            Return Request.CreateResponse _
                (HttpStatusCode.BadRequest, _
                 New HttpError("The requested company code is not valid."))
        End If

        'Validate UpdatedBy parameter.
        If String.IsNullOrWhiteSpace(UpdatedApplication.UpdatedBy) Then
            ' This checks UpdatedBy, although the message names RemovedBy. The value is stored as
            ' ModifiedBy only when an installed application gets a version change.
            Return Request.CreateResponse _
                (HttpStatusCode.BadRequest, _
                 New HttpError("RemovedBy is required."))
        End If

        'Validate Path parameter.
        If String.IsNullOrWhiteSpace(UpdatedApplication.Path) Then
            ' Path is required on every request, even though it is applied only when the
            ' application is installed and the value differs from the stored path.
            Return Request.CreateResponse _
                (HttpStatusCode.BadRequest, _
                 New HttpError("Path is required."))
        End If
        'Applications is only supported for cloud workspace clients.
        If Helpers.Client.GetClientType(CompanyCode) > 2 Then
            ' Client types above 2 are rejected, so a client of type 3 gets a 400 here.
            Return Request.CreateResponse _
                (HttpStatusCode.BadRequest, _
                 New HttpError("Applications is only supported for clients with Cloud Workspace services."))
        End If

        ' The rows returned by the queries in this block are modified in place, and none of those
        ' changes persist until SaveChanges near the end.
        Using context As New RalmeVanDbContext()
            'Get the client.
            Dim ClientId = Utilities.GetClientId(CompanyCode)

            'Get the application.
            Dim Application = (From t In context.dradario_ClientApplicationVersions
                               Join t2 In context.dradario_ResellerClients
                               On t.ClientID Equals t2.ID
                               Where t.ClientID = ClientId And t.id = ClientApplicationId And
                                     t.ApplicationUnInstalled = False).ToList

            ' The query filters on client, record id and ApplicationUnInstalled = False, so an
            ' uninstalled record or one owned by another client also returns 404.
            If Application.Count = 0 Then
                Return Request.CreateResponse _
                (HttpStatusCode.NotFound, _
                 New HttpError("ClientApplicationId not found."))
            End If

            ' The repeated Single() calls below assume the joined query returned exactly one row;
            ' two matching rows would throw.
            Dim ApplicationId = Application.Single().t.ApplicationID

            Dim appData = (From t In context.dradario_Applications
                          Where t.id = ApplicationId).Single()

            ' The version wording checks are skipped only when VersionInfoNotRequired equals
            ' exactly 1.
            If Not (appData.VersionInfoNotRequired = 1) Then
                ' This is a case-insensitive substring match on the trimmed value. For example, "
                ' v-LATEST " becomes "v-LATEST", which matches "Latest" and is rejected. The
                ' "Newest" and "Current" checks below work the same way.
                If Regex.IsMatch(Trim(UpdatedApplication.Version), "Latest", RegexOptions.IgnoreCase) = True Then
                    Return Request.CreateResponse _
                        (HttpStatusCode.BadRequest, _
                         New HttpError(Trim(UpdatedApplication.Version) & " is not a valid version."))
                End If

                If Regex.IsMatch(Trim(UpdatedApplication.Version), "Newest", RegexOptions.IgnoreCase) = True Then
                    Return Request.CreateResponse _
                        (HttpStatusCode.BadRequest, _
                         New HttpError(Trim(UpdatedApplication.Version) & " is not a valid version."))
                End If

                If Regex.IsMatch(Trim(UpdatedApplication.Version), "Current", RegexOptions.IgnoreCase) = True Then
                    Return Request.CreateResponse _
                        (HttpStatusCode.BadRequest, _
                         New HttpError(Trim(UpdatedApplication.Version) & " is not a valid version."))
                End If
            End If

            'Verify if application is installed
            If Application.Single().t.InstallationStatus.Equals("Installed", StringComparison.CurrentCultureIgnoreCase) Then
                'Handle remote app enabling.
                If Not (UpdatedApplication.RemoteAppEnabled = Application.Single().t.RemoteAppEnabled) Then
                    ' Only enabling needs the checks below; turning remote app off skips straight
                    ' to setting the flags.
                    If UpdatedApplication.RemoteAppEnabled = True Then
                        'Only applications that are installed can be modified for remote app.
                        'Verify remote app access is enabled on the reseller client.
                        Dim ResellerClient = (From t In context.dradario_ResellerClients
                                              Where t.ID = ClientId).Single()

                        ' The reseller client is the row whose ID equals ClientId, the same row
                        ' the join matched.
                        If (Not (ResellerClient.RemoteAppAccessEnabled = True)) Then
                            Return Request.CreateResponse _
                             (HttpStatusCode.BadRequest, _
                             New HttpError("The client must have Remote App access enabled in order to configure an application for Remote App."))
                        End If

                        'Verify application can be configured for Remote App.
                        If (appData.NoUserDesktopIcon = -1) Or (appData.Application.ToLower().Contains("internet explorer")) Then
                            ' An application is refused if its NoUserDesktopIcon value is -1 or
                            ' its name contains "internet explorer" in any letter case.
                            Return Request.CreateResponse _
                                (HttpStatusCode.BadRequest, _
                                New HttpError("This application is currently not supported as a Remote App."))
                        End If
                    End If
                    'Set remote app properties.

                    Application.Single().t.RemoteAppEnabled = UpdatedApplication.RemoteAppEnabled
                    ' EnableDisableRemoteApp is set to True for both enabling and disabling, as a
                    ' marker that the remote-app state changed.
                    Application.Single().t.EnableDisableRemoteApp = True

                End If

                ' The path comparison ignores case, so a request that changes only letter case
                ' leaves the path, the remote-app flag and the users untouched.
                If Not (UpdatedApplication.Path.Equals(Application.Single().t.IconOrFolderPath, StringComparison.CurrentCultureIgnoreCase)) Then

                    'Validate the Icon Path for CWMS
                    Dim cwms = QuadaRixWS.CWManager(CompanyCode)
                    Dim isValidPath As Boolean
                    Try
                        ' The new path is checked by the remote workspace manager service before
                        ' anything is stored.
                        isValidPath = cwms.ValidateApplicationIconPath(QuadaRixWS.GetAuthToken(CompanyCode), UpdatedApplication.Path, CompanyCode)
                    Finally
                        ' Finally closes the service client even when validation throws; the
                        ' exception still propagates and no response is created here.
                        cwms.Close()
                    End Try
                    If Not isValidPath Then
                        Return Request.CreateResponse _
                                        (HttpStatusCode.BadRequest, _
                                         New HttpError("The Application Icon Path is not valid, please verify the path."))
                    End If

                    'Update the app Icon or Folder Path.
                    Application.Single().t.PreviousIconOrFolderPath = Application.Single().t.IconOrFolderPath
                    ' The old path is copied to PreviousIconOrFolderPath before it is overwritten,
                    ' so the earlier value stays available.
                    Application.Single().t.IconOrFolderPath = UpdatedApplication.Path

                    ' This reads t2 as it was loaded by the join, and t.RemoteAppEnabled after any
                    ' change made above in this same request.
                    If Application.Single().t2.RemoteAppAccessEnabled = True And
                        Application.Single().t.RemoteAppEnabled = True Then
                        Application.Single().t.RemoteAppConfigurationUpdated = True
                    End If

                    ' Only user links for this client application whose BradeZavisionFailed equals
                    ' 1 are reset to 0 by the loop.
                    Dim ApplicationUsers = (From t In context.dradario_ClientUserApplications
                                            Where t.ClientApplicationID = ClientApplicationId And t.BradeZavisionFailed = 1)

                    For Each user As dradario_ClientUserApplications In ApplicationUsers
                        user.BradeZavisionFailed = 0
                    Next

                End If
            End If


            'Update the version.
            If UpdatedApplication.Version IsNot Nothing AndAlso (Not UpdatedApplication.Version.Equals(Application.Single().t.ApplicationVersion, StringComparison.InvariantCultureIgnoreCase)) Then

                ' The version comparison ignores case, and a Version of Nothing skips this block
                ' entirely. Any status other than "Installed", including "Pending Update", goes to
                ' the Else branch, which overwrites ApplicationVersion directly.
                If Application.Single().t.InstallationStatus.Equals("Installed", StringComparison.CurrentCultureIgnoreCase) Then
                    'Application is pending version upgrade. cw-auto will handle installing current version and updating

                    'Insert activity history.
                    Dim activityHistory As New ActivityHistories.ActivityHistoryRecord
                    activityHistory.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.UpgradeClientApplication
                    activityHistory.PartnerID = PartnerId
                    activityHistory.ClientID = ClientId
                    activityHistory.ClientApplicationID = ClientApplicationId
                    ' The previous version recorded here is the stored UpgradeToVersion, not
                    ' ApplicationVersion.
                    activityHistory.PreviousApplicationVersion = Application.Single().t.UpgradeToVersion
                    activityHistory.UpgradeToVersion = UpdatedApplication.Version
                    activityHistory.ServiceBoardRequestId = Utilities.ServiceBoard.GenerateServiceBoardRequestID(
                    PartnerId, CompanyCode, ClientApplicationId, 0, Utilities.ServiceBoard.ServiceBoardRequestTypes.PendingUpdate, 0, "")
                    ' The activity history is written before SaveChanges, so it is recorded even
                    ' if the save below fails.
                    ActivityHistories.WriteActivityHistory(activityHistory)

                    Application.Single().t.UpgradeToVersion = UpdatedApplication.Version
                    Application.Single().t.ModifiedBy = UpdatedApplication.UpdatedBy
                    Application.Single().t.ModifiedDateTime = DateTime.UtcNow
                    ' ApplicationVersion stays unchanged; only UpgradeToVersion and the "Pending
                    ' Update" status mark the requested version.
                    Application.Single().t.InstallationStatus = "Pending Update"
                Else
                    'Version is not installed yet. Just update the version.
                    Application.Single().t.ApplicationVersion = UpdatedApplication.Version
                End If
            End If

            ' Monitoring and subscription are overwritten on every successful request, whatever
            ' the installation status, with the request's values.
            Application.Single().t.EnableMonitoring = UpdatedApplication.MonitoringEnabled
            Application.Single().t.Subscribed = UpdatedApplication.Subscribed

            context.SaveChanges()

            ' The response echoes the request body as sent, not the saved record.
            Return Request.CreateResponse(HttpStatusCode.OK, UpdatedApplication)
        End Using
    End Function

#End Region

End Class
End Namespace
