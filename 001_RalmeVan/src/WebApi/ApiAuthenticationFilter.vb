Imports System.Net
Imports System.Net.Http
Imports System.Security.Principal
Imports System.Threading
Imports System.Web.Http.Controllers
Imports System.Web.Http.Filters
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.Data

Namespace WebApi.Filters

    ''' <summary>
    ''' The identity that ApiAuthenticationFilter puts on the thread for AuthenticateController.
    ''' </summary>
    Public Class BasicAuthenticationIdentity
        Inherits GenericIdentity

        ''' <summary>
        ''' The base constructor records the name and "Basic" as the authentication type; UserId
        ''' stays Nothing until every check in ApiAuthenticationFilter has passed.
        ''' </summary>
        Public Sub New(userName As String, password As String)
            MyBase.New(userName, "Basic")
            Me.UserName = userName
            Me.Password = password
        End Sub

        Public Property UserName As String
        Public Property Password As String
        Public Property UserId As String
    End Class

    ''' <summary>
    ''' Basic authentication for the Authenticate route: the user name and password are checked
    ''' with ASP.NET Identity, and the APIKey header against the user's APIUsers row. Each outcome
    ''' is written to APIUsersLog; a refused request gets 401 with a Basic challenge.
    ''' </summary>
    Public Class ApiAuthenticationFilter
        Inherits AuthorizationFilterAttribute

        Public Overrides Sub OnAuthorization(actionContext As HttpActionContext)
            ' When there is no HttpContext, an empty string is logged as the IP.
            Dim ipAddress As String = If(Web.HttpContext.Current Is Nothing, "", Web.HttpContext.Current.Request.UserHostAddress)
            Dim identity = ParseAuthorizationHeader(actionContext)
            ' A missing, non-Basic, non-base64 or colon-less header is refused here, before any
            ' log entry is written.
            If identity Is Nothing Then
                Challenge(actionContext, "Authorization header was not valid.")
                Return
            End If

            ' These lockout settings belong to this manager only: five failed passwords lock the
            ' account for 30 minutes.
            Using identityDB As New IdentityDbContext(),
                manager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(identityDB)) With {
                .DefaultAccountLockoutTimeSpan = TimeSpan.FromMinutes(30),
                .MaxFailedAccessAttemptsBeforeLockout = 5
            }
            Dim user = manager.FindByName(identity.UserName)
            ' A locked-out account is refused before its password is checked, so even a correct
            ' password fails during lockout, and all three cases give the same message.
            If user Is Nothing OrElse manager.IsLockedOut(user.Id) OrElse Not manager.CheckPassword(user, identity.Password) Then
                ' Failures are counted only for known accounts that are not already locked.
                If user IsNot Nothing AndAlso Not manager.IsLockedOut(user.Id) Then manager.AccessFailed(user.Id)
                APIUsersLog.Write(identity.UserName, APIUsersLog.Action.AuthenticationFailed, ipAddress)
                Challenge(actionContext, "Username or password not valid.")
                Return
            End If
            ' The failure count is reset as soon as the password is right, even if the API key
            ' check below then fails.
            manager.ResetAccessFailedCount(user.Id)

            Dim keys As IEnumerable(Of String) = Nothing
            ' Only the first APIKey header value is used.
            If Not actionContext.Request.Headers.TryGetValues("APIKey", keys) OrElse String.IsNullOrWhiteSpace(keys.FirstOrDefault()) Then
                APIUsersLog.Write(identity.UserName, APIUsersLog.Action.MissingAPIKey, ipAddress)
                Challenge(actionContext, "APIKey was not specified in header.")
                Return
            End If
            Dim apiKey = keys.First()
            Using db As New RalmeVanDbContext
                ' The key must sit on the same APIUsers row as this user, so another user's key is
                ' refused.
                If Not db.APIUsers.AsNoTracking().Any(Function(t) t.UserId = user.Id And t.APIKey = apiKey) Then
                    APIUsersLog.Write(identity.UserName, APIUsersLog.Action.InvalidAPIKey, ipAddress)
                    Challenge(actionContext, "APIKey is not valid.")
                    Return
                End If
            End Using

            identity.UserId = user.Id
            APIUsersLog.Write(identity.UserName, APIUsersLog.Action.Authenticated, ipAddress)
            ' Passing Nothing for roles gives a principal with no roles.
            Dim principal As New GenericPrincipal(identity, Nothing)
            Thread.CurrentPrincipal = principal
            ' The principal is set on both the thread and the HttpContext, so code reading either
            ' one sees the authenticated user.
            If Web.HttpContext.Current IsNot Nothing Then Web.HttpContext.Current.User = principal
            End Using
        End Sub

        Private Shared Function ParseAuthorizationHeader(actionContext As HttpActionContext) As BasicAuthenticationIdentity
            Dim header = actionContext.Request.Headers.Authorization
            ' The scheme is compared case-insensitively, so "basic" is accepted too.
            If header Is Nothing OrElse Not header.Scheme.Equals("Basic", StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrEmpty(header.Parameter) Then Return Nothing
            Dim credentials As String
            Try
                credentials = Text.Encoding.UTF8.GetString(Convert.FromBase64String(header.Parameter))
            Catch ex As FormatException
                Return Nothing
            End Try
            Dim separator = credentials.IndexOf(":"c)
            ' A separator at 0 means an empty user name and -1 means no colon, and both are
            ' rejected; the split is at the first colon, so "bob:pa:ss" gives user "bob" and
            ' password "pa:ss".
            If separator <= 0 Then Return Nothing
            Return New BasicAuthenticationIdentity(credentials.Substring(0, separator), credentials.Substring(separator + 1))
        End Function

        Private Shared Sub Challenge(actionContext As HttpActionContext, message As String)
            actionContext.Response = actionContext.Request.CreateErrorResponse(HttpStatusCode.Unauthorized, message)
            ' Every refusal from this filter carries a Basic challenge naming the RalmeVan realm.
            actionContext.Response.Headers.Add("WWW-Authenticate", "Basic realm=""RalmeVan""")
        End Sub

    End Class

End Namespace
