' Serves a Web API GET route that lists "remove security group member" activity records within a
' UTC date range. Results are limited to activity for the caller's partner or for partners whose
' master partner is the caller. The token header is resolved to a partner ID, then a joined query
' runs over the activity history, client and reseller tables. Each matching row is copied into a
' flat record with lowercased codes.
Imports System.Web.Http
Imports RalmeVan.Data
Imports System.Linq.Dynamic

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController

#Region "Security Group"
        '####### GET DATA
        <Route("SecurityGroups/RemovedMembers")>
        Public Function GetRemovedSecurityGroupMembers(<FromUri()> StartDateUTC As Date, <FromUri()> EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahSecurityGroupMember)
            '#Get PartnerID
            Dim user_services As New authServices.TokenServices
            ' Single throws if the Token header is sent more than once, so the request fails
            ' before any query runs.
            Dim pid As Integer = user_services.GetPartnerId(Request.Headers.GetValues("Token").Single)

            Dim RemovedSecurityGroupMembers As List(Of ActivityHistoryRecord.ahSecurityGroupMember)

            Using ctx As New RalmeVanDbContext
                ' The inner joins drop activities whose client or reseller row is absent. Both
                ' date bounds are inclusive, and the activity type match ignores case.
                Dim savedRecord = (From t In ctx.ActivityHistories.AsNoTracking
                                   Join tClient In ctx.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                   Join tReseller In ctx.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                                   Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And
                                       t.ActivityHistoryDateTimeUTC <= EndDateUTC And
                                       (tReseller.MasterPartner = pid Or tReseller.ID = pid) And
                                       t.ActivityType.Equals("RemoveSecurityGroupMember", StringComparison.InvariantCultureIgnoreCase)
                                   Order By t.ActivityHistoryID).ToList

                RemovedSecurityGroupMembers = New List(Of ActivityHistoryRecord.ahSecurityGroupMember)
                For Each item In savedRecord
                    Dim sgMember = New ActivityHistoryRecord.ahSecurityGroupMember
                    sgMember.ActivityHistoryID = item.t.ActivityHistoryID
                    sgMember.ActivityHistoryDateTimeUTC = item.t.ActivityHistoryDateTimeUTC.Value
                    ' The client code and data center are lowercased, so a null in either column
                    ' would throw here.
                    sgMember.CompanyCode = item.tClient.ClientCode.ToLower
                    sgMember.SecurityGroupMember = item.t.SecurityGroupMember
                    sgMember.SecurityGroupName = item.t.SecurityGroupName
                    sgMember.DataCenter = item.tClient.DataCenter.ToLower

                    RemovedSecurityGroupMembers.Add(sgMember)
                Next
            End Using

            ' When nothing matches, an empty list is returned rather than Nothing.
            Return RemovedSecurityGroupMembers

        End Function
#End Region

    End Class
End Namespace
