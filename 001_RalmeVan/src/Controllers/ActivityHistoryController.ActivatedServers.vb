' Returns the server-activation activity entries in a UTC date range that belong to the caller's
' partner or to any partner whose master partner is the caller. The partner ID is resolved from
' the request token, the activity rows are joined to reseller and client rows and filtered in one
' query, and each match is copied into an output record.
Imports System.Web.Http
Imports RalmeVan.Data
Imports System.Web.Http.Description
Imports System.Web.Http.Routing
Imports System.Web.Http.ValueProviders
Imports RalmeVan.authServices

Namespace Controllers

Partial Public Class ActivityHistoryController
    Inherits System.Web.Http.ApiController

#Region "API Methods"

    <Route("Server/Activated")>
    Public Function GetActivatedServers(<FromUri()> ByVal StartDateUTC As Date, <FromUri()> ByVal EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahActivatedServer)
        Dim tokenService As New TokenServices
        ' Single fails unless exactly one Token header value is present.
        Dim authUserPartnerID = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
        Using _dbAPI As New RalmeVanDbContext
            Dim result As New List(Of ActivityHistoryRecord.ahActivatedServer)
            ' The inner joins drop any activity whose partner or client row is missing. Both date
            ' bounds are inclusive.
            Dim records = (From t In _dbAPI.ActivityHistories.AsNoTracking
                           Join tReseller In _dbAPI.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                           Join tClient In _dbAPI.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                           Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And
                                 t.ActivityHistoryDateTimeUTC <= EndDateUTC And
                                 (tReseller.MasterPartner = authUserPartnerID Or
                                  tReseller.ID = authUserPartnerID) And
                                 t.ActivityType.Equals("ServerActivated", StringComparison.InvariantCultureIgnoreCase)
                           Order By t.ActivityHistoryID).ToList
            For Each rec In records
                Dim activity As New ActivityHistoryRecord.ahActivatedServer
                activity.ActivityHistoryID = rec.t.ActivityHistoryID
                ' Value cannot be empty here, because a null timestamp fails the date-range
                ' filter.
                activity.ActivityHistoryDateTimeUTC = rec.t.ActivityHistoryDateTimeUTC.Value
                ' Company code and data center are returned in lower case, whatever case is
                ' stored.
                activity.CompanyCode = rec.tClient.ClientCode.ToLower
                activity.ServerName = rec.t.ServerName
                activity.ActivityType = rec.t.ActivityType
                activity.DataCenter = rec.tClient.DataCenter.ToLower
                result.Add(activity)
            Next
            Return result
        End Using
    End Function

#End Region

End Class

End Namespace
