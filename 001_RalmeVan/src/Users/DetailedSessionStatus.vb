' Plain property bag with no logic; SessionId defaults to 0 and UserAccountConnectedTime is
' Nothing until set.
Namespace Users
Public Class DetailedSessionStatus
    Public Property UserOnline As Boolean
    Public Property ConnectedToServer As String
    Public Property UserAccountConnectedTime As Date?
    Public Property UserAccountConnectedState As String
    Public Property UserName As String
    Public Property SessionId As Integer
End Class
End Namespace
