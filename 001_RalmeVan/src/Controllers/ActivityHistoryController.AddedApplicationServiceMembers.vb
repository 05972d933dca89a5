' Lists the "AddApplicationServiceMember" activity history entries in a UTC date window that
' belong to the calling partner or to resellers whose master partner it is. The partner comes from
' the request's Token header. Each row is joined to its reseller and application service, loaded
' into memory, and copied into an ahApplicationServiceMember. The data center is then looked up
' from the lowercased service code.
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.WebApi.Controllers
Imports RalmeVan.Wrappers
Imports System.Web.Http
Imports System.Web.Http.Cors
Imports System.Web.Http.Description
Imports RalmeVan.Utilities
Imports System.Web.UI.WebControls
Imports RalmeVan.ActivityHistoryRecord
Imports Newtonsoft.Json
Imports System.Web.Http.Routing


Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits ApiController

        <Route("ApplicationServices/AddedMembers")>
        Public Function GetApplicationServicesMembersAdded(<FromUri> ByVal StartDateUTC As Date, <FromUri> ByVal EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahApplicationServiceMember)

            ' Get the user's token
            Dim TokenServices As New authServices.TokenServices()
            ' The request fails unless exactly one Token header is present, because Single throws
            ' on zero or several values.
            Dim token As String = Request.Headers.GetValues("Token").Single
            Dim PartnerID As Integer = TokenServices.GetPartnerId(token)

            Using _dbAuto As New RalmeVanDbContext()

                Dim QueryObj = _
                From t In _dbAuto.ActivityHistories.AsNoTracking()
                Join tReseller In _dbAuto.dradario_Reseller.AsNoTracking()
                    On t.PartnerID Equals tReseller.ID
                Join tApplicationService In _dbAuto.ApplicationServices.AsNoTracking()
                    On t.ApplicationServiceId Equals tApplicationService.ApplicationServiceId
                Where t.ActivityHistoryDateTimeUTC >= StartDateUTC _
                    And t.ActivityHistoryDateTimeUTC <= EndDateUTC _
                    And (tReseller.MasterPartner = PartnerID Or tReseller.ID = PartnerID) _
                    And t.ActivityType.Equals("AddApplicationServiceMember", StringComparison.InvariantCultureIgnoreCase)
                Order By t.ActivityHistoryID
                Select t, tReseller, tApplicationService

                ' The rows are loaded here, so the mapping loop below, including the data center
                ' helper call, runs in memory while the context is still open.
                Dim ObjList = QueryObj.ToList()

                Dim ActivityHistoryList As List(Of ActivityHistoryRecord.ahApplicationServiceMember) = New List(Of ActivityHistoryRecord.ahApplicationServiceMember)
                For Each o In ObjList
                    Dim activityHistory As New ActivityHistoryRecord.ahApplicationServiceMember
                    activityHistory.ActivityHistoryID = o.t.ActivityHistoryID
                    activityHistory.ActivityHistoryDateTimeUTC = o.t.ActivityHistoryDateTimeUTC
                    ' A null service code would throw here.
                    activityHistory.ApplicationServiceCode = o.tApplicationService.ApplicationServiceCode.ToLower
                    activityHistory.PartnerName = o.tReseller.CompanyName
                    activityHistory.PartnerCode = o.tReseller.ResellerCode
                    activityHistory.CompanyCode = o.t.ApplicationServiceMemberCompanyCode
                    activityHistory.Member = o.t.ApplicationServiceMember
                    activityHistory.DataCenter = GetApplicationServiceDataCenter(activityHistory.ApplicationServiceCode)

                    ActivityHistoryList.Add(activityHistory)
                Next

                ' If no rows match, this returns an empty list.
                Return ActivityHistoryList

            End Using

        End Function

    End Class
End Namespace
