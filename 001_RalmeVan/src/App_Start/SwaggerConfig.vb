Imports System.Web.Http
Imports Swashbuckle.Application

<Assembly: System.Web.PreApplicationStartMethod(GetType(SwaggerConfig), "Register")>

Public Class SwaggerConfig
    ''' <summary>
    ''' Runs before application start because of the assembly's PreApplicationStartMethod attribute,
    ''' so Swagger is added to the global Web API configuration early.
    ''' </summary>
    Public Shared Sub Register()
        GlobalConfiguration.Configuration.EnableSwagger(Sub(c)
                                                            c.SingleApiVersion("v1", "RalmeVan")
                                                            ' TokenHeaderParameterOperationFilter is applied to
                                                            ' each documented operation.
                                                            c.OperationFilter(Of TokenHeaderParameterOperationFilter)()
                                                        End Sub)
    End Sub
End Class
