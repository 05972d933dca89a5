''' <summary>
''' Holds a request hash and a code hash with the code's expiry time, belonging to one PAMRequest
''' through PAMRequestId.
''' </summary>
Public Class PAMActivationRequest

    Public Property PAMActivationRequestId As Integer
    Public Property PAMRequestId As Integer
    Public Property RequestHash As String
    Public Property CodeHash As String
    Public Property CodeExpiration As Date

    Public Overridable Property PAMRequest As PAMRequest
End Class
