' Checks requested roles and a password before they are accepted, returning False and setting err
' to the first problem found. On success err is left untouched. Roles are checked against the
' parent-to-child map returned by CustomAuthenticationRoleController.GetRole. A Nothing roles map,
' or a Nothing child list for a role, passes without any check.
Imports System.Web.Http

Namespace CustomAuthentication
Public Class CustomAuthenticationValidator

    Public Shared Function ValidateRoles(roles As IDictionary(Of String, IEnumerable(Of String)), ByRef err As HttpError) As Boolean
        If roles IsNot Nothing Then
            Dim roleController As New Controllers.CustomAuthenticationRoleController
            Dim dbRoles = roleController.GetRole

            For Each role In roles
                ' This is the LINQ Contains overload with a comparer, so "Admin" matches a stored
                ' "admin".
                If Not dbRoles.Keys.Contains(role.Key, StringComparer.InvariantCultureIgnoreCase) Then
                    err = New HttpError("An invalid role was specified.")
                    Return False
                End If
                If role.Value IsNot Nothing Then
                    Dim dbChildRoles = dbRoles(role.Key)
                    For Each childRole In role.Value
                        If Not dbChildRoles.Contains(childRole, StringComparer.InvariantCultureIgnoreCase) Then
                            err = New HttpError("An invalid child role was specified.")
                            Return False
                        End If
                    Next
                End If
            Next
        End If
        Return True
    End Function

    Public Shared Function ValidatePassword(password As String, ByRef err As HttpError) As Boolean
        If String.IsNullOrWhiteSpace(password) Then
            err = New HttpError("Password is required.")
            Return False
        ElseIf password.Length < 8 Then
            err = New HttpError("Password must be a minimum of 8 characters.")
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
