' Request and response shapes for updating a customer profile: Request wraps
' UpdateCustomerProfileRequestData, which carries the credentials, an optional refId and
' ProfileData, and Response returns the refId with a result code and a list of code and text
' messages.
Imports System.ComponentModel.DataAnnotations

Namespace Models
Public Class AuthorizeNetUpdateProfile
    Public Class Request
        ''' <summary>
        ''' Required is checked only when DataAnnotations validation runs, and validating Request
        ''' does not by itself check the Required members of the nested object.
        ''' </summary>
        <Required>
        Public Property updateCustomerProfileRequest As UpdateCustomerProfileRequestData
    End Class
    Public Class UpdateCustomerProfileRequestData
        <Required>
        Public Property merchantAuthentication As AuthenticationCredentials
        Public Property refId As String
        Public Property profile As ProfileData
    End Class
    Public Class AuthenticationCredentials
        <Required>
        Public Property name As String
        <Required>
        Public Property transactionKey As String
    End Class
    Public Class ProfileData
        <Required>
        Public Property merchantCustomerId As String
        Public Property description As String
        Public Property email As String
        Public Property customerProfileId As String
        Public Property profileType As String
    End Class
    Public Class Response
        Public Property refId As String
        Public Property messages As Message
    End Class
    Public Class Message
        Public Property resultCode As String
        ''' <summary>
        ''' Despite the singular name, this holds a list, and each entry pairs a code with its text.
        ''' </summary>
        Public Property message As List(Of MessageData)
    End Class
    Public Class MessageData
        Public Property code As String
        Public Property text As String
    End Class
End Class
End Namespace
