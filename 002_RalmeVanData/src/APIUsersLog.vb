''' <summary>
''' Records one integer-coded action by a username from an IP address, with its date.
''' </summary>
Public Class APIUsersLog
    Public Property APIUsersLogId As Integer
    Public Property IPAddress As String
    Public Property [Action] As Integer
    Public Property LogDate As DateTime
    Public Property Username As String
End Class
