''' <summary>A product instance (PAI) of a partner in an environment and region (row of PAIs), kept through Helpers.Utils.</summary>
Public Class PAI
    Public Property PAIId As Integer
    Public Property PartnerId As Integer
    Public Property PAICode As String
    Public Property ClientCode As String
    Public Property CloudProviderRegionCode As String
    Public Property EnvironmentCode As String
    Public Property PartnerProductId As Integer
    Public Property ProductId As Integer
    Public Property Description As String
    Public Property CreatedDate As DateTime
End Class
