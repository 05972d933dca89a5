''' <summary>
''' Links a string UserId to one CustomAuthenticationRoleId, with its own integer row id.
''' </summary>
Public Class CustomAuthenticationUserRole
    Public Property CustomAuthenticationUserRoleId As Integer
    Public Property UserId As String
    Public Property CustomAuthenticationRoleId As Integer
End Class
