''' <summary>A product a partner has in a PAI (row of PartnerProducts), kept through Helpers.PartnerProducts.</summary>
Public Class PartnerProducts
    Public Property PartnerProductId As Integer
    Public Property PartnerId As Integer
    Public Property ProductId As Integer
    Public Property PAICode As String
    Public Property EnvironmentCode As String
    Public Property Status As String
    Public Property CreatedDate As DateTime
    Public Property ModifiedDate As DateTime
End Class

''' <summary>Product ids of PAIs and partner products.</summary>
Public Enum Product
    WAC = 4001
    Infrastructure = 4002
    RootManagement = 4003
    WorkstationInfrastructure = 4004
End Enum
