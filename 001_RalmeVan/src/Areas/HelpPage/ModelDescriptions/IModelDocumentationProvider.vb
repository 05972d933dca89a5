' Contract for looking up documentation text for either a reflected member or a whole type.
Imports System.Reflection

Namespace Areas.HelpPage.ModelDescriptions

Public Interface IModelDocumentationProvider
    Function GetDocumentation(member As MemberInfo) As String
    Function GetDocumentation([type] As Type) As String
End Interface
End Namespace
