' Lists deleted application services for the calling partner and any reseller whose MasterPartner
' is that partner, within an inclusive UTC date window. The partner ID comes from the request's
' Token header. Activity history rows are joined to their reseller and application service,
' filtered and ordered by history ID, then copied into ahApplicationService records.
Imports System.Web.Http
Imports RalmeVan.WebApi.ActionFilters
Imports System.Data.Entity
Imports RalmeVan.Data
Imports System.Net.Mail
Imports System.Net.Http
Imports Dapper
Imports RalmeVan.authServices


Namespace Controllers
Partial Public Class ActivityHistoryController
    Inherits ApiController
#Region "GET"
    '////////////////////////////////////////////////////////////////////////////////////////////////////
    <Route("ApplicationServices/Deleted")>
    Public Function GetApplicationServicesDeleted(<FromUri()> ByVal StartDateUTC As DateTime, <FromUri()> ByVal EndDateUTC As DateTime) As List(Of ActivityHistoryRecord.ahApplicationService)

        Dim TokenService As New TokenServices()
        ' GetValues throws if the Token header is absent, and Single throws if the header carries
        ' more than one value.
        Dim tokenPartnerID As Integer = TokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
        Dim listRecords As List(Of ActivityHistoryRecord.ahApplicationService)
        Using entity As New RalmeVanDbContext()
            Dim History = entity.ActivityHistories.AsNoTracking()
            Dim Reseller = entity.dradario_Reseller.AsNoTracking()
            ' Inner joins drop history rows with no matching reseller or application service; both
            ' date bounds are inclusive.
            Dim QueryActivity = From t In History
                                Join tReseller In Reseller On t.PartnerID Equals tReseller.ID
                                Join tApplicationService In entity.ApplicationServices.AsNoTracking() On t.ApplicationServiceId Equals tApplicationService.ApplicationServiceId
                                Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC And ((tReseller.MasterPartner = tokenPartnerID) Or (tReseller.ID = tokenPartnerID)) And t.ActivityType.Equals("DeleteApplicationService", StringComparison.InvariantCultureIgnoreCase)
                                Order By t.ActivityHistoryID
            ' ToList runs the query while the context is still open, so the mapping below works on
            ' loaded rows.
            Dim listActivityApplicationServices = QueryActivity.ToList()
            listRecords = New List(Of ActivityHistoryRecord.ahApplicationService)
            For Each item In listActivityApplicationServices
                Dim record = New ActivityHistoryRecord.ahApplicationService()
                record.ActivityHistoryID = item.t.ActivityHistoryID
                ' Value cannot fail here because a null timestamp never satisfies the date-range
                ' comparison in the query.
                record.ActivityHistoryDateTimeUTC = item.t.ActivityHistoryDateTimeUTC.Value
                record.ApplicationServiceCode = item.tApplicationService.ApplicationServiceCode.ToLower()
                record.Name = item.tApplicationService.Name
                record.DataCenter = item.tApplicationService.DataCenter.ToLower()
                record.PartnerName = item.tReseller.CompanyName
                record.PartnerCode = item.tReseller.ResellerCode
                record.DeletedBy = item.tApplicationService.DeletedBy
                ' The final DataCenter comes from the lower-cased service code and replaces the
                ' value assigned above.
                record.DataCenter = Utilities.GetApplicationServiceDataCenter(record.ApplicationServiceCode)
                listRecords.Add(record)
            Next
        End Using
        ' When no rows match, the result is an empty list rather than Nothing.
        Return listRecords
    End Function
    '////////////////////////////////////////////////////////////////////////////////////////////////////
#End Region
End Class

End Namespace
