Imports System.Web.Http
Imports System.Web.Mvc
Imports System.Web.Optimization
Imports System.Web.Routing
Imports System.Data.Entity
Imports RalmeVan.Data

Public Class WebApiApplication
    Inherits System.Web.HttpApplication

    Sub Application_Start()
        AreaRegistration.RegisterAllAreas()
        ' Web API is registered before the MVC routes so its routes come first in the shared
        ' route table.
        GlobalConfiguration.Configure(AddressOf WebApiConfig.Register)
        FilterConfig.RegisterGlobalFilters(GlobalFilters.Filters)
        RouteConfig.RegisterRoutes(RouteTable.Routes)
        BundleConfig.RegisterBundles(BundleTable.Bundles)

        'setup entity framework to use sql server
        'Reference Link On What This Is And Does: https://www.entityframeworktutorial.net/codefirst/dbconfiguration-class-in-code-first.aspx
        Dim dbConfig As New RalmeVanDbConfiguration
        ' Entity Framework requires this before any context is used; setting it after the
        ' configuration is locked throws.
        DbConfiguration.SetConfiguration(dbConfig)
    End Sub
End Class
