''' <summary>
''' Stores a password reset code issued to a user, with its issue time.
''' </summary>
Public Class SelfPasswordResetCode

    Public Property SelfPasswordResetCodeId As Integer

    Public Property UserId As String

    Public Property Code As String

    Public Property CodeIssued As Date

End Class
