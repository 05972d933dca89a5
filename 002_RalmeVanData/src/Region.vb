''' <summary>A partner's cloud region (row of Regions), kept through Helpers.Regions.</summary>
Public Class Region
    Public Property RegionId As Integer
    Public Property PartnerId As Integer
    Public Property CloudProviderRegionCode As String
    Public Property Description As String
    Public Property PAICode As Integer
    Public Property CreatedDate As DateTime
    Public Property ModifiedDate As DateTime
End Class
