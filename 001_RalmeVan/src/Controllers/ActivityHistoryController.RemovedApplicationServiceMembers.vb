' Serves a Web API endpoint that lists application service members removed within a UTC date
' range, for the calling partner and the partners whose master partner it is. The caller's partner
' ID comes from the Token header. Deletion entries in the activity history are then joined to
' their partner and application service rows and mapped into response records.
Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports System.Web.Http.Description
Imports Swashbuckle.Swagger.Annotations

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Get History for Application Service Members
        ''' </summary>
        <Route("ApplicationServices/RemovedMembers")>
        Public Function GetApplicationServicesMembersRemoved(<FromUri> ByVal StartDateUTC As DateTime, <FromUri> ByVal EndDateUTC As DateTime) As List(Of ActivityHistoryRecord.ahApplicationServiceMember)

            Dim results As List(Of ActivityHistoryRecord.ahApplicationServiceMember)

            Dim tokenService As New TokenServices()
            ' GetValues throws if no Token header is present, and Single throws if it is sent more
            ' than once, so a request without exactly one token fails here.
            Dim masterPartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using RalmeVanDb As New RalmeVanDbContext()

                ' Inner joins drop history rows with no matching partner or application service.
                ' Both date bounds are inclusive, and ToList runs the query before the context is
                ' disposed.
                Dim dataQueryHistory = (From t In RalmeVanDb.ActivityHistories.AsNoTracking
                                        Join tReseller In RalmeVanDb.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                                        Join tApplicationService In RalmeVanDb.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tApplicationService.ApplicationServiceId
                                        Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC And (tReseller.MasterPartner = masterPartnerID Or tReseller.ID = masterPartnerID) And t.ActivityType.Equals("DeleteApplicationServiceMember", StringComparison.InvariantCultureIgnoreCase)
                                        Order By t.ActivityHistoryID).ToList()

                ' With no matches, an empty list is returned rather than Nothing.
                results = New List(Of ActivityHistoryRecord.ahApplicationServiceMember)

                For Each historyRecord In dataQueryHistory
                    Dim applicationServiceMember As New ActivityHistoryRecord.ahApplicationServiceMember
                    applicationServiceMember.ActivityHistoryID = historyRecord.t.ActivityHistoryID
                    ' The range filter excludes rows with a null timestamp, so Value has something
                    ' to read.
                    applicationServiceMember.ActivityHistoryDateTimeUTC = historyRecord.t.ActivityHistoryDateTimeUTC.Value
                    applicationServiceMember.ApplicationServiceCode = historyRecord.tApplicationService.ApplicationServiceCode.ToLower
                    applicationServiceMember.PartnerName = historyRecord.tReseller.CompanyName
                    applicationServiceMember.PartnerCode = historyRecord.tReseller.ResellerCode
                    applicationServiceMember.CompanyCode = historyRecord.t.ApplicationServiceMemberCompanyCode
                    applicationServiceMember.Member = historyRecord.t.ApplicationServiceMember
                    ' The lookup receives the code already lowercased above.
                    applicationServiceMember.DataCenter = RalmeVan.Utilities.GetApplicationServiceDataCenter(applicationServiceMember.ApplicationServiceCode)
                    results.Add(applicationServiceMember)
                Next

            End Using

            Return results

        End Function

    End Class


End Namespace
