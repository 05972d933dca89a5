''' <summary>
''' Ties a group name within a company code to one application entry, keeping that entry's key and
''' its service key.
''' </summary>
Public Class ApplicationServiceApplicationGroup
    Public Property ApplicationServiceApplicationGroupId As Integer
    Public Property ApplicationServiceApplicationId As Integer
    Public Property CompanyCode As String
    Public Property GroupName As String
    Public Property ApplicationServiceId As Integer

    Public Overridable Property ApplicationServiceApplication As ApplicationServiceApplication
End Class
