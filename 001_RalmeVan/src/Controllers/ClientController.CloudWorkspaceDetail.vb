' Two Web API endpoints return Cloud Workspace client detail for the partner found from the
' request's Token header. Both resolve the partner through TokenServices, then build each detail
' with Helpers.Client.GetCloudWorkspaceClientDetail. The single-company route first checks
' ownership and client type and answers 404 when either check fails. The list route picks the
' partner's qualifying company codes from the database and fetches a detail for each one.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Helpers.AuditLogs
Imports RalmeVan.Models
Imports Microsoft.AspNet.Identity
Imports Swashbuckle.Swagger.Annotations
Imports System.Data.Entity
Imports System.Web.UI.WebControls
Imports RalmeVan.ApplicationMonitoring
Imports RalmeVan.ApplicationServices
Imports RalmeVan.Data
Imports RalmeVan.dapperModels
Imports RalmeVan.authServices
Imports RalmeVan.Clients
Imports RalmeVan.Helpers
Imports RalmeVan.Users
Imports RalmeVan.Validators
Namespace Controllers
Partial Public Class ClientController
    Inherits ApiController

    <Route("CloudWorkspace/Detail/{CompanyCode}")>
    Public Async Function GetCloudWorkspaceClientDetail(<FromUri> ByVal CompanyCode As String) As Task(Of CloudWorkspaceClientDetail)
        Dim ts As New TokenServices
        ' GetValues throws if the Token header is absent, and Single throws if the header appears
        ' more than once, so either case fails the request before any lookup.
        Dim partnerid = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
        Dim partnerCode = ts.GetPartnerCode(Request.Headers.GetValues("Token").Single)

        'make sure client is valid and belongs to current partner
        If Not Validators.Client.isValidPartnerCompany(partnerid, CompanyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid."))
        ' Client types above 2 count as not Cloud Workspace, so a company of type 3 gets a 404
        ' even when it belongs to this partner.
        If CInt(Helpers.Client.GetClientType(CompanyCode)) > 2 Then Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company does not have Cloud Workspace services enabled."))
        Return Await Helpers.Client.GetCloudWorkspaceClientDetail(CompanyCode, True)
    End Function


    <Route("CloudWorkspace/Detail")>
    Public Async Function GetCloudWorkspaceClientDetailed(ByVal ShowDeleted As Boolean) As Task(Of List(Of CloudWorkspaceClientDetail))
        Dim ts As New TokenServices
        Dim partnerid = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
        Dim partnerCode = ts.GetPartnerCode(Request.Headers.GetValues("Token").Single)

        Dim results As New List(Of CloudWorkspaceClientDetail)

        ' When ShowDeleted is True, the Deleted = 0 test is bypassed, so deleted reseller clients
        ' are listed too.
        Using db As New RalmeVanDbContext
            'get accounts 'belonging' to this partner
            Dim Query = From c In db.dradario_ResellerClients
                        Join cc In db.CompanyCodes On c.ClientCode Equals cc.CompanyCode1
                        Where c.ResellerID = partnerid And cc.ClientType <= CInt(ClientTypes.ClientType.CloudWorkspace) And (c.Deleted = 0 Or ShowDeleted)
                        Select c.ClientCode

            For Each CompanyCode In Query.ToList
                ' Details are awaited one by one in query order, so the result keeps that order,
                ' and a single failing company fails the whole list.
                results.Add(Await Helpers.Client.GetCloudWorkspaceClientDetail(CompanyCode, True))
            Next
        End Using
        Return results


    End Function


End Class
End Namespace
