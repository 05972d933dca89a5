''' <summary>
''' Names one server, as free text, that a given activity targets.
''' </summary>
Public Class ASAPActivityTargetedServer
    Public Property ASAPActivityTargetedServerId As Integer
    Public Property ASAPActivityId As Integer
    Public Property Server As String
    Public Overridable Property ASAPActivity As ASAPActivity
End Class
