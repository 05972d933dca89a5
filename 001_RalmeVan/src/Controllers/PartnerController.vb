' Serves GET Partner/{PartnerCode} by reading the caller's partner id from the Token header,
' rejecting codes that fail validation for that id with a 404, and returning the first matching
' partner's details.
Imports RalmeVan.authServices
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers
<RalmeVan.WebApi.ActionFilters.AuthorizationRequired>
<RoutePrefix("Partner")>
Partial Public Class PartnerController
    Inherits System.Web.Http.ApiController

    <Route("{PartnerCode}")>
    <RalmeVan.WebApi.ActionFilters.MasterPartnerAccess()> Public Function GetPartner(<FromUri()> PartnerCode As String) As RalmeVan.Models.Partners.Partner

        Dim ts As New TokenServices()
        ' GetValues throws when no Token header is sent, and Single throws when more than one is
        ' sent.
        Dim pId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
        If Not RalmeVan.Validators.Partner.isValidPartner(pId, PartnerCode) Then _
           Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound, "The requested partner code is not valid."))

        ' First throws if no details come back.
        Return Utilities.GetPartnerDetails(0, PartnerCode).First()

    End Function

End Class
End Namespace
