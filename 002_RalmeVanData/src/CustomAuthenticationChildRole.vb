''' <summary>
''' Named child role tied to its parent both by CustomAuthenticationRoleId and an overridable
''' CustomAuthenticationRole reference.
''' </summary>
Public Class CustomAuthenticationChildRole
    Public Property CustomAuthenticationChildRoleId As Integer
    Public Property CustomAuthenticationRoleId As Integer
    Public Property RoleName As String
    Public Overridable Property CustomAuthenticationRole As CustomAuthenticationRole
End Class
