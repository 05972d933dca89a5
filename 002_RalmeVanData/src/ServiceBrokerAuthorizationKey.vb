''' <summary>
''' Associates an authorization key string with a partner, keyed by its own integer ID.
''' </summary>
Public Class ServiceBrokerAuthorizationKey

    Public Property ServiceBrokerAuthorizationKeyId As Integer

    Public Property AuthorizationKey As String

    Public Property PartnerId As Integer
End Class
