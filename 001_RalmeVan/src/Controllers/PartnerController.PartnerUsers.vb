' Serves a web API route that lists the client users a partner may see. The partner id comes from
' the request's Token header through TokenServices, and Validators.Partner.isValidPartner must
' accept that id with the requested code before any database work. Each user is joined to its
' client and that client's reseller, filtered on deleted flags, and copied into a PartnerUser
' model. When the current partner's MasterPartner value is False, users of resellers whose
' MasterPartner equals this partner's ID are appended after the first set.
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.authServices
Imports System.Security.Cryptography
Imports System.Web
Imports RalmeVan.Validators
Imports RalmeVan.WebApi.ActionFilters
Imports Swashbuckle.Swagger.Annotations


Namespace Controllers

Partial Public Class PartnerController
    Inherits ApiController

    <Route("Users/{PartnerCode}")>
    Public Function GetPartnerUsers(<FromUri> ByVal PartnerCode As String, <FromUri> Optional ShowDeleted As Boolean = False) As List(Of Models.Partners.PartnerUser)

        'Get Token
        Dim tokenServices As New TokenServices
        ' GetValues throws if no Token header is present, and Single throws if the header carries
        ' more than one value.
        Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

        'Check Access
        If Not Validators.Partner.isValidPartner(partnerId, PartnerCode) Then
            ' A failed access check is reported as 404, the same status as an unknown code.
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
        End If

        Using dbPR As New Data.RalmeVanDbContext

            ' Single throws if no reseller, or more than one, matches the code case-insensitively.
            Dim currentPartner = (From t In dbPR.dradario_Reseller
                                  Where t.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase)).Single

            ' Deleted flags are matched against 0 or this value. With ShowDeleted False only rows
            ' with Deleted = 0 pass. With True, rows with 0 or 1 pass, and any other value is
            ' still excluded.
            Dim deletedFlag As Integer = IIf(ShowDeleted, 1, 0)

            ' The reseller itself must be undeleted whatever ShowDeleted says. The binary If turns
            ' a Nothing result from nullable comparisons into False, so such rows are dropped.
            ' ToList runs the query while the context is still open.
            Dim users = dbPR.dradario_ClientUsers.AsNoTracking().Join(dbPR.dradario_ResellerClients.AsNoTracking(),
                                                                Function(tUser) tUser.ClientID,
                                                                Function(tClient) tClient.ID,
                                                                Function(tUser, tClient) New With {.tUser = tUser, .tClient = tClient}) _
                                                                .Join(dbPR.dradario_Reseller.AsNoTracking(),
                                                                Function(t) t.tClient.ResellerID,
                                                                Function(tReseller) tReseller.ID,
                                                                Function(J1, tReseller) New With {.tUser = J1.tUser, .tClient = J1.tClient, .tReseller = tReseller}) _
                                                                .Where(Function(J1) If(J1.tReseller.Deleted = 0 And (J1.tClient.Deleted = 0 Or J1.tClient.Deleted = deletedFlag) And (J1.tUser.Deleted = 0 Or J1.tUser.Deleted = deletedFlag) And
                                                                       J1.tReseller.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase), False)).ToList

            Dim PartnerUsers As New List(Of Models.Partners.PartnerUser)

            For Each t In users
                ' ClientCode is lowercased here, while PartnerCode keeps the reseller's stored
                ' casing.
                Dim userx As New Models.Partners.PartnerUser With {
                    .CompanyName = t.tClient.CompanyName,
                    .PartnerName = t.tReseller.CompanyName,
                    .UserName = t.tUser.UserName,
                    .CompanyCode = t.tClient.ClientCode.ToLower,
                    .PartnerCode = t.tReseller.ResellerCode,
                    .FirstName = t.tUser.FirstName,
                    .LastName = t.tUser.LastName,
                    .CreatedDateTime = t.tUser.CreatedDateTime,
                    .DeletedDateTime = t.tUser.DeletedDateTime,
                    .Deleted = t.tUser.Deleted
                }
                PartnerUsers.Add(userx)
            Next

            ' The second query ignores ShowDeleted and keeps only rows whose reseller, client and
            ' user all have Deleted = 0.
            If currentPartner.MasterPartner = False Then
                Dim userSubPartnerIDs As Integer = currentPartner.ID

                ' This selects resellers whose MasterPartner column equals the current partner's
                ' ID, whatever their own code is.
                Dim usersSub = dbPR.dradario_ClientUsers.AsNoTracking().Join(dbPR.dradario_ResellerClients.AsNoTracking(),
                                                                         Function(tUser) tUser.ClientID,
                                                                         Function(tClient) tClient.ID,
                                                                         Function(tUser, tClient) New With {.tUser = tUser, .tClient = tClient}) _
                                                                         .Join(dbPR.dradario_Reseller.AsNoTracking(),
                                                                         Function(t) t.tClient.ResellerID,
                                                                         Function(tReseller) tReseller.ID,
                                                                         Function(J1, tReseller) New With {.tUser = J1.tUser, .tClient = J1.tClient, .tReseller = tReseller}) _
                                                                         .Where(Function(J1) If(J1.tReseller.Deleted = 0 And J1.tClient.Deleted = 0 And J1.tUser.Deleted = 0 And J1.tReseller.MasterPartner = userSubPartnerIDs,
                                                                         False)).ToList

                ' Sub-partner users are appended without checking for duplicates, so a user
                ' already in the first list could appear twice.
                For Each t In usersSub
                    Dim userx As New Models.Partners.PartnerUser With {
                        .CompanyName = t.tClient.CompanyName,
                        .PartnerName = t.tReseller.CompanyName,
                        .UserName = t.tUser.UserName,
                        .CompanyCode = t.tClient.ClientCode.ToLower,
                        .PartnerCode = t.tReseller.ResellerCode,
                        .FirstName = t.tUser.FirstName,
                        .LastName = t.tUser.LastName,
                        .CreatedDateTime = t.tUser.CreatedDateTime,
                        .DeletedDateTime = t.tUser.DeletedDateTime,
                        .Deleted = t.tUser.Deleted
                    }
                    PartnerUsers.Add(userx)
                Next
            End If
            ' Returning inside Using disposes the context, which is harmless here because both
            ' result sets were materialized with ToList.
            Return PartnerUsers

        End Using
    End Function

End Class
End Namespace
