''' <summary>
''' Per-server record under a data center and resource pool, adding RAM in MB, CPU count, machine
''' size and a server type id; unlike the sibling records, CompanyId may be Nothing.
''' </summary>
Public Class HistoricalData_Server
	Public Property HistoricalDataServerId As Long
	Public Property DataCollectedDateUtc As Date
	Public Property DataCenterId As Integer
	Public Property CompanyId As Integer?
	Public Property ResourcePoolName As String
	Public Property ServerName As String
	Public Property RamMB As Integer?
	Public Property Cpus As Integer?
	Public Property MachineSize As String
	Public Property UniqueActiveUsersInLast24Hours As Integer?
	Public Property ServerTypeId As Integer?
	Public Property UniqueActiveUsersThisMonth As Integer?
End Class
