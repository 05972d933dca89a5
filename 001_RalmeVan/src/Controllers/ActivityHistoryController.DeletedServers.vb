' Serves a Web API route that returns server deletion activity for a UTC date window, limited to
' the caller's partner scope. The Token header is resolved to a partner ID. That ID filters
' activity history joined to reseller and client rows. Matching rows are then copied into ahServer
' records in ActivityHistoryID order.
Imports System.Data.Entity
Imports System.Web.Http
Imports System.Linq.Dynamic
Imports System.Net.Http
Imports System.Web.Http.Cors
Imports Dapper
Imports RalmeVan.Data
Imports System.Web.Http.Description
Imports RalmeVan.authServices
Imports RalmeVan.Agent
Imports System.ComponentModel.DataAnnotations

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController


#Region "Deleted items for reports"
#Region "Deleted Servers"
        ''' <summary>
        ''' Get Deleted Servers
        ''' </summary>
        ''' <param name="StartDateUTC"></param>
        ''' <param name="EndDateUTC"></param>
        ''' <returns></returns>
        ''' <remarks>New endpoint for single activity report query</remarks>
        <Route("Server/Deleted")>
        Function GetDeletedServers(<FromUri> ByVal StartDateUTC As Date, <FromUri> ByVal EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahServer)
            Dim result As List(Of ActivityHistoryRecord.ahServer)
            Dim masterPartnerID As Integer
            Dim ts As New TokenServices
            ' The request must carry exactly one Token value; Single throws when the header holds
            ' several.
            masterPartnerID = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

            Using ctx As New RalmeVanDbContext
                ' Both date bounds are inclusive. A row qualifies when its reseller is the
                ' caller's partner or has that partner as MasterPartner. Inner joins drop history
                ' rows lacking a matching reseller or client.
                Dim ahList = (From t In ctx.ActivityHistories.AsNoTracking
                             Join tReseller In ctx.dradario_Reseller.AsNoTracking On t.PartnerID Equals tReseller.ID
                             Join tClient In ctx.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                             Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC And (tReseller.MasterPartner = masterPartnerID Or tReseller.ID = masterPartnerID) _
                                And (t.ActivityType.Equals("DeleteServer", StringComparison.InvariantCultureIgnoreCase) Or t.ActivityType.Equals("DeleteServerRequest", StringComparison.InvariantCultureIgnoreCase))
                             Order By t.ActivityHistoryID).ToList()
                result = New List(Of ActivityHistoryRecord.ahServer)
                For Each ah In ahList
                    Dim ahs As New ActivityHistoryRecord.ahServer
                    With ah
                        ahs.ActivityHistoryID = .t.ActivityHistoryID
                        ' Value is read directly because the date-range comparison already
                        ' excludes rows whose timestamp is null.
                        ahs.ActivityHistoryDateTimeUTC = .t.ActivityHistoryDateTimeUTC.Value
                        ' Company code and data center are both returned in lower case.
                        ahs.CompanyCode = .tClient.ClientCode.ToLower
                        ahs.ServerName = .t.ServerName
                        ahs.Source = .t.Source
                        ahs.ActivityType = .t.ActivityType
                        ahs.RequestedBy = .t.RequestedBy
                        ahs.DataCenter = .tClient.DataCenter.ToLower()
                    End With
                    result.Add(ahs)
                Next
            End Using

            ' Returns an empty list, not Nothing, when no rows match.
            Return result

        End Function


#End Region
#End Region
    End Class
End Namespace
