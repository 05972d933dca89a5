' Serves a web API endpoint that lists the users of a partner's client companies in one data
' center. The caller's partner ID comes from the request's Token header, and the data center is
' checked against that partner before any query runs. A joined query over users, clients and
' partners is then flattened into BasePartnerUser rows. When IncludeSubpartnerUsers is set, a
' second query of the same shape adds users of partners whose MasterPartner is the caller,
' appended after the caller's own users.
Imports RalmeVan.AutoTraderBuyFormService
Imports RalmeVan.Data
Imports RalmeVan.Models.Partners
Imports RalmeVan.Validators
Imports System.Data.Entity
Imports System.Linq.Expressions
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers

    Partial Public Class PartnerController
        Inherits System.Web.Http.ApiController

        <Route("Users/{DataCenter}")>
        Function GetDataCenterPartnerUsers(<FromUri> ByVal DataCenter As String, <FromUri> ByVal IncludeSubpartnerUsers As Boolean) As List(Of BasePartnerUser)
            Dim Service As New authServices.TokenServices
            ' GetValues throws if the Token header is absent, and Single throws if it was sent
            ' more than once, so the request fails before any database work.
            Dim PartnerId As Integer = Service.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' An unknown or foreign data center ends the request with a 404 response carrying a
            ' message, not an empty list.
            If Not Validators.Partner.isValidPartnerDataCenter(PartnerId, DataCenter) Then
                Throw New Web.Http.HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The supplied data center is not valid."))
            End If

            Using _RalmeVan As New RalmeVanDbContext
                ' Single throws when no partner row has this ID. Only the ID of the loaded partner
                ' is read later, by the sub-partner query.
                Dim _partner As dradario_Reseller = _RalmeVan.dradario_Reseller.Single(Function(t) t.ID = PartnerId)

                ' Each user row is kept only when its client and that client's partner also have
                ' Deleted equal to 0. The client's data center must match the requested one,
                ' compared ignoring case. AsNoTracking fits here because the rows are only read
                ' and copied.
                Dim _results = (From tUser In _RalmeVan.dradario_ClientUsers.AsNoTracking
                               Join tClient In _RalmeVan.dradario_ResellerClients.AsNoTracking On tUser.ClientID Equals tClient.ID
                               Join tReseller In _RalmeVan.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tReseller.ID
                               Where tReseller.Deleted = 0 And tClient.Deleted = 0 And tUser.Deleted = 0 And tReseller.ID = PartnerId And tClient.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList

                Dim _response As New List(Of BasePartnerUser)

                For Each _result In _results
                    Dim _user = New BasePartnerUser

                    _user.CompanyName = _result.tClient.CompanyName
                    _user.PartnerName = _result.tReseller.CompanyName
                    _user.UserName = _result.tUser.UserName
                    ' The company code is lowercased, but the partner code is copied as stored. A
                    ' null ClientCode would make ToLower throw.
                    _user.CompanyCode = _result.tClient.ClientCode.ToLower
                    _user.PartnerCode = _result.tReseller.ResellerCode
                    _user.FirstName = _result.tUser.FirstName
                    _user.LastName = _result.tUser.LastName

                    _response.Add(_user)
                Next

                If IncludeSubpartnerUsers Then
                    '-Add Subpartner Users
                    Dim _partnerId As Integer = _partner.ID

                    ' This query differs from the first only in filtering on MasterPartner instead
                    ' of ID. It returns users of partners that report to the caller, under the
                    ' same deleted-flag and data-center rules.
                    Dim _subPartnerResults = (From tUser In _RalmeVan.dradario_ClientUsers.AsNoTracking
                               Join tClient In _RalmeVan.dradario_ResellerClients.AsNoTracking On tUser.ClientID Equals tClient.ID
                               Join tReseller In _RalmeVan.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tReseller.ID
                               Where tReseller.Deleted = 0 And tClient.Deleted = 0 And tUser.Deleted = 0 And tReseller.MasterPartner = _partnerId And tClient.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList

                    For Each _result In _subPartnerResults
                        Dim _user = New BasePartnerUser

                        _user.CompanyName = _result.tClient.CompanyName
                        _user.PartnerName = _result.tReseller.CompanyName
                        _user.UserName = _result.tUser.UserName
                        _user.CompanyCode = _result.tClient.ClientCode.ToLower
                        _user.PartnerCode = _result.tReseller.ResellerCode
                        _user.FirstName = _result.tUser.FirstName
                        _user.LastName = _result.tUser.LastName

                        _response.Add(_user)
                    Next
                End If

                ' Callers receive the caller's own users first, then sub-partner users. Rows are
                ' neither sorted nor de-duplicated.
                Return _response
            End Using
        End Function

    End Class

End Namespace
