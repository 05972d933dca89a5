' Issues authentication tokens over HTTP to callers that the request pipeline has already
' authenticated with basic credentials. AcquireToken reads the caller's identity from the thread
' principal and loads the caller's ASP.NET Identity roles. It then uses the optional PartnerCode
' header and those roles to decide which partner, if any, the token is scoped to, checking codes
' against reseller, API user and data-center provisioning rows. Every accepted path ends in
' GetAuthToken, which asks TokenServices for a token and returns it in response headers.
' Rejections are thrown as HttpResponseException with a 401 or 404, and invalid codes are also
' written to APIUsersLog.
Imports RalmeVan.authServices
Imports System.Net.Http.Formatting
Imports System.Net
Imports System.Web.Http
Imports System.Threading
Imports System.Web
Imports RalmeVan.Data
Imports RalmeVan.Entities.Models
Imports System.ServiceModel
Imports RalmeVan.Models
Imports System.Web.Http.Cors
Imports RalmeVan.WebApi.Filters
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports System.Security.Claims
Imports System.Data.Entity
Imports RalmeVan.Dtos
Imports System.IdentityModel.Tokens.JWT
Imports System.Web.Http.Description

Namespace Controllers
    ''' <summary>
    ''' AcquireToken only issues a token when Thread.CurrentPrincipal holds an authenticated
    ''' BasicAuthenticationIdentity, so whatever sets that principal has to run before the action
    ''' body.
    ''' </summary>
    <ApiAuthenticationFilter>
    <RoutePrefix("Authenticate")>
    Public Class AuthenticateController
        Inherits ApiController


        ''' <summary>
        ''' The empty route template maps the action to the bare Authenticate prefix. With no verb
        ''' attribute and a name that does not start with an HTTP verb, Web API serves it for POST.
        ''' </summary>
        <Route>
        Public Function AcquireToken() As HttpResponseMessage
            Dim partnerCode As String
            ' Reused as the out target for both header lookups, so after the
            ' DataCenterProvisioningCode lookup it no longer holds the PartnerCode values.
            Dim headerValues As IEnumerable(Of String) = Nothing
            Dim DataCenterProvisioningCode As String
            ' A request with no authenticated principal, or whose identity is not a
            ' BasicAuthenticationIdentity, skips everything and falls through to the generic 401
            ' at the end.
            If Not Thread.CurrentPrincipal Is Nothing AndAlso Thread.CurrentPrincipal.Identity.IsAuthenticated Then
                Dim basicAuthenticationIdentity = TryCast(Thread.CurrentPrincipal.Identity, BasicAuthenticationIdentity)
                If Not basicAuthenticationIdentity Is Nothing Then
                    Dim fuserID As String = basicAuthenticationIdentity.UserId
                    Dim roleList As IList(Of String)
                    ' Roles are read through a short-lived Identity store whose contexts are
                    ' disposed before any business data is queried, so roleList is the only thing
                    ' carried forward.
                    Using identityContext As New IdentityDbContext()
                        Using userStore = New UserStore(Of IdentityUser)(identityContext)
                            Using manager = New UserManager(Of IdentityUser)(userStore) With {
                                .DefaultAccountLockoutTimeSpan = TimeSpan.FromMinutes(30),
                                .MaxFailedAccessAttemptsBeforeLockout = 5
                            }
                                roleList = manager.GetRoles(fuserID)
                            End Using
                        End Using
                    End Using
                    Using entityContext As RalmeVanDbContext = New RalmeVanDbContext
                        Dim reseller As dradario_Reseller
                        Dim DistributorId As Integer
                        Dim PartnerId As Integer
                        Dim DataCenterProvisioning As Data.DataCenterProvisioning
                        ' A header that is present but holds more than one value makes Single
                        ' throw, which surfaces as a server error rather than a 401 or 404.
                        If Request.Headers.TryGetValues("PartnerCode", headerValues) Then
                            partnerCode = headerValues.Single()
                            If Not String.IsNullOrWhiteSpace(partnerCode) Then
                                ' With a code, role precedence is Admin, PartnerAPIUser,
                                ' Distributor, then DataCenterProvisioning, and the first role
                                ' found decides which reseller rows the code may match. For
                                ' example, a user in both Admin and PartnerAPIUser who sends
                                ' PartnerCode X is checked against every non-deleted reseller, not
                                ' just their own partner tree.
                                If roleList.Contains("Admin") = False AndAlso roleList.Contains("PartnerAPIUser") = False _
                                    AndAlso roleList.Contains("Distributor") = False AndAlso roleList.Contains("DataCenterProvisioning") = False Then
                                    Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                        HttpStatusCode.Unauthorized,
                                                                        "The user is not a member of a valid role to access the API."))
                                Else

                                    ' Admins may scope a token to any reseller whose ResellerCode
                                    ' matches and whose Deleted flag is 0.
                                    If roleList.Contains("Admin") Then
                                        reseller = entityContext.dradario_Reseller.AsNoTracking() _
                                            .Where(Function(t) t.Deleted = 0 And t.ResellerCode = partnerCode) _
                                            .ToList().FirstOrDefault
                                        If reseller Is Nothing Then
                                            APIUsersLog.Write(basicAuthenticationIdentity.UserName, APIUsersLog.Action.InvalidPartnerCode, HttpContext.Current.Request.UserHostAddress)
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.NotFound,
                                                                            "The requested partner code is not valid."))
                                        End If
                                        Return GetAuthToken(fuserID, partnerCode)
                                    ElseIf roleList.Contains("PartnerAPIUser") Then
                                        ' Single.Value throws unless the user has exactly one
                                        ' APIUsers row with a non-null PartnerID, so a
                                        ' misconfigured API user fails with a server error instead
                                        ' of a 404.
                                        PartnerId = entityContext.APIUsers.AsNoTracking _
                                                .Where(Function(t) t.UserId = fuserID).Select(Function(t) t.PartnerID).Single.Value
                                        ' A PartnerAPIUser may name their own partner or any
                                        ' reseller whose MasterPartner is that partner. For
                                        ' example, with PartnerID 7, a reseller with ID 7 or
                                        ' MasterPartner 7 and the requested code is accepted,
                                        ' while one under MasterPartner 8 yields 404.
                                        reseller = entityContext.dradario_Reseller.AsNoTracking() _
                                            .Where(Function(t) t.Deleted = 0 And (t.ID = PartnerId Or t.MasterPartner = PartnerId) And t.ResellerCode = partnerCode) _
                                                .ToList().FirstOrDefault
                                        If reseller Is Nothing Then
                                            APIUsersLog.Write(basicAuthenticationIdentity.UserName, APIUsersLog.Action.InvalidPartnerCode, HttpContext.Current.Request.UserHostAddress)
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.NotFound,
                                                                            "The requested partner code is not valid."))
                                        End If
                                        Return GetAuthToken(fuserID, partnerCode)

                                    ElseIf roleList.Contains("Distributor") Then
                                        ' This follows the same pattern, but the user's
                                        ' DistributorId limits matches to that distributor's
                                        ' resellers. A missing row or a null DistributorId throws.
                                        DistributorId = entityContext.APIUsers.AsNoTracking _
                                                .Where(Function(t) t.UserId = fuserID).Select(Function(t) t.DistributorId).Single.Value
                                        reseller = entityContext.dradario_Reseller.AsNoTracking() _
                                            .Where(Function(t) t.Deleted = 0 And t.DistributorId = DistributorId And t.ResellerCode = partnerCode) _
                                                .ToList().FirstOrDefault
                                        If reseller Is Nothing Then
                                            APIUsersLog.Write(basicAuthenticationIdentity.UserName, APIUsersLog.Action.InvalidPartnerCode, HttpContext.Current.Request.UserHostAddress)
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.NotFound,
                                                                            "The requested partner code is not valid."))
                                        End If

                                        Return GetAuthToken(fuserID, partnerCode)


                                    ElseIf roleList.Contains("DataCenterProvisioning") Then
                                        ' The DataCenterProvisioning role needs a second header
                                        ' naming the data center. Without it, the request is
                                        ' rejected with 401 before any database lookup.
                                        If Request.Headers.TryGetValues("DataCenterProvisioningCode", headerValues) Then
                                            DataCenterProvisioningCode = headerValues.Single()
                                        Else
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.Unauthorized,
                                                                            "DataCenterProvisioningCode was not specified in header."))
                                        End If
                                        ' As for Admin, the partner code is checked against all
                                        ' non-deleted resellers. The data-center code is then
                                        ' matched against that reseller's ID.
                                        reseller = entityContext.dradario_Reseller.AsNoTracking() _
                                            .Where(Function(t) t.Deleted = 0 And t.ResellerCode = partnerCode).FirstOrDefault
                                        If reseller Is Nothing Then
                                            APIUsersLog.Write(basicAuthenticationIdentity.UserName, APIUsersLog.Action.InvalidPartnerCode, HttpContext.Current.Request.UserHostAddress)
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.NotFound,
                                                                            "The requested partner code is not valid."))
                                        End If
                                        ' Matching ignores case, so DC1 and dc1 name the same data
                                        ' center for a given partner.
                                        DataCenterProvisioning = entityContext.DataCenterProvisionings.AsNoTracking _
                                                .Where(Function(t) t.PartnerId = reseller.ID And t.DataCenterCode.Equals(DataCenterProvisioningCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                                        If DataCenterProvisioning Is Nothing Then
                                            APIUsersLog.Write(basicAuthenticationIdentity.UserName, APIUsersLog.Action.InvalidDataCenterProvisioningCode, HttpContext.Current.Request.UserHostAddress)
                                            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                            HttpStatusCode.NotFound,
                                                                            "The requested data center provisioning code is not valid for the partner."))
                                        End If
                                        ' The token is scoped only to the data-center code.
                                        ' Because partnerCode is passed as Nothing, GetAuthToken
                                        ' omits the PartnerCode response header.
                                        Return GetAuthToken(fuserID, Nothing, DataCenterProvisioningCode)
                                    End If
                                End If
                            Else 'partnercode is empty
                                ' A PartnerCode header that is present but blank still needs a
                                ' valid role. Such a caller then gets a token with no
                                ' partner code.
                                If roleList.Contains("Admin") = False AndAlso roleList.Contains("PartnerAPIUser") = False _
                                    AndAlso roleList.Contains("Distributor") = False AndAlso roleList.Contains("DataCenterProvisioning") = False Then
                                    Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                        HttpStatusCode.Unauthorized,
                                                                        "The user is not a member of a valid role to access the API."))
                                End If
                                Return GetAuthToken(fuserID, "")
                            End If
                        Else 'partner code was not specified in the header
                            ' Without a PartnerCode header, PartnerAPIUser is checked before
                            ' Admin. A user holding both roles therefore gets a token for their
                            ' own partner here, but an unrestricted match when a code is sent.
                            If roleList.Contains("PartnerAPIUser") Then
                                ' The code comes from the user's own APIUsers row and that
                                ' partner's reseller record. Each Single throws if its row is
                                ' missing or duplicated, and Value throws on a null PartnerID.
                                Dim userPartnerID As Integer = entityContext.APIUsers.AsNoTracking.Where(Function(t) t.UserId = fuserID).Single.PartnerID.Value
                                Dim userPartnerCode As String = entityContext.dradario_Reseller.AsNoTracking() _
                                                .Where(Function(t) t.ID = userPartnerID).Select(Function(t) t.ResellerCode).Single
                                Return GetAuthToken(fuserID, userPartnerCode)

                            ElseIf roleList.Contains("Admin") Then
                                ' Admins and Distributors who send no header get a token with an
                                ' empty partner code, the same result as sending a blank
                                ' PartnerCode.
                                Return GetAuthToken(fuserID, "")

                            ElseIf roleList.Contains("Distributor") Then
                                Return GetAuthToken(fuserID, "")

                            Else
                                ' Reached by callers whose only listed role is
                                ' DataCenterProvisioning, since they must send a code, or who hold
                                ' none of the listed roles.
                                Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                                                        HttpStatusCode.Unauthorized,
                                                                        "PartnerCode was not specified in header."))
                            End If
                        End If
                    End Using
                End If
            End If
            ' Only reached when there is no authenticated BasicAuthenticationIdentity, because
            ' every role path above either returns or throws.
            Throw New HttpResponseException(Me.Request.CreateErrorResponse(
                                            HttpStatusCode.Unauthorized,
                                            "Error."))
        End Function


        ''' <summary>
        ''' Builds the success response shared by all branches. The token and its expiry travel in
        ''' headers, and the body is just the string Authorized.
        ''' </summary>
        Private Function GetAuthToken(userId As String, Optional partnerCode As String = "", Optional dataCenterProvisioningCode As String = Nothing) As HttpResponseMessage
            Dim tokeServices As TokenServices = New TokenServices
            Dim returnToken = tokeServices.GenerateToken(userId, partnerCode, dataCenterProvisioningCode)
            Dim response As HttpResponseMessage = Me.Request.CreateResponse(
            HttpStatusCode.OK,
            "Authorized")
            response.Headers.Add("Token", returnToken.AuthToken)
            response.Headers.Add("TokenExpiry", returnToken.ExpiresOn)
            ' PartnerCode is echoed only when non-blank, so both an empty string and Nothing take
            ' the Else branch. The expose list names exactly the headers added, letting browser
            ' scripts read them under CORS.
            If Not String.IsNullOrWhiteSpace(partnerCode) Then
                response.Headers.Add("PartnerCode", partnerCode)
                response.Headers.Add("Access-Control-Expose-Headers", "Token,TokenExpiry,PartnerCode")
            Else
                response.Headers.Add("Access-Control-Expose-Headers", "Token,TokenExpiry")
            End If

            Return response
        End Function
    End Class
End Namespace
