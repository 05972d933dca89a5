' Records one company's request for another company's data through an application service.
Namespace ApplicationServices
    Public Class DataRequest
        Public Property DataRequestId As Integer
        Public Property RequestedDateTime As DateTime
        Public Property RequesterCompanyCode As String
        Public Property RequesterCompanyName As String
        ''' <summary>
        ''' Requester fields name the asking side and Requested fields name the side being asked.
        ''' </summary>
        Public Property RequestedCompanyCode As String
        Public Property RequestedCompanyName As String
        Public Property RequesterUsername As String
        Public Property ApplicationServiceCode As String
        Public Property ApplicationServiceName As String
        Public Property Status As String
    End Class

End Namespace
