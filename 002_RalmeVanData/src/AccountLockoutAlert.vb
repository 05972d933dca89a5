''' <summary>
''' One account-lockout alert sent for a client user; the GUID is the unlock link's key, and the
''' processed columns record when and from where the link was used.
''' </summary>
Public Class AccountLockoutAlert

    Public Property AccountLockoutAlertId As Integer

    Public Property AccountLockoutAlertGUID As Guid

    Public Property ClientId As Integer

    Public Property UserId As Integer

    Public Property AlertSentTo As String

    Public Property AccountLockoutAlertProcessed As Boolean

    Public Property AccountLockoutAlertProcessedFromIP As String

    Public Property AccountLockoutAlertProcessedDateTime As Nullable(Of Date)

End Class
