' Pairs a username with an API key under CIMBilling.
Namespace Models
Public Class CIMBilling
    Public Class CIMAuth
        Public Property Username As String
        Public Property APIKey As String
    End Class
End Class
End Namespace
