''' <summary>
''' Ties one user, by company code and numeric user id, to one application entry, and stores the
''' service id beside the entry key.
''' </summary>
Public Class ApplicationServiceApplicationUser
    Public Property ApplicationServiceApplicationUserId As Integer
    Public Property ApplicationServiceApplicationId As Integer
    Public Property CompanyCode As String
    Public Property UserId As Integer
    Public Property ApplicationServiceId As Integer

    Public Overridable Property ApplicationServiceApplication As ApplicationServiceApplication
End Class
