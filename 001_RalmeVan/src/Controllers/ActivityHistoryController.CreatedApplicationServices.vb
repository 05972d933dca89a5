' Serves a Web API GET route listing application-service creation events from the activity history
' within a UTC time window. The caller's partner id comes from the Token request header. Each
' history row is joined to its reseller and its application service, and rows are kept where the
' reseller is that partner or names it as master partner. The matches are returned as
' ahApplicationService items ordered by history id.
Imports Swashbuckle.Swagger.Annotations
Imports System.Web.Http
Imports System.Web.Http.Description
Imports System.Net.Http
Imports System.IdentityModel.Tokens.Jwt
Imports System.Web
Imports RalmeVan.Data
Imports Newtonsoft.Json.Linq
Imports System.Net.Http.Formatting
Imports System.Data.Entity
Imports System.Security.Principal
Imports RalmeVan.Utilities.ExceptionHelper
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.ActivityHistoryRecord
Imports System.Transactions

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController

#Region "ApplicationService"

        <Route("ApplicationServices/Created")>
        Public Function GetApplicationServicesCreated(<FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of ahApplicationService)
            Dim tokenServices As New authServices.TokenServices

            ' GetValues throws if the Token header is absent, and Single throws if it appears more
            ' than once, so a request without exactly one Token fails here.
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            Using _Context = New RalmeVanDbContext
                ' No-tracking queries suffice because rows are only read and copied into new
                ' objects.
                Dim _ActivityHistorys = _Context.ActivityHistories.AsNoTracking
                Dim _Resellers = _Context.dradario_Reseller.AsNoTracking
                ' This is an inner join, so history rows whose PartnerID matches no reseller are
                ' dropped.
                Dim ActivityHistory_View = _ActivityHistorys.Join(_Resellers, Function(t) t.PartnerID, Function(tReseller) tReseller.ID, Function(t, tReseller) New With {t, tReseller}) 'Trimed to bare minimums for use later
                Dim _ApplicationServices = _Context.ApplicationServices.AsNoTracking
                ' The second inner join drops rows without a matching application service. The
                ' filter includes both ends of the range, so a row stamped exactly at EndDateUTC
                ' is returned.
                Dim ActivityHistory_View_Extended = ActivityHistory_View.Join(_ApplicationServices, Function(t) t.t.ApplicationServiceId, Function(tApplicationService) tApplicationService.ApplicationServiceId, Function(t, tApplicationService) New With {t.t, t.tReseller, tApplicationService}).
                           Where(Function(t) t.t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.t.ActivityHistoryDateTimeUTC <= EndDateUTC _
                            And (t.tReseller.MasterPartner = PartnerId Or t.tReseller.ID = PartnerId) _
                            And t.t.ActivityType.Equals("CreateApplicationService", StringComparison.InvariantCultureIgnoreCase))
                ' ToList runs the query while the context is still open, so the mapping below
                ' works on rows already loaded.
                Dim result = ActivityHistory_View_Extended.OrderBy(Function(t) t.t.ActivityHistoryID).ToList

                Dim s As New List(Of ahApplicationService)
                For Each item In result
                    Dim ah As New ahApplicationService
                    ah.ActivityHistoryID = item.t.ActivityHistoryID
                    ah.ActivityHistoryDateTimeUTC = item.t.ActivityHistoryDateTimeUTC
                    ah.ApplicationServiceCode = item.tApplicationService.ApplicationServiceCode.ToLower
                    ah.Name = item.tApplicationService.Name
                    ah.DataCenter = item.tApplicationService.DataCenter.ToLower
                    ah.PartnerName = item.tReseller.CompanyName
                    ah.PartnerCode = item.tReseller.ResellerCode
                    ah.CreatedBy = item.tApplicationService.CreatedBy
                    ' DataCenter is derived from the service code already lowercased above, and
                    ' this is the value returned.
                    ah.DataCenter = Utilities.GetApplicationServiceDataCenter(ah.ApplicationServiceCode)
                    s.Add(ah)
                Next

                Return s
            End Using
        End Function

#End Region

    End Class
End Namespace
