' Creates client user records and counts a client's active users against a database context.
' PostUsers saves each new user one at a time, writes an activity history entry for it, and
' collects the users that need MFA. It then sends those users in one batch through a QuadaRix SOAP
' client. GetActiveUsersCount matches the client by code, ignoring case, and counts its users that
' are not deleted.
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Users
Imports RalmeVan.Data
Imports RalmeVan.Common
Imports RalmeVan.Auth
Imports RalmeVan.Configuration
Imports System.Web
Imports Dapper
Imports System.Web.Http.Description
Imports Swashbuckle.Swagger.Annotations

Partial Public Class Utilities

    ''' <summary>
    ''' Every client row whose ClientCode matches contributes its users to the count. When
    ''' includePowerUsers is False, users with CWPowerUser set to anything other than 0 are left
    ''' out.
    ''' </summary>
    Public Shared Function GetActiveUsersCount(CompanyCode As String, includePowerUsers As Boolean) As Integer
        Dim usersCount As Integer

        Using db As New RalmeVanDbContext
            If includePowerUsers Then
                Dim usersQuery = From u In db.dradario_ClientUsers
                                 Join cli In db.dradario_ResellerClients On u.ClientID Equals cli.ID
                                 Where cli.ClientCode.ToLower = CompanyCode.ToLower _
                                           And u.Deleted = 0

                usersCount = usersQuery.Count
            Else
                Dim usersQuery = From u In db.dradario_ClientUsers
                                 Join cli In db.dradario_ResellerClients On u.ClientID Equals cli.ID
                                 Where cli.ClientCode.ToLower = CompanyCode.ToLower _
                                           And u.Deleted = 0 _
                                           And u.CWPowerUser = 0

                usersCount = usersQuery.Count
            End If
        End Using

        Return usersCount
    End Function

    ''' <summary>
    ''' A Nothing list returns at once and saves nothing. An empty list saves nothing and makes no
    ''' MFA call.
    ''' </summary>
    Public Shared Sub PostUsers(PartnerId As Integer, ClientId As Integer, CompanyCode As String, Users As List(Of newUser), newClient As Boolean)
        If Users Is Nothing Then
            Exit Sub
        End If

        Using db As New RalmeVanDbContext
            'check if any of the users are MFA = true
            'so it'd satisfy UpdateUserMFA() and UpdateUserMFA will check, too
            Dim MfaUsers As New List(Of QuadaRix.MFAUser)
            For Each u In Users
                Dim newDRADARIOUser As New dradario_ClientUsers
                newDRADARIOUser.ClientID = ClientId
                newDRADARIOUser.CloudDrive = 0
                newDRADARIOUser.CreatedBy = u.CreatedBy
                newDRADARIOUser.CreatedDateTime = Date.UtcNow
                newDRADARIOUser.CWPowerUser = 0

                newDRADARIOUser.Email = IIf(u.Email Is Nothing, "", u.Email)
                newDRADARIOUser.FirstName = u.FirstName.Trim
                newDRADARIOUser.LastName = u.LastName.Trim
                ' The stored user name is the trimmed input name followed by whatever
                ' GetClientLoginIdentifier returns for the company code.
                newDRADARIOUser.UserName = u.UserName.Trim & GetClientLoginIdentifier(CompanyCode)
                newDRADARIOUser.AccountCreated = 0
                newDRADARIOUser.Deleted = 0
                newDRADARIOUser.InitialNotificationSent = 0
                newDRADARIOUser.LockedForCreateOrUpdate = 0
                newDRADARIOUser.PendingDelete = 0
                newDRADARIOUser.PendingDeleteNotification = 0
                newDRADARIOUser.PendingUpdate = 0
                newDRADARIOUser.PendingUpdateNotification = 0
                newDRADARIOUser.Phone = IIf(u.Phone Is Nothing, "", u.Phone)
                newDRADARIOUser.CWPowerUserInitialServerAppsInstalled = 0
                newDRADARIOUser.LocalDriveAccessDisabled = False
                newDRADARIOUser.State = 100

                db.dradario_ClientUsers.Add(newDRADARIOUser)
                db.SaveChanges()

                ' Single throws unless exactly one client has this ID. A client-level flag of True
                ' forces MFA on for every user. A flag of False or Nothing leaves the user's own
                ' MFAEnabled value unchanged.
                Dim tmpMFAEnabled As Boolean? = db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ID = ClientId).Select(Function(t) t.MFAEnabled).Single
                If tmpMFAEnabled.GetValueOrDefault(False) Then
                    u.MFAEnabled = True
                End If

                If u.MFAEnabled = True Then
                    MfaUsers.Add(New QuadaRix.MFAUser With {.Enabled = u.MFAEnabled, .Username = newDRADARIOUser.UserName})
                End If

                Dim user As New ActivityHistories.ActivityHistoryRecord
                user.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateUser
                user.PartnerID = PartnerId
                user.ClientID = ClientId
                user.UserID = newDRADARIOUser.ID

                ActivityHistories.WriteActivityHistory(user)
            Next

            Try
                ' The MFA update is made only once, after all users are saved, and only when at
                ' least one user needs MFA.
                If MfaUsers.Count > 0 Then
                    '=======================================================
                    Dim proxy As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                    Try
                        ' This join matches the client code to a CompanyCodes row, ignoring case.
                        ' Single throws if there is no match or more than one.
                        Dim Client = (From t In db.dradario_ResellerClients
                                      Join tCompCode In db.CompanyCodes On t.ClientCode.ToLower Equals tCompCode.CompanyCode1.ToLower
                                      Where t.ID = ClientId).Single
                        '=======================================================
                        proxy.UpdateUserMFA(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, MfaUsers.ToArray, Client.tCompCode.ClientType.Value, Client.t.RemoteAppAccessEnabled.GetValueOrDefault(False), newClient)
                        proxy.Close()
                    Catch
                        ' On failure the proxy is aborted instead of closed, and the exception is
                        ' rethrown to the outer handler.
                        proxy.Abort()
                        Throw
                    End Try
                End If
            Catch ex As Exception
                ' Failures in the MFA step are logged and not raised to the caller. The users
                ' saved earlier stay in the database.
                GlobalExceptionLogger.LogManual(ex)
            End Try

        End Using

    End Sub


End Class
