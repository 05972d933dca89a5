Option Strict Off

Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.Email
Imports RalmeVan.MobileVerification
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers

    Partial Public Class CustomAuthenticationUserController
        Inherits System.Web.Http.ApiController

    End Class

End Namespace
