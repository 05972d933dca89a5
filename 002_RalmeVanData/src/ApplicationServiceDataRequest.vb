''' <summary>
''' Records one company's request for another company's data under a service and partner. Consented
''' starts False, and the consent fields stay Nothing until a consent is recorded.
''' </summary>
Public Class ApplicationServiceDataRequest
    Public Property ApplicationServiceDataRequestId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property PartnerId As Integer
    Public Property RequestedDateTime As DateTime
    Public Property RequesterCompanyCode As String
    Public Property RequestedCompanyCode As String
    Public Property RequesterUsername As String
    Public Property ConsentedByUsername As String
    Public Property ConsentedDateTime As Date?
    Public Property Consented As Boolean
End Class
