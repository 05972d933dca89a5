''' <summary>
''' Departments of a partner (reseller).
''' </summary>
Public Class dradario_Departments
    Public Property ID As Integer
    Public Property ResellerID As Integer?
    Public Property Name As String
End Class
