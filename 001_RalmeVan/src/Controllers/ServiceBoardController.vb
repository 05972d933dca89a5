' Declares a Web API controller whose routes sit under the "ServiceBoard" prefix and which carries
' the AuthorizationRequired and MasterPartnerAccess filters.
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Services
Imports RalmeVan.Models.ServiceBoard
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Helpers.UI
Imports RalmeVan.Data
Imports System.Data.Entity
Imports RalmeVan.Models
Imports RalmeVan.Models.ExternalIntegrations
Imports RalmeVan.Models.Servers
Imports RalmeVan.Models.Users
Imports System.Web

Namespace Controllers
  ''' <summary>
  ''' Filters placed on the class apply to every action the class declares.
  ''' </summary>
  <AuthorizationRequired>
  <MasterPartnerAccess>
  <RoutePrefix("ServiceBoard")>
  Public Class ServiceBoardController
    Inherits ApiController

  End Class
End Namespace
