' Holds the access_token value read from an Azure authentication response.
Namespace Models
Public Class AzureAuthenticate

    Public Class AzureAccessToken
        Public Property access_token As String
    End Class

End Class
End Namespace
