' Serves a read-only query of security-group-member additions logged in the activity history. The
' caller's partner ID comes from the request's Token header. History rows in the inclusive UTC
' window are joined to their client and reseller, and kept when that reseller is the partner or
' has it as master partner. Matching rows are flattened into ahSecurityGroupMember records.
Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports Swashbuckle.Swagger.Annotations

Namespace Controllers
Partial Public Class ActivityHistoryController
    Inherits System.Web.Http.ApiController

    <Route("SecurityGroups/AddedMembers")>
    Public Function GetAddedSecurityGroupMembers(<FromUri> StartDateUTC As Date, <FromUri> EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahSecurityGroupMember)
        Dim tkns As New TokenServices()
        ' Single demands exactly one Token value, so a repeated header throws before any query
        ' runs.
        Dim partnerId As Integer = tkns.GetPartnerId(Request.Headers.GetValues("Token").Single())

        Using db As New RalmeVanDbContext

            ' Inner joins drop history rows whose client or reseller row is missing, and both date
            ' bounds are inclusive.
            Dim addedMemberList = (From t In db.ActivityHistories.AsNoTracking
                                  Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                  Join tReseller In db.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                                  Where (t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC) And
                                      ((tReseller.MasterPartner = partnerId) Or (tReseller.ID = partnerId)) And
                                      (t.ActivityType.Equals("AddSecurityGroupMember", StringComparison.InvariantCultureIgnoreCase))
                                  Order By t.ActivityHistoryID).ToList()

            Dim result As New List(Of ActivityHistoryRecord.ahSecurityGroupMember)
            For Each rec In addedMemberList
                Dim addedMemberItem As New ActivityHistoryRecord.ahSecurityGroupMember
                addedMemberItem.ActivityHistoryID = rec.t.ActivityHistoryID
                ' .Value is reached only for rows that passed the date filter, which a null
                ' timestamp cannot satisfy.
                addedMemberItem.ActivityHistoryDateTimeUTC = rec.t.ActivityHistoryDateTimeUTC.Value
                ' Client code and data center are returned lowercased, so ABC becomes abc.
                addedMemberItem.CompanyCode = rec.tClient.ClientCode.ToLower
                addedMemberItem.SecurityGroupMember = rec.t.SecurityGroupMember
                addedMemberItem.SecurityGroupName = rec.t.SecurityGroupName
                addedMemberItem.DataCenter = rec.tClient.DataCenter.ToLower
                result.Add(addedMemberItem)
            Next

            Return result

        End Using

    End Function

End Class
End Namespace
