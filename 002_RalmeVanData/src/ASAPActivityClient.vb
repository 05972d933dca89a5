''' <summary>
''' Joins one activity to one client id, keeping a back-reference to that activity.
''' </summary>
Public Class ASAPActivityClient
    Public Property ASAPActivityClientId As Integer
    Public Property ASAPActivityId As Integer
    Public Property ClientId As Integer
    Public Overridable Property ASAPActivity As ASAPActivity
End Class
