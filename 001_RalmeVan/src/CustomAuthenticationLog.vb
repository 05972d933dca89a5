''' <summary>
''' Writes one authentication event per call as a row stamped with the UTC time. Each call saves
''' through its own short-lived RalmeVanDbContext. Unlike APIUsersLog.Write, a failed save is not
''' swallowed, so callers see the exception.
''' </summary>
Public Class CustomAuthenticationLog

    Public Enum Action
        Unknown = 0
        ValidatedTwoFactorCode = 1
        SentTwoFactorCode = 2
        Authenticated = 3
        AuthenticationFailed = 4
        AccountLocked = 5
        InvalidUsernamePassword = 6
    End Enum

    Public Shared Sub Write(PartnerId As Integer, Username As String, Action As Action, TwoFactorRequestId As String, IPAddress As String, UserAgentString As String)
        Using db As New Data.RalmeVanDbContext
            Dim newLog As New Data.CustomAuthenticationLog
            newLog.Action = Action
            newLog.IPAddress = IPAddress
            newLog.LogDate = DateTime.UtcNow
            newLog.PartnerId = PartnerId
            newLog.TwoFactorRequestId = TwoFactorRequestId
            newLog.UserAgentString = UserAgentString
            newLog.Username = Username
            db.CustomAuthenticationLogs.Add(newLog)
            Try
                db.SaveChanges()
            Catch ex As System.Data.Entity.Validation.DbEntityValidationException
                Dim errorMap = ex.EntityValidationErrors.SelectMany(Function(x) x.ValidationErrors).Select(Function(x) x.ErrorMessage)
                Dim fullErrorMessage = String.Join("; ", errorMap)
                Dim exceptionMessage As String = ex.Message & " The validation errors are: " & fullErrorMessage
                ' The rethrown exception keeps the original EntityValidationErrors but does not
                ' set ex as its inner exception.
                Throw New System.Data.Entity.Validation.DbEntityValidationException(exceptionMessage, ex.EntityValidationErrors)
            End Try
        End Using
    End Sub
End Class
