' Adds header parameters to each operation in the generated Swagger document, chosen by which
' authorization filter the action carries. Actions with AuthorizationRequiredAttribute or
' AuthorizationRequiredCustomAuth get one required Token header. All other actions get required
' Authorization and APIKey headers plus two optional ones.
Imports System.Web.Http.Filters
Imports Swashbuckle.Swagger
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http.Description

Public Class TokenHeaderParameterOperationFilter
    Implements IOperationFilter

    Public Sub Apply(operation As Operation, schemaRegistry As SchemaRegistry, apiDescription As ApiDescription) Implements IOperationFilter.Apply
        Dim filterPipeline = apiDescription.ActionDescriptor.GetFilterPipeline()
        ' The filter pipeline includes global and controller filters as well as the action's own,
        ' so an attribute at any of those levels counts.
        Dim isAuthorizationRequired As Boolean = filterPipeline.[Select](Function(filterInfo) filterInfo.Instance).Any(Function(filter) TypeOf filter Is AuthorizationRequiredAttribute)
        Dim isAuthorizationRequiredCustomAuth As Boolean = filterPipeline.[Select](Function(filterInfo) filterInfo.Instance).Any(Function(filter) TypeOf filter Is AuthorizationRequiredCustomAuth)

        ' The list can be Nothing for an operation without parameters, so it is created before any
        ' Add.
        If operation.parameters Is Nothing Then
            operation.parameters = New List(Of Parameter)()
        End If

        ' When both attributes are present this branch wins; the ElseIf branch adds the same Token
        ' header, so either attribute documents the same requirement.
        If isAuthorizationRequired Then
            operation.parameters.Add(New Parameter() With {
                .name = "Token",
                .type = "string",
                .[in] = "header",
                .description = "Authentication token",
                .required = True
            })
        ElseIf isAuthorizationRequiredCustomAuth Then
            operation.parameters.Add(New Parameter() With {
                .name = "Token",
                .type = "string",
                .[in] = "header",
                .description = "Authentication token",
                .required = True
            })
        Else
            ' The default of 'Basic ' fills in the scheme prefix in the Swagger UI, so a caller
            ' only appends the Base64 credentials.
            operation.parameters.Add(New Parameter() With {
                .name = "Authorization",
                .type = "string",
                .[in] = "header",
                .description = "Base64 encoded username & password.  Ensure to include a trailing space.  i.e. 'Basic '",
                .required = True,
                .[default] = "Basic "
            })

            operation.parameters.Add(New Parameter() With {
                .name = "APIKey",
                .type = "string",
                .[in] = "header",
                .description = "API Key - an identity by which to identify the application or the user.",
                .required = True
            })

            ' PartnerCode and DataCenterProvisioningCode are marked not required, so the UI lets
            ' callers leave them out.
            operation.parameters.Add(New Parameter() With {
                .name = "PartnerCode",
                .type = "string",
                .[in] = "header",
                .description = "Optional.  If present, results will be filtered based on partner code.",
                .required = False
            })

            operation.parameters.Add(New Parameter() With {
                .name = "DataCenterProvisioningCode",
                .type = "string",
                .[in] = "header",
                .description = "Optional.  For use with data center provisioning api user roles.",
                .required = False
            })
        End If

    End Sub

End Class
