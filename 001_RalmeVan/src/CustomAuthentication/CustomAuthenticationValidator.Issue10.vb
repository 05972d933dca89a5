Imports System.Web.Http

Namespace CustomAuthentication
''' <summary>
''' Issue 10's piece: the password rule that PartnerController and Helpers.Partner call, until the
''' custom-authentication issue brings CustomAuthenticationValidator.vb into the build.
''' </summary>
Partial Public Class CustomAuthenticationValidator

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
