' Holds one stored script record: its raw bytes and file name, the arguments and runner it
' executes with, audit stamps, and the activities that reference it.
Imports System
Imports System.Collections.Generic

Partial Public Class ASAPRepositoryScript
    Public Property ASAPRepositoryScriptId As Integer
    Public Property PartnerId As Integer
    Public Property Name As String
    Public Property Script As Byte()
    Public Property Arguments As String
    Public Property ExecuteWith As String
    Public Property CreatedDateTime As Nullable(Of Date)
    Public Property UpdatedDateTime As Nullable(Of Date)
    Public Property CreatedBy As String
    Public Property UpdatedBy As String
    Public Property ScriptFileName As String
    Public Property DocumentationURL As String

    ''' <summary>
    ''' Starts as an empty HashSet, so activities can be added to a new instance without a null
    ''' check.
    ''' </summary>
    Public Overridable Property ASAPActivities As ICollection(Of ASAPActivity) = New HashSet(Of ASAPActivity)

End Class
