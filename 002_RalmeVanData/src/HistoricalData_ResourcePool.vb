''' <summary>
''' Like the company record but narrowed to a resource pool name, with no MFA count; both user
''' counts may be Nothing.
''' </summary>
Public Class HistoricalData_ResourcePool
	Public Property HistoricalDataResourcePoolId As Long
	Public Property DataCollectedDateUtc As Date
	Public Property DataCenterId As Integer
	Public Property CompanyId As Integer
	Public Property ResourcePoolName As String
	Public Property UniqueActiveUsersInLast24Hours As Integer?
	Public Property UniqueActiveUsersThisMonth As Integer?
End Class
