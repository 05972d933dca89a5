' Plain pair of code and name strings, both Nothing until set.
Namespace Users
Public Class UserApplicationService
    Public Property ApplicationServiceCode As String
    Public Property ApplicationServiceName As String
End Class
End Namespace
