''' <summary>
''' Data holders describing what can be provisioned on a hypervisor: templates, standalone machine
''' size types, and machine series that group MachineSize entries. None of these classes carries
''' validation attributes or logic; they only hold values. Storage types appear as plain string
''' lists on templates, size types and series. MachineSize has no StorageTypes or DataCenterSite of
''' its own; within a series that list sits on MachineSeries. MachineSizeType holds Ram as a
''' Decimal, MachineSize as an Integer.
''' </summary>
Public Class Hypervisors
    Public Class Template
        Public Property Name As String
        Public Property StorageTypes As List(Of String)
        Public Property CanHaveDataDrive As Boolean
        Public Property DataDriveStorageTypes As List(Of String)
        Public Property DataCenterSite As String
        Public Property OSType As String
        Public Property TemplateType As String
        Public Property SizeGB As Integer
    End Class
    Public Class MachineSizeType
        Public Property Name As String
        Public Property Ram As Decimal
        Public Property Cpu As Integer
        Public Property StorageTypes As List(Of String)
        Public Property CachedDiskGB As Integer
        Public Property DataCenterSite As String
        Public Property EphemeralOSDiskSupported As Boolean
        Public Property SpotInstanceSupported As Boolean
    End Class
    Public Class MachineSeries
        Public Property Name As String
        Public Property Purpouse As String
        Public Property MachineSizes As List(Of MachineSize)
        Public Property StorageTypes As List(Of String)
    End Class
    Public Class MachineSize
        Public Property Name As String
        Public Property CPU As Integer
        Public Property Ram As Integer
        Public Property CachedDiskGB As Integer
        Public Property EphemeralOSDiskSupported As Boolean
        Public Property SpotInstanceSupported As Boolean
    End Class
End Class
