''' <summary>
''' Pairs a company and data center with a UTC collection date and user counts, each of which may be
''' Nothing.
''' </summary>
Public Class HistoricalData_Company
	Public Property HistoricalDataCompanyId As Long
	Public Property DataCollectedDateUtc As Date
	Public Property DataCenterId As Integer
	Public Property CompanyId As Integer
	Public Property UniqueActiveUsersInLast24Hours As Integer?
	Public Property NumMFAEnabledUsers As Integer?
	Public Property UniqueActiveUsersThisMonth As Integer?
End Class
