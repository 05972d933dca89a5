' Lists one data center's client groups that belong to the calling partner or to partners under
' it. The partner is read from the Token header and must be valid for the data center before the
' remote service is contacted. Each group from the service is kept only when a local
' reseller-client record, not marked deleted, links its company code to that partner and data
' center. Each result entry takes its names from both the local record and the service.
Imports System.Collections.Generic
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure
Imports System.Linq
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Models.Shared
Imports RalmeVan.Models.Partners
Imports System.Web.Http.ModelBinding
Imports System.Linq.Dynamic
Imports RalmeVan.authServices
Imports RalmeVan.Validators
Imports RalmeVan.Constants
Imports System.Transactions
Imports System.ServiceModel

Namespace Controllers
    Partial Public Class PartnerController
        Inherits ApiController

        ''' <summary>
        ''' Retrieves Client Groups for the specified data center
        ''' </summary>
        ''' <param name="DataCenter"></param>
        ''' <param name="IncludeSubpartnerGroups"></param>
        ''' <returns></returns>
        ''' <exception cref="HttpResponseException"></exception>
        <Route("Groups/{DataCenter}")>
        Public Function GetDataCenterPartnerGroups(<FromUri> DataCenter As String, <FromUri> IncludeSubpartnerGroups As Boolean) As List(Of PartnerDataCenterGroup)
            Dim tokenServ As New TokenServices()
            ' GetValues throws without a Token header, and Single throws unless exactly one value
            ' was sent.
            Dim partnerId = tokenServ.GetPartnerId((Request.Headers.GetValues("Token")).Single())

            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center is not valid."))
            End If

            ' Created outside Try so the Catch can abort it after any later failure.
            Dim dcManagerService = QuadaRixWS.CWManager2(DataCenter)
            Try
            Dim authToken = QuadaRixWS.GetAuthToken2(DataCenter)

            Dim clientGroups = dcManagerService.GetAllClientGroups(authToken)
            ' Closed before the database loop so the service connection is not held during the
            ' queries.
            dcManagerService.Close()

            Dim groups As New List(Of PartnerDataCenterGroup)

            Using dbContext As New RalmeVanDbContext()
                For Each clientGroup In clientGroups
                    'We only want groups that match a provisioned partner.
                    Dim record = (From t In dbContext.dradario_ResellerClients.AsNoTracking()
                                  Join tPartner In dbContext.dradario_Reseller.AsNoTracking() On t.ResellerID Equals tPartner.ID
                                  Where t.ClientCode.Equals(clientGroup.CompanyCode, StringComparison.InvariantCultureIgnoreCase) And (tPartner.ID = partnerId Or tPartner.MasterPartner = partnerId) And t.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList()
                    ' A record matches when code and data center are equal ignoring case, and its
                    ' reseller is the caller or has the caller as MasterPartner.
                    If record.Count = 0 Then
                        Continue For
                    Else
                        ' Single throws when several rows match, so duplicates abort the client
                        ' and rethrow; a Deleted value of 1 skips the group.
                        If record.Single().t.Deleted = 1 Then
                            Continue For
                        End If
                    End If
                    Dim group As New PartnerDataCenterGroup()
                    group.CompanyCode = clientGroup.CompanyCode
                    group.CompanyName = record.Single().t.CompanyName
                    group.GroupName = clientGroup.Name
                    group.PartnerCode = record.Single().tPartner.ResellerCode
                    group.PartnerName = record.Single().tPartner.CompanyName
                    groups.Add(group)
                Next
            End Using

            Return groups
            Catch
                dcManagerService.Abort()
                Throw
            End Try
        End Function

    End Class
End Namespace
