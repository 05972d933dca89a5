Imports RalmeVan.Data

Public Class APIUsersLog

    Public Enum Action
        Unknown = 0
        Authenticated = 1
        AuthenticationFailed = 2
        InvalidPartnerCode = 3
        MissingAPIKey = 4
        InvalidAPIKey = 5
        InvalidDataCenterProvisioningCode = 6
    End Enum

    ''' <summary>
    ''' Adds one row per call with the time in UTC.
    ''' </summary>
    Public Shared Sub Write(Username As String, Action As Action, IPAddress As String)
        ' Do not log automationservice, it's the twilio service
        If Username.Equals("automationservice") Then Return
        ' Failures while saving are recorded and swallowed, so callers never get an exception from
        ' here.
        Try
            Using db As New RalmeVanDbContext
                Dim newLog As New RalmeVan.Data.APIUsersLog
                newLog.Action = Action
                newLog.IPAddress = IPAddress
                newLog.LogDate = DateTime.UtcNow
                newLog.Username = Username
                db.APIUsersLogs.Add(newLog)
                db.SaveChanges()
            End Using
        Catch ex As Exception
            'Logging must never prevent a request from completing, so errors here are only recorded.
            GlobalExceptionLogger.LogManual(ex)
        End Try
    End Sub
End Class
