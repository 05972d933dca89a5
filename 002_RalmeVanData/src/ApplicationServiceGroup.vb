''' <summary>
''' Ties a company's named group to a whole application service rather than to a single application
''' entry.
''' </summary>
Public Class ApplicationServiceGroup
    Public Property ApplicationServiceGroupId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property CompanyCode As String
    Public Property GroupName As String

    Public Overridable Property ApplicationService As ApplicationService
End Class
