' Plain data classes for deleting a stored customer profile: Request nests credentials and the
' profile id under one property, and Response holds a result code with a list of code and text
' messages.
Imports System.ComponentModel.DataAnnotations

Namespace Models
Public Class AuthorizeNetDeleteProfile

    Public Class Request        
        Property deleteCustomerProfileRequest As DeleteCustomerProfileRequestData

    End Class

    Public Class DeleteCustomerProfileRequestData
        Property merchantAuthentication As AuthenticationCredentials
        Property refId As String

        ''' <summary>
        ''' Required is enforced only where DataAnnotations validation runs on this object.
        ''' </summary>
        <Required>
        Property customerProfileId As String
    End Class

    Public Class AuthenticationCredentials        
        <Required>
        Property name As String
        <Required>
        Property transactionKey As String
    End Class

    Public Class Response
        Property refId As String
        Property messages As Message
    End Class

    Public Class Message
        Property resultCode As String
        ''' <summary>
        ''' One response can carry several code and text pairs.
        ''' </summary>
        Property message As List(Of MessageData)
    End Class

    Public Class MessageData
        Property code As String
        Property text As String
    End Class

End Class
End Namespace
