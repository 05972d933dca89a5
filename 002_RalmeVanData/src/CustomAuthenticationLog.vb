''' <summary>
''' One authentication event with an integer action code and log date. PartnerId is Nullable, so an
''' event without a partner holds Nothing.
''' </summary>
Public Class CustomAuthenticationLog
    Public Property CustomAuthenticationLogId As Integer
    Public Property IPAddress As String
    Public Property UserAgentString As String
    Public Property [Action] As Integer
    Public Property LogDate As Date
    Public Property Username As String
    Public Property TwoFactorRequestId As String
    Public Property PartnerId As Nullable(Of Integer)
End Class
