''' <summary>
''' Describes a location by its hypervisor type, name, display text and pricing name, plus nullable
''' flags for supported features and pricing-calculator visibility, where Nothing leaves a flag
''' unset rather than false.
''' </summary>
Public Class DataCenterLocation
    Public Property DataCenterLocationsId() As Integer
    Public Property HypervisorType() As String
    Public Property Location() As String
    Public Property ShowInPricingCalculator() As Nullable(Of Boolean)
    Public Property SupportsAzureNetAppFiles() As Nullable(Of Boolean)
    Public Property SupportsAzureAD() As Nullable(Of Boolean)
    Public Property SupportsNVv4Size() As Nullable(Of Boolean)
    Public Property SupportsNVSize() As Nullable(Of Boolean)
    Public Property LocationFromPricing() As String
    Public Property LocationDisplay() As String
    Public Property SupportsAzureReservedInstances() As Nullable(Of Boolean)

End Class
