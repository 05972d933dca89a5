' Serves a Web API GET that returns server-creation activity within a UTC time window, limited to
' the calling partner and the partners whose master partner it is. The partner id comes from the
' request's Token header; activity history is then joined to reseller and client rows, filtered,
' ordered by activity id and copied into ahServer records.
Imports System.Web.Http
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.Data


Namespace Controllers
Partial Public Class ActivityHistoryController
    Inherits ApiController


#Region "Supporting Methods"

#End Region

#Region "GET"

    <Route("Server/Created")>
    Function GetCreatedServers(<FromUri> ByVal StartDateUTC As DateTime, <FromUri> ByVal EndDateUTC As DateTime) As List(Of ActivityHistoryRecord.ahServer)


        Dim ts As New authServices.TokenServices
        ' GetValues throws when the Token header is absent, and Single throws when it carries more
        ' than one value.
        Dim PartnerId = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())

        Using db As New RalmeVanDbContext
            ' Both joins are inner joins, so activity rows without a matching reseller or client
            ' are left out; both ends of the date range are inclusive.
            Dim q1 = From t In db.ActivityHistories.AsNoTracking
                     Join tReseller In db.dradario_Reseller.AsNoTracking
                        On t.PartnerID Equals tReseller.ID
                     Join tClient In db.dradario_ResellerClients.AsNoTracking
                        On t.ClientID Equals tClient.ID
                     Where t.ActivityHistoryDateTimeUTC >= StartDateUTC AndAlso t.ActivityHistoryDateTimeUTC <= EndDateUTC _
                        AndAlso (tReseller.MasterPartner = PartnerId OrElse tReseller.ID = PartnerId) _
                        AndAlso (t.ActivityType.Equals("CreateServer", StringComparison.InvariantCultureIgnoreCase) OrElse t.ActivityType.Equals("CreateServerRequest", StringComparison.InvariantCultureIgnoreCase))
            ' ToList runs the query while the context is still open, in ascending activity id
            ' order.
            Dim d = q1.OrderBy(Function(q) q.t.ActivityHistoryID).ToList()
            Dim result = New List(Of ActivityHistoryRecord.ahServer)

            For Each c In d
                Dim s As New ActivityHistoryRecord.ahServer

                s.ActivityHistoryID = c.t.ActivityHistoryID
                s.ActivityHistoryDateTimeUTC = c.t.ActivityHistoryDateTimeUTC
                s.CompanyCode = c.tClient.ClientCode.ToLower

                ' A missing CPU or RAM value becomes 0, so the caller cannot tell it apart from a
                ' real zero.
                s.CPU = c.t.CPU.GetValueOrDefault(0)
                s.RAM = c.t.RAM.GetValueOrDefault(0)
                s.MachineType = c.t.MachineType
                s.ServerName = c.t.ServerName
                s.Source = c.t.Source
                s.ActivityType = c.t.ActivityType
                s.HyperVisorTemplateName = c.t.HyperVisorTemplateName
                s.RequestedBy = c.t.RequestedBy
                s.ServerRole = c.t.ServerRole
                s.StorageType = c.t.StorageType
                s.DataCenter = c.tClient.DataCenter.ToLower


                result.Add(s)
            Next

            Return result
        End Using

    End Function

#End Region

End Class
End Namespace
