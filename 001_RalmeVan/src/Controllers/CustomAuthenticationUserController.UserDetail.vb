' Builds a detail record for one username, limited to users whose partner is the caller's partner
' or one of its sub-partners. The partner id comes from the request's Token header, and a nonzero
' GetUserPartnerId replaces it. Names found in the identity store take their profile from
' CustomAuthenticationUsers. Other names are looked up as non-deleted client users, and their lock
' status is read from the QuadaRix SOAP service. Both branches set id, which keys the role and
' child-role lookups that fill u.roles before the record is returned.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.QuadaRix
Imports RalmeVan.Data
Imports RalmeVan.WebApi

Namespace Controllers
    Partial Public Class CustomAuthenticationUserController
        Inherits ApiController

        ''' <summary>
        ''' Gets the details for a specific RalmeVan user.
        ''' </summary>
        ''' <param name="Username">The Username (email).</param>
        ''' <returns>A User Detail object.</returns>
        <Route("{Username}")>
        Public Function GetUser(Username As String) As CustomAuthentication.CAUserDetail
            ' GetValues throws if the Token header is absent, and Single throws unless it holds
            ' exactly one value, so either case fails before any lookup.
            Dim partnerId As Integer = (New authServices.TokenServices).GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim u As New CustomAuthentication.CAUserDetail
            Using db As IdentityDbContext = New IdentityDbContext()
            Using s As UserManager(Of IdentityUser) = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(db))
            ' A nonzero GetUserPartnerId overrides the token's partner for every query below.
            If GetUserPartnerId <> 0 Then
                partnerId = GetUserPartnerId
            End If
            Using ctx As New RalmeVanDbContext()
                Dim au = s.FindByName(Username)
                Dim id As String
                If au IsNot Nothing Then
                    ' admin user
                    u.Username = au.UserName
                    u.PhoneNumber = au.PhoneNumber

                    ' The scope test accepts the caller's own partner or any partner whose
                    ' MasterPartner is the caller. For example, caller 5 matches partner 5 and
                    ' also partner 12 when 12's MasterPartner is 5.
                    Dim res = (From t In ctx.CustomAuthenticationUsers.AsNoTracking Join tPartner In ctx.dradario_Reseller.AsNoTracking On t.PartnerId Equals tPartner.ID
                               Where t.UserId = au.Id And (tPartner.ID = partnerId Or tPartner.MasterPartner = partnerId)
                               Select t, tPartner).ToList
                    ' An identity user outside the partner scope gets the same 404 as an unknown
                    ' name. Below, Single would throw rather than return 404 if more than one row
                    ' matched.
                    If res.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Username not found."))
                    u.TwoFactorEnabled = res.Single().t.TwoFactorEnabled.GetValueOrDefault(False)
                    u.TwoFactorUpdateRequired = res.Single().t.TwoFactorUpdateRequired.GetValueOrDefault(False)
                    u.Firstname = res.Single().t.Firstname.Trim
                    u.Lastname = res.Single().t.Lastname.Trim
                    u.PhoneNumber = au.PhoneNumber
                    u.ProfileImage = res.Single().t.ProfileImage
                    u.ProfileImageMimeType = res.Single().t.ProfileImageMimeType
                    u.ActiveDirectoryUser = res.Single().t.ActiveDirectoryUser
                    u.roles = New Dictionary(Of String, IEnumerable(Of String))
                    u.PartnerCode = res.Single().tPartner.ResellerCode
                    u.PartnerCompanyName = res.Single().tPartner.CompanyName
                    u.PrimaryAdmin = res.Single().t.PrimaryAdmin.GetValueOrDefault(False)
                    ' Lockout state comes from the identity store here, but from the SOAP service
                    ' in the client-user branch.
                    u.AccountLocked = s.IsLockedOut(au.Id)
                    id = au.Id
                Else

                    ' cwuser
                    Dim res = (From t In ctx.dradario_ClientUsers.AsNoTracking Join tClient In ctx.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                               Join tPartner In ctx.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tPartner.ID
                               Where t.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0 And (tPartner.ID = partnerId Or tPartner.MasterPartner = partnerId)
                               Select t, tClient, tPartner).ToList()
                    ' Client usernames are compared case-insensitively and rows with Deleted other
                    ' than 0 are skipped. The client's reseller must pass the same partner scope
                    ' test.
                    If res.Count <> 0 Then
                        ' The client user's numeric ID, turned into a string, serves as UserId in
                        ' CustomAuthenticationUsers and both role tables.
                        id = res.Single().t.ID.ToString()
                        ' No partner filter applies here, so PartnerCode and PartnerCompanyName
                        ' come from this row's partner rather than from the client's reseller
                        ' found above.
                        Dim res2 = (From t In ctx.CustomAuthenticationUsers.AsNoTracking Join tPartner In ctx.dradario_Reseller.AsNoTracking On t.PartnerId Equals tPartner.ID
                                    Where t.UserId = id
                                    Select t, tPartner).ToList()
                        If res2.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Username not found."))
                        u.TwoFactorEnabled = res2.Single().t.TwoFactorEnabled.GetValueOrDefault(False)
                        u.TwoFactorUpdateRequired = res2.Single().t.TwoFactorUpdateRequired.GetValueOrDefault(False)
                        u.Username = res.Single().t.UserName
                        u.Firstname = res.Single().t.FirstName
                        u.Lastname = res.Single().t.LastName
                        u.PhoneNumber = res.Single().t.Phone
                        u.ProfileImage = res2.Single().t.ProfileImage
                        u.ProfileImageMimeType = res2.Single().t.ProfileImageMimeType
                        ' Client users are always reported as directory users and never as primary
                        ' admin.
                        u.ActiveDirectoryUser = True
                        u.PartnerCode = res2.Single().tPartner.ResellerCode
                        u.PartnerCompanyName = res2.Single().tPartner.CompanyName
                        u.ClientCompanyCode = res.Single().tClient.ClientCode
                        u.ClientCompanyName = res.Single().tClient.CompanyName
                        u.PrimaryAdmin = False
                        u.roles = New Dictionary(Of String, IEnumerable(Of String))

                        ' Get IsLockedOut from CWWS
                        Try
                            ' If the auth token is blank, the result is unsuccessful, or any
                            ' exception occurs, AccountLocked keeps its default value.
                            Using nws As QuadaRixSoapClient = QuadaRixWS.CWManager(res.Single().tClient.ClientCode)
                            Dim Token As String = QuadaRixWS.GetAuthToken(res.Single().tClient.ClientCode)
                            If Not String.IsNullOrWhiteSpace(Token) Then
                                Dim cwu As UserReturnValues = nws.GetUser(Token, res.Single().tClient.ClientCode, res.Single().t.UserName, Nothing)
                                nws.Close()
                                If cwu.CommandSuccessful Then
                                    u.AccountLocked = cwu.User.isUserAccountLocked
                                End If
                            End If
                            End Using
                        Catch ex As Exception

                        End Try
                    Else
                        ' A name missing from both the identity store and the scoped client users
                        ' gets 404.
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Username not found."))
                    End If
                End If

                ' Parent roles for id are ordered by their untrimmed name, so that order decides
                ' which entry wins in the duplicate check below.
                Dim c = (From t In ctx.CustomAuthenticationUserRoles.AsNoTracking Join t2 In ctx.CustomAuthenticationRoles.AsNoTracking On t.CustomAuthenticationRoleId Equals t2.CustomAuthenticationRoleId
                         Where t.UserId = id).OrderBy(Function(t2) t2.t2.RoleName).ToList
                For Each role In c
                    ' Only child roles held by this user and belonging to the current parent role
                    ' are collected, as trimmed names. A parent role with none still gets an empty
                    ' list.
                    Dim r = (From t In ctx.CustomAuthenticationUserChildRoles.AsNoTracking Join t2 In ctx.CustomAuthenticationChildRoles.AsNoTracking On t.CustomAuthenticationChildRoleId Equals t2.CustomAuthenticationChildRoleId
                             Where t.UserId = id And t2.CustomAuthenticationRoleId = role.t.CustomAuthenticationRoleId
                             ).Select(Function(t2) t2.t2.RoleName.Trim).ToList
                    ' Two role names that match after trimming keep only the first one's child
                    ' list.
                    If Not u.roles.ContainsKey(role.t2.RoleName.Trim) Then u.roles.Add(role.t2.RoleName.Trim, r)
                Next
            End Using
            End Using
            End Using
            ' The contexts and user manager are disposed before u returns, and u holds only copied
            ' values and materialized lists.
            Return u
        End Function

    End Class
End Namespace
