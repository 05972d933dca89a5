' Part of a Web API controller routed under "CustomAuthenticationUser", with the
' AuthorizationRequiredCustomAuth attribute applied to every action in the class.
Imports System.Web.Http
Imports System.Web.Http.Description

Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Helpers
Imports RalmeVan.Data.CustomAuthenticationUser

Namespace Controllers
    <RoutePrefix("CustomAuthenticationUser")>
    <AuthorizationRequiredCustomAuth>
    Partial Public Class CustomAuthenticationUserController
        Inherits ApiController

        ''' <summary>
        ''' Assigning Nothing to an Integer gives 0, so this field starts at zero in each new
        ''' controller instance.
        ''' </summary>
        Private GetUserPartnerId As Integer = Nothing


    End Class
End Namespace
