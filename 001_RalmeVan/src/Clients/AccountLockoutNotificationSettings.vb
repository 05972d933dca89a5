Namespace Clients
Public Class AccountLockoutNotificationSettings

    ''' <summary>
    ''' Flag indicating current notification status
    ''' </summary>
    Public Property Enabled As Boolean

    ''' <summary>
    ''' Not initialized here, so it is Nothing unless set or supplied.
    ''' </summary>
    Public Property Recipients As List(Of String)

End Class
End Namespace
