''' <summary>
''' Holds one price entry as plain properties with no behavior: a location, a category, a name, a
''' Rate with its Unit, and hardware and reservation attributes. The numeric and Boolean fields are
''' nullable, so an attribute that was never set reads as Nothing instead of zero or False.
''' </summary>
Public Class PricingData_Price
    Public Property PricingID As Integer
    Public Property Location As String
    Public Property Category As String
    Public Property Name As String
    Public Property Rate As Double?
    Public Property Unit As String
    Public Property DiskType As String
    Public Property DiskSizeGB As Integer?
    Public Property CPUs As Integer?
    Public Property RamGB As Integer?
    Public Property MaxObjects As Integer?
    Public Property SupportsEphemeralOsdisk As Boolean?
    Public Property SupportsPremiumStorage As Boolean?
    Public Property CacheDiskSizeGB As Integer?
    Public Property HypervisorType As String
    Public Property MaxHourUsage As Integer?
    Public Property ReservedInstance1Year As Double?
    Public Property ReservedInstance3Years As Double?
    Public Property ReservedInstance5Years As Double?
    Public Property IncludeOsPricing As Boolean?
End Class
