' Pairs a server execution option's id and name with the activities using it.
Imports System
Imports System.Collections.Generic

Partial Public Class ASAPServerExecutionOption
    Public Property ASAPServerExecutionOptionId As Integer
    Public Property Name As String

    Public Overridable Property ASAPActivities As ICollection(Of ASAPActivity) = New HashSet(Of ASAPActivity)

End Class
