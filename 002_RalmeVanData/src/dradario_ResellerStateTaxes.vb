''' <summary>
''' A state or province tax a partner charges its clients.
''' </summary>
Public Class dradario_ResellerStateTaxes
    Public Property ID As Integer
    Public Property ResellerID As Integer?
    Public Property Description As String
End Class
