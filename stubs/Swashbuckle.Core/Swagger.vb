' Stand-in for Swashbuckle.Core, written for this project: the Swagger 2.0 document types
' that RalmeVan's operation filter uses.
Imports System.Web.Http.Description

Namespace Swashbuckle.Swagger

    Public Interface IOperationFilter
        Sub Apply(operation As Operation, schemaRegistry As SchemaRegistry, apiDescription As ApiDescription)
    End Interface

    ''' <summary>
    ''' Empty here, unlike Swashbuckle's SchemaRegistry, which registers types and holds their
    ''' definitions.
    ''' </summary>
    Public Class SchemaRegistry
    End Class

    Public Class Operation
        Public tags As IList(Of String)
        Public summary As String
        Public operationId As String
        Public parameters As IList(Of Parameter)
        Public responses As IDictionary(Of String, Response)
    End Class

    Public Class Parameter
        Public name As String
        Public [in] As String
        Public description As String
        Public required As Boolean?
        Public type As String
        Public schema As Schema
        Public [default] As Object
    End Class

    Public Class Schema
        Public type As String
    End Class

    Public Class Response
        Public description As String
    End Class

End Namespace
