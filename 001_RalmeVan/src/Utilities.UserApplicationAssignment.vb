Imports RalmeVan.Data
Imports System.Data.Entity
Imports RalmeVan.Models
Imports System.Web.Mvc
Imports System.Web.Http
Imports System.Net.Http
Imports System.Web
Imports System.Data.Entity.Infrastructure
Imports Newtonsoft.Json
Imports System.Linq.Expressions

Partial Public Class Utilities

    ''' <summary>
    ''' Changes whether a user's existing assignment to a client application is on their desktop,
    ''' but only when the stored flag differs from the requested one; it then saves and records one
    ''' activity history entry.
    ''' </summary>
    Public Shared Sub PostUserApplication(PartnerId As Integer, Username As String, ClientApplicationId As Integer, OnDesktop As Boolean, UpdatedBy As String)
        Using db = New RalmeVanDbContext
            ' The username match ignores case and skips deleted users; if no assignment row
            ' matches, the method does nothing and creates no row.
            Dim userApp = (From t In db.dradario_ClientUserApplications
                                    Join t2 In db.dradario_ClientUsers On t.UserID Equals t2.ID
                                    Where
                                        t2.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                        t2.Deleted = 0 AndAlso
                                        t.ClientApplicationID = ClientApplicationId
                                    Select t, t2).FirstOrDefault

            If userApp IsNot Nothing Then
                ' Single throws unless exactly one version row with a joined application matches
                ' the given client application id.
                Dim appVer = (From t In db.dradario_ClientApplicationVersions
                              Join tApp In db.dradario_Applications On t.ApplicationID Equals tApp.id
                              Where t.id = ClientApplicationId).Single

                ' The stored flag is an integer compared with 1 or 0, so an unchanged request
                ' neither saves nor writes history.
                If userApp.t.IsOnDesktop <> IIf(OnDesktop, 1, 0) Then
                    Dim ah = New ActivityHistories.ActivityHistoryRecord
                    userApp.t.ModifiedBy = UpdatedBy
                    userApp.t.ModifiedDateTime = DateTime.UtcNow
                    If OnDesktop Then
                        userApp.t.AddedBy = UpdatedBy
                        userApp.t.AddedDateTime = DateTime.UtcNow
                    Else
                        userApp.t.RemovedBy = UpdatedBy
                        userApp.t.RemovedDateTime = DateTime.UtcNow
                    End If

                    ' The Updated mark is set only for applications whose NoUserDesktopIcon is 0.
                    If appVer.tApp.NoUserDesktopIcon = 0 Then userApp.t.Updated = 1

                    ' These checks must read the old IsOnDesktop before it is overwrritten below;
                    ' for example, stored 1 with OnDesktop False gives AddedOrRemoved -1 and a
                    ' removal activity.
                    If userApp.t.IsOnDesktop = 1 AndAlso OnDesktop = False Then
                        userApp.t.AddedOrRemoved = -1
                        ah.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.RemoveUserApplication
                    End If
                    If userApp.t.IsOnDesktop = 0 AndAlso OnDesktop = True Then
                        userApp.t.AddedOrRemoved = 1
                        ah.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.AddUserApplication
                    End If

                    userApp.t.IsOnDesktop = IIf(OnDesktop, 1, 0)

                    ' History is written only after SaveChanges returns, so a failed save leaves
                    ' no activity record.
                    db.SaveChanges()

                    ah.PartnerID = PartnerId
                    ah.ClientID = userApp.t2.ClientID
                    ah.UserID = userApp.t.UserID
                    ah.ClientApplicationID = userApp.t.ClientApplicationID
                    ah.RequestedBy = UpdatedBy
                    ActivityHistories.WriteActivityHistory(ah)
                End If
            End If
        End Using
    End Sub

End Class
