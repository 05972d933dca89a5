' Records the applications reported for a client: for each application it reuses or creates a
' client application version row, stores any uploaded license, and sets up per-user application
' rows for the client's undeleted users. It also ensures each named security group exists and
' marks group members' rows as on the desktop. A new client's request can match application
' versions that are already stored, and the request's user names are extended with the client's
' login identifier before they are compared. For existing clients, a new version row is always
' created and an activity history entry is written for it.
Imports RalmeVan.Data
Imports System.Web.Configuration
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports RalmeVan.Clients
Imports System.Text.RegularExpressions
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports System.Net.WebRequestMethods
Imports System.Data.Common
Imports System.Data.Entity
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.Http
Imports Dapper
Imports System.Web.UI
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.AspNet.Identity
Imports System.Security.Policy

Partial Public Class Utilities

    ''' <summary>
    ''' PartnerId is used only for the activity history entry. Groups supplies the members of each
    ''' group name that an application lists, and is searched by name.
    ''' </summary>
    Public Shared Sub PostClientApplicationList(ByVal PartnerId As Integer, CompanyCode As String, ByVal Applications As List(Of NewClientApplication), NewClient As Boolean, ByVal Groups As List(Of Groups.Group))
        ' A Nothing list does nothing and an empty list writes nothing, so no activity history is
        ' recorded either.
        If Applications IsNot Nothing Then
            ' The same client id is written on every row created below.
            Dim clientId = GetClientId(CompanyCode)
            ' A new client's request names its users without the login identifier that their stored
            ' user names end with (as PostCWUsers and PostCWGroups add it); an existing client's
            ' names are the stored ones.
            Dim loginIdentifier As String = If(NewClient, GetClientLoginIdentifier(CompanyCode), "")

            ' One context serves the whole list, but each SaveChanges commits on its own. If a
            ' later step throws, such as a Single call, rows saved for earlier applications and
            ' earlier steps remain.
            Using db As New RalmeVanDbContext()
                For Each oApp In Applications

                    Dim ID As Integer
                    ' Found decides later whether user application rows are updated in place
                    ' (True) or created (False).
                    Dim Found = False
                    Dim appid As Integer

                    If NewClient Then
                        ' Matches on application id, on version ignoring case, and on client code
                        ' ignoring case, through the client join.
                        Dim Appcount = (From t In db.dradario_ClientApplicationVersions.AsNoTracking()
                                        Join tClient In db.dradario_ResellerClients.AsNoTracking()
                                            On t.ClientID Equals
                                                tClient.ID
                                        Where (t.ApplicationID = oApp.ApplicationID And t.ApplicationVersion.Equals(oApp.Version, StringComparison.InvariantCultureIgnoreCase) And tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase))
                                        Select New With {Key t.id, t.ApplicationID}).ToList()
                        If Appcount.Count > 0 Then
                            Found = True
                            ' If several version rows match, the first one returned is reused.
                            ID = Appcount.First.id
                            appid = Appcount.First.ApplicationID
                        End If
                    End If

                    ' For an existing client Found is never set, so a new version row is always
                    ' added.
                    If Found = False Then
                        'the client installation information has application versions which do not exist in the application database, 
                        'i.e. the installer didn't load the application into the application database
                        Dim dradario_apps = (From t In db.dradario_Applications
                                         Where t.id = oApp.ApplicationID)

                        Dim dradario_clientapp_temp = New dradario_ClientApplicationVersions
                        dradario_clientapp_temp.AddedDateTime = System.DateTime.UtcNow
                        dradario_clientapp_temp.ApplicationAddedBy = oApp.AddedBy
                        dradario_clientapp_temp.ApplicationID = oApp.ApplicationID
                        dradario_clientapp_temp.ApplicationUnInstalled = 0
                        dradario_clientapp_temp.ApplicationVersion = oApp.Version
                        dradario_clientapp_temp.AssociatedClientAppID = oApp.AssociatedClientApplicationID
                        dradario_clientapp_temp.ClientID = clientId
                        dradario_clientapp_temp.EnableDisableRemoteApp = False
                        dradario_clientapp_temp.EnableMonitoring = oApp.MonitoringEnabled
                        dradario_clientapp_temp.IconOrFolderPath = ""

                        ' Single throws unless exactly one dradario_Applications row has this
                        ' ApplicationID, so an unknown application stops the whole list here.
                        If dradario_apps.Single.LicenseRequired = 1 Then
                            ' License required with no license, or a license whose file is empty,
                            ' gives "Pending License Upload". A license with file content gives
                            ' "Pending", and so does an application that needs no license.
                            If Not oApp.License Is Nothing Then
                                If oApp.License.ApplicationLicenseFile.Count = 0 Then
                                    dradario_clientapp_temp.InstallationStatus = "Pending License Upload"
                                Else
                                    dradario_clientapp_temp.InstallationStatus = "Pending"
                                End If
                            Else
                                dradario_clientapp_temp.InstallationStatus = "Pending License Upload"
                            End If
                        Else
                            dradario_clientapp_temp.InstallationStatus = "Pending"
                        End If
                        dradario_clientapp_temp.RemoteAppConfigurationUpdated = False
                        dradario_clientapp_temp.RemoteAppEnabled = oApp.RemoteAppEnabled
                        ' The Boolean is stored as 1 or 0.
                        dradario_clientapp_temp.Subscribed = IIf(oApp.Subscribed = True, 1, 0)

                        db.dradario_ClientApplicationVersions.Add(dradario_clientapp_temp)
                        ' Saving here fills in the generated id, which the license, user and group
                        ' rows below use as their client application id.
                        db.SaveChanges()

                        ID = dradario_clientapp_temp.id
                        appid = dradario_clientapp_temp.ApplicationID
                    End If
                    ' The license row is added whether the version row was reused or newly
                    ' created. It uses the ids set in whichever branch ran.
                    If oApp.License IsNot Nothing Then
                        If oApp.License.ApplicationLicenseFile.Count <> 0 Then
                            Dim dradario_appslic_temp = New dradario_ClientApplicationLicenses
                            dradario_appslic_temp.ApplicationID = appid
                            dradario_appslic_temp.ApplicationLicenseFile = oApp.License.ApplicationLicenseFile
                            dradario_appslic_temp.ClientApplicationID = ID
                            dradario_appslic_temp.ClientID = clientId
                            dradario_appslic_temp.filename = oApp.License.filename
                            dradario_appslic_temp.MimeType = oApp.License.MimeType

                            db.dradario_ClientApplicationLicenses.Add(dradario_appslic_temp)
                            db.SaveChanges()
                        End If
                    End If

                    ' Loaded per application and not tracked. It holds only undeleted users of
                    ' this client, so deleted users get no rows.
                    Dim Users = (From t In db.dradario_ClientUsers.AsNoTracking()
                                 Where t.ClientID = clientId And t.Deleted = 0
                                 Select New With {Key t.ID, t.UserName}).ToList()
                    For Each oUser In Users

                        Dim oUserID As Integer = oUser.ID
                        ' A deferred query. Each Single below runs it again and returns the
                        ' tracked entity, so the flag changes are saved. Single throws unless this
                        ' user has exactly one row for the reused version.
                        Dim oUserApp = (From t In db.dradario_ClientUserApplications
                                        Where t.UserID = oUserID And t.ClientApplicationID = ID
                                        Select t)

                        ' A reused version only updates rows for users named in the request. Users
                        ' who are not named keep their existing flags.
                        If Found Then
                            If oApp.Users IsNot Nothing Then
                                Dim foundUser = oApp.Users.Find(Function(x) (x & loginIdentifier).Equals(oUser.UserName, StringComparison.InvariantCultureIgnoreCase))
                                If foundUser IsNot Nothing Then
                                    oUserApp.Single.AddedOrRemoved = 1
                                    oUserApp.Single.IsOnDesktop = 1
                                    oUserApp.Single.Updated = 1
                                    db.SaveChanges()
                                End If
                            End If
                        Else
                            ' New versions get a row for every undeleted user. Named users get
                            ' flags set to 1, and all others get 0, so later updates can find a
                            ' row for each user.
                            Dim dradario_userapp_temp = New dradario_ClientUserApplications
                            dradario_userapp_temp.ApplicationID = oApp.ApplicationID
                            dradario_userapp_temp.BradeZavisionFailed = 0
                            dradario_userapp_temp.ClientApplicationID = ID
                            dradario_userapp_temp.ClientID = clientId
                            dradario_userapp_temp.InstalledOnDedicatedUserServer = 0
                            If oApp.Users IsNot Nothing Then
                                Dim foundUser = oApp.Users.Find(Function(x) (x & loginIdentifier).Equals(oUser.UserName, StringComparison.InvariantCultureIgnoreCase))
                                If foundUser IsNot Nothing Then
                                    dradario_userapp_temp.AddedOrRemoved = 1
                                    dradario_userapp_temp.IsOnDesktop = 1
                                    dradario_userapp_temp.Updated = 1
                                Else
                                    dradario_userapp_temp.AddedOrRemoved = 0
                                    dradario_userapp_temp.IsOnDesktop = 0
                                    dradario_userapp_temp.Updated = 0
                                End If
                            Else
                                dradario_userapp_temp.AddedOrRemoved = 0
                                dradario_userapp_temp.IsOnDesktop = 0
                                dradario_userapp_temp.Updated = 0
                            End If

                            dradario_userapp_temp.UserID = oUser.ID
                            db.dradario_ClientUserApplications.Add(dradario_userapp_temp)
                            db.SaveChanges()
                        End If
                    Next

                    ' Each group name is handled separately, creating its security group and then
                    ' setting desktop flags for its members.
                    If oApp.Groups IsNot Nothing Then

                        For Each oGroup In oApp.Groups

                            Dim AppGroups = (From t In db.ClientApplicationSecurityGroups.AsNoTracking()
                                             Where t.ClientApplicationId = ID And t.Name = oGroup
                                             Select t)

                            ' A security group is added only when this client application has none
                            ' with that name, so repeated names do not create duplicates.
                            If AppGroups.Count = 0 Then
                                Dim appsecgroup = New Data.ClientApplicationSecurityGroup
                                appsecgroup.ClientApplicationId = ID
                                appsecgroup.ClientId = clientId
                                appsecgroup.Name = oGroup
                                db.ClientApplicationSecurityGroups.Add(appsecgroup)
                                db.SaveChanges()
                            End If

                            If Groups IsNot Nothing Then
                                Dim foundGroup = Groups.Find(Function(x) x.Name = oGroup)
                                If foundGroup IsNot Nothing Then

                                    For Each oMember In foundGroup.Members

                                        ' Matches the member name plus the login identifier
                                        ' against stored user names, ignoring case. Single throws
                                        ' if the member has no undeleted user with a row for this
                                        ' client application, or more than one.
                                        Dim UserApps = (From tUserApp In db.dradario_ClientUserApplications
                                                        Join tUser In db.dradario_ClientUsers
                                                            On tUserApp.UserID Equals tUser.ID
                                                        Where (tUser.UserName.Equals(oMember.Name & loginIdentifier, StringComparison.InvariantCultureIgnoreCase) And tUser.Deleted = 0 And tUserApp.ClientApplicationID = ID)).Single

                                        ' The join yields a pair of the user application row and
                                        ' its user. Only the tracked row's IsOnDesktop is changed
                                        ' and saved.
                                        UserApps.tUserApp.IsOnDesktop = 1
                                        db.SaveChanges()

                                    Next
                                End If
                            End If

                        Next
                    End If

                    ' Activity history is written only for existing clients, once per application,
                    ' against the version row handled above.
                    If NewClient = False Then
                        Dim ActivityRecord = New ActivityHistories.ActivityHistoryRecord
                        ActivityRecord.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.AddClientApplication
                        ActivityRecord.PartnerID = PartnerId
                        ActivityRecord.ClientID = clientId
                        ActivityRecord.ClientApplicationID = ID
                        ' A service board request is generated with the Pending type for this
                        ' client application, and its id is stored on the activity record.
                        ActivityRecord.ServiceBoardRequestId = ServiceBoard.GenerateServiceBoardRequestID(PartnerId, CompanyCode, ID, 0, ServiceBoard.ServiceBoardRequestTypes.Pending, 0, "")
                        ActivityHistories.WriteActivityHistory(ActivityRecord)
                    End If
                Next
            End Using
        End If
    End Sub

End Class
