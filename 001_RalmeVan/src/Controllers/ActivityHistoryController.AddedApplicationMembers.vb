' Returns a partner's log of members added to application services for a date range, for an HTTP
' GET on the route below. The partner comes from the request's Token header, and the whole query
' is limited to that partner and the partners under it. Matching activity rows are loaded first.
' Each row is then copied into a flat record, which also gets the application name, version and
' data center for that row.
Imports RalmeVan.ActivityHistoryRecord
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.Utilities
Imports RalmeVan.WebApi.ActionFilters
Imports System.Data.Entity
Imports System.Linq.Dynamic
Imports System.Web.Http

Namespace Controllers
    Partial Public Class ActivityHistoryController
        Inherits System.Web.Http.ApiController

        <Route("ApplicationServices/Application/AddedMembers")>
        Public Function GetApplicationServiceApplicationMembersAdded(<FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of ahApplicationServiceApplicationMember)
            Dim partnerID As Integer
            Dim tokenServices As New TokenServices()
            ' Single requires the Token header to carry exactly one value; otherwise it throws
            ' before any database work.
            partnerID = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db As New RalmeVanDbContext()
                ' Both bounds are inclusive, and inner joins drop activity rows with no matching
                ' reseller or application service. With partnerID 5, a row passes if its
                ' reseller's ID is 5 or that reseller's MasterPartner is 5. ToList loads all rows
                ' before the loop, so the per-row queries below don't run while this reader is
                ' open.
                Dim applicationServices = (From t In db.ActivityHistories.AsNoTracking()
                                           Join tReseller In db.dradario_Reseller.AsNoTracking() On t.PartnerID Equals tReseller.ID
                                           Join tApplicationService In db.ApplicationServices.AsNoTracking() On t.ApplicationServiceId Equals tApplicationService.ApplicationServiceId
                                           Where t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC And
                                               (tReseller.MasterPartner = partnerID Or tReseller.ID = partnerID) And
                                               t.ActivityType.Equals("AddApplicationServiceApplicationMember", StringComparison.InvariantCultureIgnoreCase)
                                           Order By t.ActivityHistoryID).ToList

                Dim returnData As New List(Of ahApplicationServiceApplicationMember)
                For Each x In applicationServices
                    Dim y As New ahApplicationServiceApplicationMember()
                    y.ActivityHistoryID = x.t.ActivityHistoryID
                    ' Rows with a null time fail the SQL date comparison above, so Value is only
                    ' read on rows that have a time.
                    y.ActivityHistoryDateTimeUTC = x.t.ActivityHistoryDateTimeUTC.Value
                    y.ApplicationServiceCode = x.tApplicationService.ApplicationServiceCode.ToLower()
                    y.PartnerName = x.tReseller.CompanyName
                    y.PartnerCode = x.tReseller.ResellerCode
                    y.CompanyCode = x.t.ApplicationServiceMemberCompanyCode
                    y.Member = x.t.ApplicationServiceMember

                    Dim applicationServiceApplicationId = x.t.ApplicationServiceApplicationId
                    ' Runs one extra query per activity row, and Single throws unless exactly one
                    ' joined application row exists for that ID.
                    Dim applicationRow = (From t In db.ApplicationServiceApplications.AsNoTracking()
                                          Join tApp In db.dradario_Applications.AsNoTracking() On t.ApplicationID Equals tApp.id
                                          Where t.ApplicationServiceApplicationId = applicationServiceApplicationId).Single()

                    y.Application = applicationRow.tApp.Application
                    y.Version = applicationRow.t.ApplicationVersion
                    ' Passes the lower-cased code set above, not the stored casing.
                    y.DataCenter = GetApplicationServiceDataCenter(y.ApplicationServiceCode)

                    returnData.Add(y)
                Next

                Return returnData
            End Using
        End Function

    End Class
End Namespace
