''' <summary>
''' Links a user id and company code to one application service, with the service object alongside
''' its id.
''' </summary>
Public Class ApplicationServiceUser
    Public Property ApplicationServiceUserId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property CompanyCode As String
    Public Property UserId As Integer
    Public Overridable Property ApplicationService As ApplicationService
End Class
