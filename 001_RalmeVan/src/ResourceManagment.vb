' Defines data-only classes for resource pool configuration, nested in ResourceManagment, which
' serves only as a container and has no methods. The classes connect through inheritance and
' composition. ResourcePool inherits through DefaultResourcePool from BaseDefaultResourcePool, so
' it carries an allocation type string, one settings object per allocation style, its servers,
' live scaling settings and a weekly schedule. ResourcePoolSettings is a separate shape whose
' validation attributes come from the DataAnnotations import. ComputeValues holds nullable
' per-user and per-server figures keyed by an allocation type string, and ComputeResult holds
' per-server RAM, CPU, size, user and server counts.
Imports System.ComponentModel.DataAnnotations

Public Class ResourceManagment
    ''' <summary>
    ''' Holds an optional start and stop TimeSpan for each of the seven days, plus a flag; a Nothing
    ''' value leaves that time unset, so a day may have only a start, only a stop, or neither.
    ''' </summary>
    Public Class Schedule
        Public Property SundayStartTime As TimeSpan?
        Public Property SundayStopTime As TimeSpan?
        Public Property MondayStartTime As TimeSpan?
        Public Property MondayStopTime As TimeSpan?
        Public Property TuesdayStartTime As TimeSpan?
        Public Property TuesdayStopTime As TimeSpan?
        Public Property WednesdayStartTime As TimeSpan?
        Public Property WednesdayStopTime As TimeSpan?
        Public Property ThursdayStartTime As TimeSpan?
        Public Property ThursdayStopTime As TimeSpan?
        Public Property FridayStartTime As TimeSpan?
        Public Property FridayStopTime As TimeSpan?
        Public Property SaturdayStartTime As TimeSpan?
        Public Property SaturdayStopTime As TimeSpan?
        Public Property Enabled As Boolean
    End Class

    ''' <summary>
    ''' Adds only the UseDefaultConfig flag to the weekly times; it is the type of
    ''' ResourcePool.WorkloadSchedule.
    ''' </summary>
    Public Class ScheduleResourcePool
        Inherits Schedule
        Public Property UseDefaultConfig As Boolean
    End Class

    ''' <summary>
    ''' RequiredAttribute by default rejects Nothing and empty or whitespace strings, so it
    ''' constrains ResourceAllocationType and UpdatedBy, while the Boolean members always hold a
    ''' value and pass.
    ''' </summary>
    Public Class ResourcePoolSettings
        <Required>
        Public Property Enabled As Boolean
        <Required>
        Public Property UseDefaultConfig As Boolean
        <Required>
        Public Property ResourceAllocationType As String
        ''' <summary>
        ''' ResourceAllocationType is free text, and nothing in these classes ties its value to
        ''' which of the three settings blocks is filled in.
        ''' </summary>
        Public Property UserResourceAllocationTypeSettings As UserResourceAllocationTypeSettings
        Public Property FixedResourceAllocationTypeSettings As FixedResourceAllocationTypeSettings
        Public Property ServerLoadAllocationTypeSettings As ServerLoadAllocationTypeSettings
        <Required>
        Public Property UpdatedBy As String
        <Required>
        Public Property ForceUpdate As Boolean
        Public Property ProfileSharePath As String
    End Class

    Public Class UserResourceAllocationTypeSettings
        Public Property RamPerUser As Decimal
        Public Property CpuPerUser As Decimal
        Public Property MaxRamPerServer As Integer
        Public Property MaxCpuPerServer As Integer
        Public Property AdditionalCpusPerServer As Integer
        Public Property AdditionalRamGBPerServer As Integer
        Public Property MachineSeries As String
    End Class

    ''' <summary>
    ''' Extends the per-user settings with per-server RAM and CPU minimums; BaseDefaultResourcePool
    ''' holds this richer type, while ResourcePoolSettings holds only the base.
    ''' </summary>
    Public Class UserResourceAllocationType
        Inherits UserResourceAllocationTypeSettings
        Public Property MinRamPerServer As Integer
        Public Property MinCpuPerServer As Integer
    End Class

    ''' <summary>
    ''' Inherits the nullable Ram and Cpu plus MachineSize and MachineSeries, so a fixed setup can
    ''' give a size name, explicit RAM and CPU, or both.
    ''' </summary>
    Public Class FixedResourceAllocationTypeSettings
        Inherits DefaultFixedResourceAllocationTypeSettings
        Public Property TemplateName As String
        Public Property ServerCount As Integer
        Public Property EphemeralDisk As Boolean
        Public Property SpotInstance As Boolean
        Public Property maxSpotCostPercent As Integer
    End Class

    Public Class DefaultFixedResourceAllocationTypeSettings
        Public Property Ram As Integer?
        Public Property Cpu As Integer?
        Public Property MachineSize As String
        Public Property MachineSeries As String
    End Class

    Public Class ServerLoadAllocationTypeSettings
        Public Property MaxRamPercent As Integer
        Public Property MaxCpuPercent As Integer
        Public Property MinRamPercent As Integer
        Public Property MinCpuPercent As Integer
        Public Property MaxRamPerServer As Integer
        Public Property MaxCpuPerServer As Integer
        Public Property MachineSeries As String
    End Class

    ''' <summary>
    ''' Adds minimums and the highest hourly average RAM and CPU usage figures; like
    ''' UserResourceAllocationType, it is the richer type used by BaseDefaultResourcePool.
    ''' </summary>
    Public Class ServerLoadAllocationType
        Inherits ServerLoadAllocationTypeSettings
        Public Property MinCpuPerServer As Integer
        Public Property MinRamPerServer As Integer
        Public Property HighestHourlyAvgRamUsage As Integer
        Public Property HighestHourlyAvgCpuUsage As Integer
    End Class

    Public Class BaseDefaultResourcePool
        Public Property ResourceAllocationType As String
        Public Property UserResourceAllocationTypeSettings As UserResourceAllocationType
        Public Property FixedResourceAllocationTypeSettings As FixedResourceAllocationTypeSettings
        Public Property ServerLoadAllocationTypeSettings As ServerLoadAllocationType
        ''' <summary>
        ''' Enabled is nullable here, unlike the Boolean Enabled on ResourcePoolSettings, so an
        ''' unset value can be told apart from False.
        ''' </summary>
        Public Property Enabled As Boolean?
    End Class

    Public Class DefaultResourcePool
        Inherits BaseDefaultResourcePool
        Public Property ResourcePoolType As String
        Public Property FixedMachineSizeSupport As Boolean
    End Class

    Public Class DefaultResourcePoolSettings
        Inherits BaseDefaultResourcePool
        Public Property UpdatedBy As String
    End Class

    ''' <summary>
    ''' Besides what it inherits, a pool adds its own servers, totals, description, profile path and
    ''' site name.
    ''' </summary>
    Public Class ResourcePool
        Inherits DefaultResourcePool
        Public Property UseDefaultConfig As Boolean
        ''' <summary>
        ''' The class never creates this list, so it stays Nothing until it is assigned.
        ''' </summary>
        Public Property Servers As List(Of ResourcePoolServer)
        Public Property Description As String
        Public Property ResourcePoolName As String
        Public Property TotalServers As Integer
        Public Property TotalUsers As Integer
        Public Property isWVD As Boolean
        Public Property isWVDv2 As Boolean
        Public Property ProfileSharePath As String
        Public Property siteName As String
        Public Property LiveScalingWorkloadScheduleUsingCompanyConfig As Boolean
        ''' <summary>
        ''' Overridable lets derived classes replace these two properties; both use the pool
        ''' variants that carry UseDefaultConfig.
        ''' </summary>
        Public Overridable Property LiveScalingSettings As LiveScalingSettingsResourcePool
        Public Overridable Property WorkloadSchedule As ScheduleResourcePool
    End Class

    Public Class ResourcePoolServer
        Public Property ServerName As String
        ''' <summary>
        ''' Ram is Decimal and Cpu is Integer, so RAM can hold fractional amounts while CPU counts
        ''' are whole.
        ''' </summary>
        Public Property Ram As Decimal
        Public Property Cpu As Integer
    End Class

    Public Class LiveScalingSettings
        Public Property Enabled As Boolean
        ''' <summary>
        ''' These counts are nullable, so an unset value stays distinct from zero.
        ''' </summary>
        Public Property ExtraPoweredOnServers As Integer?
        Public Property SharedUsersPerServer As Integer?
        Public Property MaxSharedUsersPerServer As Integer?
    End Class

    Public Class LiveScalingSettingsResourcePool
        Inherits LiveScalingSettings
        Public Property UseDefaultConfig As Boolean
    End Class

    Public Class ComputeValues
        ''' <summary>
        ''' This is the only Required member; every other input is nullable, so a caller can leave
        ''' values unset.
        ''' </summary>
        <Required>
        Public Property resourceAllocationType As String
        Public Property numConfiguredUsers As Integer?
        Public Property numActiveUsers As Integer?
        Public Property ramGBPerUser As Double?
        Public Property cpuPerUser As Double?
        Public Property minRamGBPerServer As Integer?
        Public Property maxRamGBPerServer As Integer?
        Public Property minCpuPerServer As Integer?
        Public Property maxCpuPerServer As Integer?
        Public Property additionalRamGBPerServer As Integer?
        Public Property additionalCpuPerServer As Integer?
        Public Property fixedRamGB As Integer?
        Public Property fixedCpu As Integer?
        Public Property series As String
        Public Property storageType As String
    End Class

    Public Class ComputeResult
        ''' <summary>
        ''' All of these are plain values that default to 0 or Nothing until they are set.
        ''' </summary>
        Public Property RamGBPerServer As Integer
        Public Property CpuPerServer As Integer
        Public Property Size As String
        Public Property NumUsersPerServer As Integer
        Public Property NumServers As Integer
        Public Property StorageType As String
    End Class

End Class
