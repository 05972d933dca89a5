' Handles a PUT that lets the calling partner update one of its sub partners, identified by code
' in the URI, from a body of new values. The caller's partner ID comes from the Token header, then
' the body is checked field by field and each requested data center must be one configured for the
' caller. Only after every check passes does it overwrite the sub partner's stored fields and
' replace its data center rows. All changes are committed by one SaveChanges, and the response
' echoes the submitted body.
Imports RalmeVan.Data
Imports RalmeVan.authServices
Imports System.Data.Entity
Imports RalmeVan.QuadaRix_WSSoapClient
Imports RalmeVan.QuadaRix
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http
Imports System.Net
Imports System.Net.Http
Imports System.Net.Mail
Imports System

Namespace Controllers
    Partial Public Class PartnerController
        Inherits ApiController

        ''' <summary>
        ''' This updates a Sub Partner
        ''' </summary>
        ''' <param name="SubPartnerCode">Unique Sub Partner Code</param>
        ''' <param name="UpdatedPartner">Sub Partner Updated Data</param>
        ''' <returns>An HTTP Response Message</returns>
        <Route("SubPartner/{SubPartnerCode}")>
        <ReadWriteAccess>
        Public Function PutSubPartner(<FromUri()> ByVal SubPartnerCode As String, <FromBody()> ByVal UpdatedPartner As Models.Partners.UpdatedSubPartner)
            ' Resolve the partner ID from the token.
            Dim LocalServiceToken As New TokenServices()
            ' GetValues throws when no Token header is present, and Single throws unless the
            ' header carries exactly one value.
            Dim PartnerID As Integer = LocalServiceToken.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Verify that the data is there.
            If UpdatedPartner Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Missing partner data."))
            If String.IsNullOrWhiteSpace(SubPartnerCode) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("SubPartnerCode is required."))
            ' Runs before the field rules, so a bad sub partner code is reported even when other
            ' fields are also blank.
            If Not Validators.Partner.isValidSubPartner(PartnerID, SubPartnerCode) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested sub partner is not valid."))
            ' Each check returns on the first blank field, so one request reports at most one
            ' error; Address2, logos, mime types, MinimumClientCWUsers and DataCenters have no
            ' check here.
            If String.IsNullOrWhiteSpace(UpdatedPartner.Address1) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Address1 is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.City) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("City is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.CompanyName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CompanyName is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.ContactEmailAddress) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactEmailAddress is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.ContactFirstName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactFirstName is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.ContactLastName) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ContactLastName is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.Country) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Country is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.UpdatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.Phone) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Phone is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.State) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("State is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.WebSite) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("WebSite is required."))
            If String.IsNullOrWhiteSpace(UpdatedPartner.Zip) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Zip is required."))

            Using DBContext As New RalmeVanDbContext
                ' First make sure the database submitted DCs are valid and configured.
                Dim ValidDCs = From t In DBContext.cwbradeza_ResellerConfiguredDataCenter Where t.ResellerID = PartnerID
                If UpdatedPartner.DataCenters.Count <> 0 Then
                    For Each cDC In UpdatedPartner.DataCenters
                        ' The match ignores case, so a requested "EU1" is accepted when "eu1" is
                        ' configured.
                        If (From f In ValidDCs Where f.DataCenterCode.Equals(cDC, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault Is Nothing Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid data center was specified."))
                        End If
                    Next
                End If

                ' Single requires exactly one non-deleted reseller with this code, matched
                ' case-insensitively; none or several raise an exception instead of returning a
                ' response.
                Dim Reseller = (From t In DBContext.dradario_Reseller Where t.ResellerCode.Equals(SubPartnerCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = False).Single

                ' Now that we know who we are going to use, let's refresh the data.

                Reseller.Address1 = UpdatedPartner.Address1
                ' Optional values are copied without checks, so a blank or missing Address2 or
                ' logo replaces whatever was stored.
                Reseller.Address2 = UpdatedPartner.Address2
                Reseller.City = UpdatedPartner.City
                Reseller.CompanyName = UpdatedPartner.CompanyName
                Reseller.ContactEmailAddress = UpdatedPartner.ContactEmailAddress
                Reseller.ContactFirstName = UpdatedPartner.ContactFirstName
                Reseller.ContactLastName = UpdatedPartner.ContactLastName
                Reseller.Country = UpdatedPartner.Country
                Reseller.Logo = UpdatedPartner.Logo
                Reseller.LogoMimeType = UpdatedPartner.LogoMimeType
                Reseller.CWClientLogo = UpdatedPartner.CWClientLogo
                Reseller.CWClientLogoMimeType = UpdatedPartner.CWClientLogoMimeType
                Reseller.ModifiedBy = UpdatedPartner.UpdatedBy
                ' The timestamp is set on the server in UTC, not taken from the body.
                Reseller.ModifiedDateTime = DateTime.UtcNow
                Reseller.NewCWMinimumUsers = UpdatedPartner.MinimumClientCWUsers
                Reseller.Phone = UpdatedPartner.Phone
                Reseller.State = UpdatedPartner.State
                Reseller.Website = UpdatedPartner.WebSite
                Reseller.Zip = UpdatedPartner.Zip

                ' Remove any existing DCs configured.
                Dim OldDCs = From t In DBContext.cwbradeza_ResellerConfiguredDataCenter Where t.ResellerID = Reseller.ID
                ' The list is replaced outright: rows keyed by the sub partner's own ID are
                ' removed, so an empty DataCenters list leaves it with none. Removals stay pending
                ' until SaveChanges.
                If OldDCs.Count > 0 Then DBContext.cwbradeza_ResellerConfiguredDataCenter.RemoveRange(OldDCs)

                ' Add the DCs if any.
                For Each tDC In UpdatedPartner.DataCenters
                    Dim tNewDC As New cwbradeza_ResellerConfiguredDataCenter
                    ' Codes are stored lower-cased, so "EU1" is saved as "eu1". A code listed
                    ' twice in the request produces two rows.
                    tNewDC.DataCenterCode = tDC.ToLower
                    tNewDC.ResellerID = Reseller.ID
                    DBContext.cwbradeza_ResellerConfiguredDataCenter.Add(tNewDC)
                Next

                ' Field updates, removals and inserts are committed together here. Every earlier
                ' return happens before this point, so a rejected request changes nothing.
                DBContext.SaveChanges()

                ' Returns the request body as received, not the stored entity, so data center
                ' codes come back in their submitted case.
                Return Request.CreateResponse(HttpStatusCode.OK, UpdatedPartner)
            End Using
        End Function

    End Class
End Namespace
