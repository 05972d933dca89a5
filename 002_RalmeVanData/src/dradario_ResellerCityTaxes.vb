''' <summary>
''' A city under a partner's state or province tax.
''' </summary>
Public Class dradario_ResellerCityTaxes
    Public Property ID As Integer
    Public Property ResellerStateProvinceTaxID As Integer?
    Public Property City As String
End Class
