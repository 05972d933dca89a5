Imports System.Data.Entity
Imports System.Linq.Expressions
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
    <RoutePrefix("ActivityHistory")>
    <AuthorizationRequired>
    Partial Public Class ActivityHistoryController
        Inherits ApiController

    End Class
End Namespace
