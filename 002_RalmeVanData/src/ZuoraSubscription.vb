''' <summary>
''' Maps a partner ID to a subscription identifier string, keyed by its own integer ID.
''' </summary>
Public Class ZuoraSubscription

    Public Property ZuoraSubscriptionId As Integer

    Public Property PartnerId As Integer

    Public Property SubscriptionId As String

End Class
