' Soft-deletes a reseller partner, but only when neither it nor any reseller whose MasterPartner
' is its ID still has undeleted clients or application services. A refusal returns a message
' string and changes nothing; success returns an empty string. After the checks, it removes the
' partner's own custom-authentication and API users from the Identity store and the custom user
' tables. It then flags the reseller row as deleted with the caller's name and the UTC time.
Imports System.Data
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports System.Web
Imports Dapper
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Partial Public Class Utilities

    ''' <summary>
    ''' DeletedBy is stored as given on the reseller row. Callers can treat any non-empty result as
    ''' a refusal.
    ''' </summary>
    Public Shared Function DeletePartner(ByVal PartnerId As Integer, ByVal DeletedBy As String) As String

        Dim returnValue As String = ""

        Using db As New RalmeVanDbContext

            'Try3 prevents deleting a partner if the partner has clients that aren't deleted
            Dim activeClients = (From t In db.dradario_ResellerClients.AsNoTracking
                                Join tReseller In db.dradario_Reseller.AsNoTracking On t.ResellerID Equals tReseller.ID
                                Where ( _
                                    (tReseller.ID = PartnerId Or tReseller.MasterPartner = PartnerId) And
                                    t.Deleted = 0 _
                                )
                                ).ToList

            ' Example: partner 5 has no clients, but reseller 9 with MasterPartner 5 has one
            ' client with Deleted = 0, so the count is 1 and the method returns here.
            If activeClients.Count > 0 Then
                returnValue = "Partner has active clients and cannot be deleted."
                Return returnValue
            End If


            'Try3 prevents deleting a partner if the partner has application services that aren't deleted
            Dim activeApps = (From t In db.ApplicationServices.AsNoTracking
                                Join tReseller In db.dradario_Reseller.AsNoTracking On t.partnerId Equals tReseller.ID
                                Where ( _
                                    (tReseller.ID = PartnerId Or tReseller.MasterPartner = PartnerId) And
                                    t.Deleted = False _
                                )
                                ).ToList

            If activeApps.Count > 0 Then
                returnValue = "Partner has active application services and cannot be deleted."
                Return returnValue
            End If


            ' Unlike the queries above, this entity is tracked, so the flag changes made below are
            ' written by the final SaveChanges. Single throws if no reseller has this ID.
            Dim thisReseller = db.dradario_Reseller.Single(Function(t) t.ID.Equals(PartnerId))

            ' Delete Partner's users
            Using appContext As New IdentityDbContext, manager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(appContext))


            ' Users are matched only on the partner's own ID, not on those of resellers under it.
            Dim tmpCustomAuthenticationUsers = (From t In db.CustomAuthenticationUsers.AsNoTracking
                                                Where ( _
                                                t.PartnerId.Equals(PartnerId) _
                                                )
                                                ).ToList

            For Each User In tmpCustomAuthenticationUsers
                Dim tmpUserId = User.UserId

                ' A custom user may have no Identity account; its custom rows are still removed
                ' below.
                Dim myIUser = manager.FindById(tmpUserId)
                If myIUser IsNot Nothing Then
                    manager.Delete(myIUser)
                End If

                db.CustomAuthenticationUserRoles.RemoveRange(
                db.CustomAuthenticationUserRoles.Where(Function(f) f.UserId = tmpUserId))

                db.CustomAuthenticationUserChildRoles.RemoveRange(
                db.CustomAuthenticationUserChildRoles.Where(Function(f) f.UserId = tmpUserId))

                db.CustomAuthenticationUsers.RemoveRange(
                db.CustomAuthenticationUsers.Where(Function(f) f.UserId = tmpUserId))

                ' Each user's removals are saved separately, so users processed before a failure
                ' stay removed.
                db.SaveChanges()
            Next


            'Delete Partner's API users
            Dim tmpAPIUsers = (From t In db.APIUsers.AsNoTracking
                               Where ( _
                               t.PartnerID = PartnerId _
                               )
                               ).ToList


            For Each User In tmpAPIUsers
                Dim tmpUserId = User.UserId

                Dim myIUser = manager.FindById(tmpUserId)
                If myIUser IsNot Nothing Then
                    manager.Delete(myIUser)
                End If

                ' API users have their roles cleared from the same role table as
                ' custom-authentication users, but no child-role table is touched.
                db.CustomAuthenticationUserRoles.RemoveRange(
                db.CustomAuthenticationUserRoles.Where(Function(f) f.UserId = tmpUserId))

                db.APIUsers.RemoveRange(
                db.APIUsers.Where(Function(f) f.UserId = tmpUserId))

                db.SaveChanges()

            Next
            End Using

            ' The reseller row is kept and only flagged.
            thisReseller.Deleted = 1
            thisReseller.DeletedBy = DeletedBy
            thisReseller.DeletedDateTime = DateTime.UtcNow
            db.SaveChanges()

        End Using

        Return returnValue


    End Function


End Class
