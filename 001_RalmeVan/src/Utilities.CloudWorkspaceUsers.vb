' Creates new cloud workspace users for one client. Each supplied user gets a client-user row,
' which is saved at once so its generated ID can be used. The code then optionally forces a
' password change through the remote web service, adds default application records, re-posts
' applications tied to the client's "-all users" security group, and writes an activity history
' entry. Usernames with MFA enabled are collected across the loop and sent to the service in one
' batch call after every user is saved. Remote-call failures are logged and skipped, but database
' exceptions are not caught and propagate.
Imports RalmeVan.QuadaRix
Imports System.Web
Imports System.Web.HttpContext
Imports RalmeVan.ActivityHistories
Imports System.Net.Mail
Imports System.Data.Entity
Imports System.Net.Http
Imports Microsoft.Win32
Imports RalmeVan.Utilities
Imports System.Text.RegularExpressions
Imports System.Web.Http
Imports Newtonsoft
Imports Dapper
Imports Newtonsoft.Json
Imports System.Net.Http.Formatting
Imports RalmeVan.Users
Imports System.Runtime

Partial Public Class Utilities

    ''' <summary>
    ''' A Nothing Users list makes the method do nothing. LoginIdentifier is appended to each
    ''' username, newClient suppresses the default application records, and AddingCloudWorkspace
    ''' selects the initial State. A Nothing FirstName, LastName or UserName throws on Trim.
    ''' </summary>
    Shared Sub PostCWUsers(PartnerId As Integer, ClientId As Integer, CompanyCode As String, LoginIdentifier As String, Users As List(Of RalmeVan.Users.NewCloudWorkspaceUser), newClient As Boolean, AddingCloudWorkspace As Boolean)

        ' One context serves every user in the loop, so rows saved for earlier users stay
        ' committed if a later user fails.
        Using db As New Data.RalmeVanDbContext

            ' Filled inside the loop and sent in a single UpdateUserMFA call after the loop.
            Dim MFAUsers As New List(Of QuadaRix.MFAUser)

            If Not Users Is Nothing Then

                For Each Usr In Users

                    Dim newUser = New Data.dradario_ClientUsers
                    ' The template and upgrade audit fields are only set for power users and stay
                    ' at their defaults otherwise.
                    If Usr.PowerUser Then '-- apply the power user template
                        newUser.PowerUserTemplate = Usr.PowerUserTemplate
                        newUser.PowerUserTemplateStorageType = Usr.PowerUserTemplateStorageType
                        newUser.UpgradedToPowerUserBy = Usr.CreatedBy
                        newUser.UpgradedToPowerUserDateTime = Date.UtcNow
                    End If
                    If Usr.MobileDrive Then
                        newUser.AddMobileDriveDateTime = Date.UtcNow
                    End If

                    newUser.ClientID = ClientId
                    newUser.CreatedBy = Usr.CreatedBy
                    newUser.CreatedDateTime = Date.UtcNow
                    ' A Nothing email or phone is stored as an empty string rather than null.
                    newUser.Email = IIf(Usr.Email Is Nothing, "", Usr.Email)
                    newUser.FirstName = Usr.FirstName.Trim
                    newUser.LastName = Usr.LastName.Trim
                    ' For example, UserName " jsmith " with LoginIdentifier "@abc" is stored as
                    ' "jsmith@abc". This suffixed name is the one used in every later remote call.
                    newUser.UserName = Usr.UserName.Trim + LoginIdentifier
                    ' The Boolean flags are stored as 1 or 0.
                    newUser.CWPowerUser = IIf(Usr.PowerUser = True, 1, 0)
                    newUser.CWPowerUserInitialServerAppsInstalled = 1
                    newUser.CloudDrive = IIf(Usr.MobileDrive = True, 1, 0)
                    newUser.AccountCreated = 0
                    newUser.Deleted = 0
                    newUser.InitialNotificationSent = 0
                    newUser.LocalDriveAccessEnabled = Usr.LocalDriveAccessEnabled
                    newUser.LockedForCreateOrUpdate = 0
                    newUser.PendingDelete = 0
                    newUser.PendingDeleteNotification = 0
                    newUser.PendingUpdate = 0
                    newUser.PendingUpdateNotification = 0
                    newUser.Phone = IIf(Usr.Phone Is Nothing, "", Usr.Phone)
                    newUser.WakeOnDemand = Usr.WakeOnDemand
                    If Not AddingCloudWorkspace Then
                        newUser.State = 100 '-- provisioning - CW User record has been created but has not yet been scanned or had RmmApps applied.
                    Else
                        newUser.State = 110 '-- new user creation from the CloudWorkspaces page where need to provision
                    End If


                    db.dradario_ClientUsers.Add(newUser)
                    ' Saving here fills newUser.ID, which the application queries and the activity
                    ' record below depend on.
                    db.SaveChanges()


                    '-- Check for if MFA is enabled at the client level- if it is, we always enable it for the user - even if not set at the user level.
                    Dim ClientMFAEnabled = (From t In db.dradario_ResellerClients.AsNoTracking() Where t.ID = ClientId Select t.MFAEnabled).Single
                    If ClientMFAEnabled = True Then
                        Usr.MFAEnabled = True
                    End If

                    If Usr.MFAEnabled = True Then
                        ' Only enabled users are added, so every queued entry carries Enabled =
                        ' True.
                        MFAUsers.Add(New QuadaRix.MFAUser() With {.Enabled = Usr.MFAEnabled, .Username = newUser.UserName})
                    End If

                    '-- Check for if the Force Password Change is enabled for this user
                    If Usr.ForcePasswordReset Then

                        ' The outer Try logs any failure, including creating the manager. Account
                        ' creation continues either way.
                        Try
                            Dim cwm = QuadaRixWS.CWManager(CompanyCode)
                            Try
                                Dim cwmResp = cwm.ForceUserPasswordChange(QuadaRixWS.GetAuthToken(CompanyCode), newUser.UserName, CompanyCode, newUser.CreatedBy)
                            Finally
                                ' Finally closes the manager even when the call throws.
                                cwm.Close()
                            End Try

                        Catch ex As Exception
                            GlobalExceptionLogger.LogManual(ex)
                        End Try

                    End If


                    '-- at the moment if it's a new client we do not want these applied to the users once created.
                    If Not newClient Then
                        '--  get the list of the apps we can apply to the new user  that we intend to install at the workspace level
                        Dim clientAppVersions = (From t In db.dradario_ClientApplicationVersions.AsNoTracking
                                                Where t.ClientID = ClientId And t.ApplicationUnInstalled = 0
                                                Select t).ToList

                        ' Walks every application still installed for the client and adds a
                        ' user-application record for each one the user does not already have.
                        For clientAppVersion = 0 To clientAppVersions.Count - 1

                            ' The AsNoTracking query reads the database, so records added in this
                            ' loop but not yet saved are not seen here.
                            Dim existClientUserApp = (From t In db.dradario_ClientUserApplications.AsNoTracking
                                                      Where t.UserID = newUser.ID And t.ClientApplicationID = clientAppVersions(clientAppVersion).id).ToList

                            If existClientUserApp.Count > 0 Then ' application is already present for the user - nothing to add
                            Else
                                '-- add user application record as this is an application that can be applied by default when creating a new user !
                                Dim newUserApp As New Data.dradario_ClientUserApplications
                                newUserApp.AddedOrRemoved = 0
                                newUserApp.ApplicationID = clientAppVersions(clientAppVersion).ApplicationID
                                newUserApp.ClientApplicationID = clientAppVersions(clientAppVersion).id
                                newUserApp.ClientID = ClientId
                                newUserApp.IsOnDesktop = 0
                                newUserApp.Updated = 0
                                newUserApp.UserID = newUser.ID
                                newUserApp.BradeZavisionFailed = 0
                                newUserApp.InstalledOnDedicatedUserServer = 0
                                db.dradario_ClientUserApplications.Add(newUserApp)
                            End If
                        Next
                        ' Commits all the user-application records for this user in one save.
                        db.SaveChanges()
                    End If

                    '-- now post the user's applications that belong to the client's "-all users" security groups
                    Dim clientAppSecurityGroups = (From t In db.ClientApplicationSecurityGroups.AsNoTracking
                                                  Where t.ClientId = ClientId And t.Name.Equals(CompanyCode & "-all users", StringComparison.InvariantCultureIgnoreCase)).ToList
                    If clientAppSecurityGroups.Count > 0 Then
                        For clientAppSecurityGroup As Integer = 0 To clientAppSecurityGroups.Count - 1
                            Dim userApp = (From t In db.dradario_ClientUserApplications.AsNoTracking
                                          Where t.UserID = newUser.ID And t.ClientApplicationID = clientAppSecurityGroups(clientAppSecurityGroup).ClientApplicationId).ToList
                            ' Only group applications that already have a record for this user are
                            ' posted. When newClient is True, no records were added above, so only
                            ' pre-existing ones qualify. Single throws if the user has two records
                            ' for the same application.
                            If userApp.Count > 0 Then
                                ' The final string labels the reason for the post.
                                PostUserApplication(PartnerId, newUser.UserName, userApp.Single.ClientApplicationID, True, "New User-App Group")
                            End If
                        Next
                    End If

                    ' One CreateUser activity entry is written per created user, after that user's
                    ' applications are handled.
                    Dim ActivityHistoryRecordAddUser As New ActivityHistories.ActivityHistoryRecord
                    ActivityHistoryRecordAddUser.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateUser
                    ActivityHistoryRecordAddUser.PartnerID = PartnerId
                    ActivityHistoryRecordAddUser.ClientID = ClientId
                    ActivityHistoryRecordAddUser.UserID = newUser.ID
                    ActivityHistories.WriteActivityHistory(ActivityHistoryRecordAddUser)

                Next


                ' Any failure in the batch MFA update is logged only. The users stay saved without
                ' MFA applied remotely.
                Try
                    '-- apply the MFA Enabled flag via the QuadaRixWS
                    If MFAUsers.Count > 0 Then
                        Dim cwm = QuadaRixWS.CWManager(CompanyCode)
                        Try
                            ' Joins the client to its company code by case-insensitive code match
                            ' to get the client type and remote-app flag. Single throws if there
                            ' is no match, and ClientType.Value throws when it is null. Both cases
                            ' are caught below.
                            Dim newMFAClients = (From t In db.dradario_ResellerClients.AsNoTracking Join tCompCode In db.CompanyCodes.AsNoTracking On t.ClientCode.ToLower Equals tCompCode.CompanyCode1.ToLower Where t.ID = ClientId Select tCompCode.ClientType, t.RemoteAppAccessEnabled).Single
                            ' A missing RemoteAppAccessEnabled value is sent as False.
                            cwm.UpdateUserMFA(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, MFAUsers.ToArray, newMFAClients.ClientType.Value, newMFAClients.RemoteAppAccessEnabled.GetValueOrDefault(False), newClient)
                        Finally
                            ' Closes the manager whether or not UpdateUserMFA succeeds.
                            cwm.Close()
                        End Try
                    End If
                Catch ex As Exception
                    GlobalExceptionLogger.LogManual(ex)
                End Try

            End If

        End Using

    End Sub


End Class
