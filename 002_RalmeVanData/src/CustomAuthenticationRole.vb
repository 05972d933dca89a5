''' <summary>
''' Named role whose constructor starts CustomAuthenticationChildRoles as an empty HashSet, so it is
''' not Nothing unless later reassigned.
''' </summary>
Public Class CustomAuthenticationRole
    Public Sub New()
        CustomAuthenticationChildRoles = New HashSet(Of CustomAuthenticationChildRole)
    End Sub

    Public Property CustomAuthenticationRoleId As Integer
    Public Property RoleName As String
    Public Overridable Property CustomAuthenticationChildRoles As ICollection(Of CustomAuthenticationChildRole)
End Class
