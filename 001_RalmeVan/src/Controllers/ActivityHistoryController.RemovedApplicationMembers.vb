' Serves a Web API endpoint that lists application-service members deleted within a UTC date
' range, for the calling partner and any reseller whose master partner it is. The partner is taken
' from the request's Token header. One query joins the deletion activity rows to their reseller
' and application service. Each row is then completed by a second query for the application name
' and version, plus a data center looked up from the lowercased service code.
Imports RalmeVan.ActivityHistoryRecord
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits ApiController
        <Route("ApplicationServices/Application/RemovedMembers")>
        Public Function GetApplicationServiceApplicationMembersRemoved(<FromUri()> StartDateUTC As DateTime, <FromUri()> EndDateUTC As DateTime) As List(Of ahApplicationServiceApplicationMember)
            Dim tokenService As New TokenServices
            ' This throws unless the request carries exactly one Token header value.
            Dim PartnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Using db As New RalmeVanDbContext
                ' Both date bounds are inclusive, and the activity type is matched
                ' case-insensitively. The ordering by ActivityHistoryID is applied before ToList,
                ' so results come back in history-ID order.
                Dim qActivityHistory = (From t In db.ActivityHistories.AsNoTracking
                                        Join tReseller In db.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                                        Join tApplicationService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tApplicationService.ApplicationServiceId
                                        Where t.ActivityHistoryDateTimeUTC >= StartDateUTC _
                                        And t.ActivityHistoryDateTimeUTC <= EndDateUTC _
                                        And (tReseller.MasterPartner = PartnerId Or tReseller.ID = PartnerId) _
                                        And t.ActivityType.Equals("DeleteApplicationServiceApplicationMember", StringComparison.InvariantCultureIgnoreCase)
                                        Select t, tReseller, tApplicationService).OrderBy(Function(t) t.t.ActivityHistoryID).ToList
                Dim AppMemberList As New List(Of ahApplicationServiceApplicationMember)
                For Each ah In qActivityHistory
                    Dim AppMember = ah.t
                    Dim reseller = ah.tReseller
                    Dim appService = ah.tApplicationService
                    Dim NewAppMember = New ahApplicationServiceApplicationMember With {
                                                                                    .ActivityHistoryID = AppMember.ActivityHistoryID,
                                                                                    .ActivityHistoryDateTimeUTC = AppMember.ActivityHistoryDateTimeUTC.Value,
                                                                                    .ApplicationServiceCode = appService.ApplicationServiceCode.ToLower,
                                                                                    .PartnerName = reseller.CompanyName,
                                                                                    .PartnerCode = reseller.ResellerCode,
                                                                                    .CompanyCode = AppMember.ApplicationServiceMemberCompanyCode,
                                                                                    .Member = AppMember.ApplicationServiceMember}
                    Dim AppID = AppMember.ApplicationServiceApplicationId
                    ' This runs one extra query per history row. Single throws if the recorded
                    ' application service application has no joined application row, or has more
                    ' than one.
                    Dim tApplicationMember = (From t In db.ApplicationServiceApplications.AsNoTracking
                                              Join tApp In db.dradario_Applications.AsNoTracking On t.ApplicationID Equals tApp.id
                                              Where t.ApplicationServiceApplicationId = AppID).Single
                    NewAppMember.Application = tApplicationMember.tApp.Application
                    NewAppMember.Version = tApplicationMember.t.ApplicationVersion
                    NewAppMember.DataCenter = Utilities.GetApplicationServiceDataCenter(NewAppMember.ApplicationServiceCode)
                    AppMemberList.Add(NewAppMember)
                Next
                ' Returns an empty list when no deletions fall in the range.
                Return AppMemberList
            End Using
        End Function
    End Class

End Namespace
