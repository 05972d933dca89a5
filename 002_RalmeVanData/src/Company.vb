''' <summary>
''' Minimal record pairing a company id with its code string.
''' </summary>
Public Class Company
    Public Property CompanyId As Integer
    Public Property CompanyCode As String
End Class
