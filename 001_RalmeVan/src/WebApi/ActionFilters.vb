Imports System.Net
Imports System.Net.Http
Imports System.Web.Http.Controllers
Imports System.Web.Http.Filters
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.authServices
Imports RalmeVan.Data

Namespace WebApi.ActionFilters

    ''' <summary>
    ''' Admits a request whose Token header holds a valid token (TokenServices.ValidateToken, which
    ''' also slides its expiry); anything else is refused with 401.
    ''' </summary>
    Public Class AuthorizationRequiredAttribute
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            Dim token = TokenFilter.GetToken(actionContext)
            If token Is Nothing OrElse Not New TokenServices().ValidateToken(token) Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The same check for routes used with the custom-authentication (dashboard) tokens, which are
    ''' kept in the same Tokens table.
    ''' </summary>
    Public Class AuthorizationRequiredCustomAuth
        Inherits AuthorizationRequiredAttribute
    End Class

    ''' <summary>
    ''' Refuses POST, PUT, PATCH and DELETE with 403 when the token belongs to a read-only API user.
    ''' </summary>
    Public Class ReadWriteAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            If actionContext.Request.Method = HttpMethod.Get OrElse actionContext.Request.Method = HttpMethod.Head OrElse actionContext.Request.Method = HttpMethod.Options Then Return
            Dim userId = TokenFilter.GetUserId(actionContext)
            If userId Is Nothing Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
                Return
            End If
            Using db As New RalmeVanDbContext
                If db.APIUsers.AsNoTracking().Any(Function(t) t.UserId = userId And t.ReadOnly) Then
                    TokenFilter.Refuse(actionContext, HttpStatusCode.Forbidden, "This API user has read-only access.")
                End If
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Admits only tokens issued for a master partner (a partner that is nobody's sub-partner).
    ''' </summary>
    Public Class MasterPartnerAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            Dim token = TokenFilter.GetToken(actionContext)
            If token Is Nothing OrElse New TokenServices().GetUserID(token) Is Nothing Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
                Return
            End If
            Dim partnerId = New TokenServices().GetPartnerId(token)
            Using db As New RalmeVanDbContext
                If Not db.dradario_Reseller.AsNoTracking().Any(Function(t) t.ID = partnerId And (t.MasterPartner Is Nothing Or t.MasterPartner = 0)) Then
                    TokenFilter.Refuse(actionContext, HttpStatusCode.Forbidden, "This function is only available to master partners.")
                End If
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Admits users holding the Admin role (ASP.NET Identity or custom authentication) and puts
    ''' the user's role string into the route data as "RoleString".
    ''' </summary>
    Public Class AdminRoleAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            TokenFilter.RequireRole(actionContext, "Admin")
        End Sub
    End Class

    ''' <summary>
    ''' Admits administrators and users holding the AdminReport role.
    ''' </summary>
    Public Class AdminReportRoleAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            TokenFilter.RequireRole(actionContext, "Admin", "AdminReport")
        End Sub
    End Class

    ''' <summary>
    ''' Admits users holding the GlobalPAMRequestor role.
    ''' </summary>
    Public Class GlobalPAMRequestorRoleAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            TokenFilter.RequireRole(actionContext, "GlobalPAMRequestor")
        End Sub
    End Class

    ''' <summary>
    ''' Admits valid tokens of users in the Distributor role (TokenServices.isDistributorRole).
    ''' </summary>
    Public Class DistributorAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            Dim token = TokenFilter.GetToken(actionContext)
            Dim tokenServices As New TokenServices()
            If token Is Nothing OrElse Not tokenServices.ValidateToken(token) Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
            ElseIf Not tokenServices.isDistributorRole(token) Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Forbidden, "This function is only available to distributors.")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Admits only tokens issued with a data centre provisioning code.
    ''' </summary>
    Public Class DataCenterProvisioningRoleAccess
        Inherits ActionFilterAttribute

        Public Overrides Sub OnActionExecuting(actionContext As HttpActionContext)
            Dim token = TokenFilter.GetToken(actionContext)
            If token Is Nothing OrElse New TokenServices().GetUserID(token) Is Nothing Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
            ElseIf New TokenServices().GetDataCenterProvisioningInfo(token) Is Nothing Then
                TokenFilter.Refuse(actionContext, HttpStatusCode.Forbidden, "This function is only available to data center provisioning users.")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' What the filters share: reading the Token header, the token's user and roles, and refusing.
    ''' </summary>
    Friend Module TokenFilter

        Function GetToken(actionContext As HttpActionContext) As String
            Dim values As IEnumerable(Of String) = Nothing
            If actionContext.Request.Headers.TryGetValues("Token", values) Then Return values.FirstOrDefault()
            Return Nothing
        End Function

        Function GetUserId(actionContext As HttpActionContext) As String
            Dim token = GetToken(actionContext)
            Return If(token Is Nothing, Nothing, New TokenServices().GetUserID(token))
        End Function

        Sub Refuse(actionContext As HttpActionContext, status As HttpStatusCode, message As String)
            actionContext.Response = actionContext.Request.CreateErrorResponse(status, message)
        End Sub

        ''' <summary>
        ''' The user's ASP.NET Identity roles, and for custom-authentication users each role name
        ''' alone and joined with each of its child roles (for example AdminRemoteTechnicianWriteAccess).
        ''' </summary>
        Function GetRoles(userId As String) As List(Of String)
            Dim roles As New List(Of String)
            Using identity As New IdentityDbContext()
                Dim manager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(identity))
                If manager.FindById(userId) IsNot Nothing Then roles.AddRange(manager.GetRoles(userId))
            End Using
            Using db As New RalmeVanDbContext
                Dim userRoles = (From t In db.CustomAuthenticationUserRoles.AsNoTracking()
                                 Join tRole In db.CustomAuthenticationRoles.AsNoTracking() On t.CustomAuthenticationRoleId Equals tRole.CustomAuthenticationRoleId
                                 Where t.UserId = userId Select tRole).ToList()
                Dim childRoles = (From t In db.CustomAuthenticationUserChildRoles.AsNoTracking()
                                  Join tChild In db.CustomAuthenticationChildRoles.AsNoTracking() On t.CustomAuthenticationChildRoleId Equals tChild.CustomAuthenticationChildRoleId
                                  Where t.UserId = userId Select tChild).ToList()
                For Each role In userRoles
                    roles.Add(role.RoleName.Trim())
                    For Each child In childRoles.Where(Function(c) c.CustomAuthenticationRoleId = role.CustomAuthenticationRoleId)
                        roles.Add(role.RoleName.Trim() & child.RoleName.Trim())
                    Next
                Next
            End Using
            Return roles
        End Function

        ''' <summary>
        ''' Refuses with 401 without a known token and with 403 when the user holds none of the
        ''' roles; otherwise puts the role string into the route data.
        ''' </summary>
        Sub RequireRole(actionContext As HttpActionContext, ParamArray allowed As String())
            Dim userId = GetUserId(actionContext)
            If userId Is Nothing Then
                Refuse(actionContext, HttpStatusCode.Unauthorized, "Invalid Request")
                Return
            End If
            Dim roles = GetRoles(userId)
            If Not roles.Any(Function(r) allowed.Contains(r, StringComparer.InvariantCultureIgnoreCase)) Then
                Refuse(actionContext, HttpStatusCode.Forbidden, "Role Code Requirements for this function are '" & String.Join("', '", allowed) & "'.")
                Return
            End If
            actionContext.RequestContext.RouteData.Values("RoleString") = String.Join(",", roles)
        End Sub

    End Module

End Namespace
