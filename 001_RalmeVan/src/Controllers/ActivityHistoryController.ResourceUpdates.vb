' Serves a Web API route that returns the resource-update activity history between two UTC
' instants for the calling partner and for resellers whose master partner it is. The partner id
' comes from the request's Token header. History rows are joined to reseller and client rows,
' filtered, ordered by id, and copied into ahResourceUpdate records with the client code and data
' center lower-cased.
Imports RalmeVan.Data
Imports System.IdentityModel.Tokens.Jwt
Imports System.Web.Http

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController

        <Route("ResourceUpdates")>
        Public Function GetResourceUpdates(<FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of ActivityHistoryRecord.ahResourceUpdate)
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' GetValues throws if no Token header is sent, and Single throws if the header carries
            ' more than one value.
            Dim authPartner As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            Using aCtx As New RalmeVanDbContext
                ' Both joins are inner joins, so history rows with no matching reseller or client
                ' are dropped. Both date bounds are inclusive, and the activity type is matched
                ' against the two update kinds ignoring case.
                Dim query = aCtx.ActivityHistories.AsNoTracking _
                .Join(aCtx.dradario_Reseller.AsNoTracking, Function(t) t.PartnerID, Function(tReseller) tReseller.ID,
                      Function(t, tReseller) New With {t, tReseller}).
                Join(aCtx.dradario_ResellerClients.AsNoTracking, Function(result) result.t.ClientID, Function(tClient) tClient.ID,
                     Function(result, tClient) New With {result.t, result.tReseller, tClient}) _
                .Where(Function(t) (t.t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.t.ActivityHistoryDateTimeUTC <= EndDateUTC) And
                           (t.tReseller.MasterPartner = authPartner Or (t.tReseller.ID = authPartner)) And
                           (t.t.ActivityType.Equals("UpdateResource", StringComparison.InvariantCultureIgnoreCase) Or
                           t.t.ActivityType.Equals("UpdateResourceRequest", StringComparison.InvariantCultureIgnoreCase))) _
                .OrderBy(Function(t) t.t.ActivityHistoryID).ToList

                Dim ResourceUpdates As New List(Of ActivityHistoryRecord.ahResourceUpdate)

                ' The query was fully loaded by ToList, so this loop does not depend on the
                ' context staying open.
                For Each result In query
                    Dim ru As New ActivityHistoryRecord.ahResourceUpdate
                    ru.ActivityHistoryID = result.t.ActivityHistoryID
                    ru.ActivityHistoryDateTimeUTC = result.t.ActivityHistoryDateTimeUTC
                    ' ToLower needs a non-null client code, and likewise the data center below.
                    ru.CompanyCode = result.tClient.ClientCode.ToLower
                    ru.ServerName = result.t.ServerName
                    ru.Source = result.t.Source
                    ru.CPU = result.t.CPU
                    ru.RAM = result.t.RAM
                    ru.PreviousCPU = result.t.PreviousCPU
                    ru.PreviousRAM = result.t.PreviousRAM
                    ru.PreviousMachineType = result.t.PreviousMachineType
                    ru.RequestedBy = result.t.RequestedBy
                    ru.ActivityType = result.t.ActivityType
                    ru.ResourcePoolName = result.t.ResourcePoolName
                    ru.DataCenter = result.tClient.DataCenter.ToLower
                    ResourceUpdates.Add(ru)
                Next

                ' Returns an empty list when no rows match.
                Return ResourceUpdates

            End Using
        End Function

    End Class

End Namespace
