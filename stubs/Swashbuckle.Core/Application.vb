' Stand-in for Swashbuckle.Core, written for this project: EnableSwagger and the handler that
' serves the Swagger 2.0 document at swagger/docs/{apiVersion} from Web API's ApiExplorer.
Imports System.Net
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Threading
Imports System.Web.Http
Imports System.Web.Http.Description
Imports Newtonsoft.Json
Imports Swashbuckle.Swagger

Namespace Swashbuckle.Application

    Public Class SwaggerDocsConfig
        Friend Version As String
        Friend Title As String
        Friend ReadOnly OperationFilters As New List(Of IOperationFilter)

        Public Sub SingleApiVersion(version As String, title As String)
            Me.Version = version
            Me.Title = title
        End Sub

        Public Sub OperationFilter(Of T As {IOperationFilter, New})()
            OperationFilters.Add(New T())
        End Sub
    End Class

    Public Module HttpConfigurationExtensions
        <Extension>
        Public Sub EnableSwagger(httpConfig As HttpConfiguration, configure As Action(Of SwaggerDocsConfig))
            Dim docsConfig As New SwaggerDocsConfig()
            configure(docsConfig)
            httpConfig.Routes.MapHttpRoute("swagger_docs", "swagger/docs/{apiVersion}", Nothing, Nothing, New SwaggerDocsHandler(docsConfig))
        End Sub
    End Module

    Public Class SwaggerDocsHandler
        Inherits HttpMessageHandler

        Private ReadOnly _config As SwaggerDocsConfig

        Public Sub New(config As SwaggerDocsConfig)
            _config = config
        End Sub

        Protected Overrides Function SendAsync(request As HttpRequestMessage, cancellationToken As CancellationToken) As Task(Of HttpResponseMessage)
            If Not String.Equals(CStr(request.GetRouteData().Values("apiVersion")), _config.Version, StringComparison.OrdinalIgnoreCase) Then
                Return Task.FromResult(request.CreateResponse(HttpStatusCode.NotFound))
            End If
            Dim json = JsonConvert.SerializeObject(BuildDocument(request), Formatting.Indented, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})
            Dim response = request.CreateResponse(HttpStatusCode.OK)
            response.Content = New StringContent(json, Encoding.UTF8, "application/json")
            Return Task.FromResult(response)
        End Function

        Private Function BuildDocument(request As HttpRequestMessage) As Object
            Dim paths As New SortedDictionary(Of String, Dictionary(Of String, Operation))(StringComparer.Ordinal)
            Dim schemaRegistry As New SchemaRegistry()
            For Each apiDescription In request.GetConfiguration().Services.GetApiExplorer().ApiDescriptions
                Dim path = "/" & apiDescription.RelativePath.Split("?"c)(0)
                If Not paths.ContainsKey(path) Then paths(path) = New Dictionary(Of String, Operation)()
                Dim method = apiDescription.HttpMethod.Method.ToLowerInvariant()
                If paths(path).ContainsKey(method) Then Continue For
                Dim actionDescriptor = apiDescription.ActionDescriptor
                Dim operation As New Operation With {
                    .tags = New List(Of String) From {actionDescriptor.ControllerDescriptor.ControllerName},
                    .operationId = actionDescriptor.ControllerDescriptor.ControllerName & "_" & actionDescriptor.ActionName,
                    .summary = apiDescription.Documentation,
                    .responses = New Dictionary(Of String, Response) From {{"200", New Response With {.description = "OK"}}}
                }
                For Each parameterDescription In apiDescription.ParameterDescriptions
                    Dim parameter = ToParameter(parameterDescription, path)
                    If parameter Is Nothing Then Continue For
                    If operation.parameters Is Nothing Then operation.parameters = New List(Of Parameter)()
                    operation.parameters.Add(parameter)
                Next
                For Each operationFilter In _config.OperationFilters
                    operationFilter.Apply(operation, schemaRegistry, apiDescription)
                Next
                paths(path)(method) = operation
            Next
            Return New With {
                .swagger = "2.0",
                .info = New With {.version = _config.Version, .title = _config.Title},
                .host = request.RequestUri.Authority,
                .schemes = {request.RequestUri.Scheme},
                .paths = paths
            }
        End Function

        Private Shared Function ToParameter(description As ApiParameterDescription, path As String) As Parameter
            Dim parameterType = If(description.ParameterDescriptor Is Nothing, GetType(String), description.ParameterDescriptor.ParameterType)
            Dim isOptional = description.ParameterDescriptor IsNot Nothing AndAlso description.ParameterDescriptor.IsOptional
            Select Case description.Source
                Case ApiParameterSource.FromBody
                    ' A body parameter gets only a primitive type name here, whereas Swashbuckle
                    ' builds a full schema for complex types, usually a reference into a
                    ' definitions section that this document never has.
                    Return New Parameter With {.name = description.Name, .[in] = "body", .description = description.Documentation, .required = Not isOptional, .schema = New Schema With {.type = JsonType(parameterType)}}
                Case ApiParameterSource.FromUri
                    Dim inPath = path.IndexOf("{" & description.Name & "}", StringComparison.OrdinalIgnoreCase) >= 0
                    Return New Parameter With {.name = description.Name, .[in] = If(inPath, "path", "query"), .description = description.Documentation, .required = inPath OrElse Not isOptional, .type = JsonType(parameterType)}
            End Select
            Return Nothing
        End Function

        Private Shared Function JsonType(type As Type) As String
            type = If(Nullable.GetUnderlyingType(type), type)
            ' No format such as int32, int64 or uuid is emitted here, unlike Swashbuckle, which
            ' adds a format beside the type for these kinds of values.
            Select Case Type.GetTypeCode(type)
                Case TypeCode.Boolean : Return "boolean"
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return "integer"
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return "number"
                Case TypeCode.String, TypeCode.Char, TypeCode.DateTime : Return "string"
            End Select
            If type Is GetType(Guid) Then Return "string"
            Return If(GetType(IEnumerable).IsAssignableFrom(type), "array", "object")
        End Function
    End Class

End Namespace
