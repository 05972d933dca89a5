''' <summary>
''' Holds a numeric server role id with its name and description.
''' </summary>
Public Class dradario_ServerRoles
	Public Property ServerRoleID As Integer
	Public Property ServerRoleName As String
	Public Property Description As String
End Class
