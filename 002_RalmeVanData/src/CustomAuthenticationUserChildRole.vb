''' <summary>
''' Links a string UserId to one CustomAuthenticationChildRoleId, with its own integer row id.
''' </summary>
Public Class CustomAuthenticationUserChildRole
    Public Property CustomAuthenticationUserChildRoleId As Integer
    Public Property UserId As String
    Public Property CustomAuthenticationChildRoleId As Integer
End Class
