Imports System.Web.Http
Imports System.Web.Http.ExceptionHandling

Public Module WebApiConfig
    Public Sub Register(ByVal config As HttpConfiguration)
        ' The controllers carry their routes as attributes; some also carry EnableCors.
        config.EnableCors()
        config.MapHttpAttributeRoutes()

        config.Services.Replace(GetType(IExceptionHandler), New GlobalExceptionHandler())
        config.Services.Add(GetType(IExceptionLogger), New GlobalExceptionLogger())
    End Sub
End Module
