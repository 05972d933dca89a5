' Entity Framework context that exposes company, data center location, historical and pricing
' tables as queryable sets, with its model defined outside code rather than built by convention.
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure

Public Class ReportsContext
    Inherits DbContext
    
    Public Sub New()
        ' The "name=" form requires a ReportsContext entry in the application's configured
        ' connection strings.
        MyBase.New("name=ReportsContext")
    End Sub

    Public Overridable Property Companies As DbSet(Of Company)
    Public Overridable Property DataCenterLocations As DbSet(Of DataCenterLocation)
    Public Overridable Property HistoricalData_Company As DbSet(Of HistoricalData_Company)
    Public Overridable Property HistoricalData_ResourcePool As DbSet(Of HistoricalData_ResourcePool)
    Public Overridable Property HistoricalData_Server As DbSet(Of HistoricalData_Server)
    Public Overridable Property PricingData_Price As DbSet(Of PricingData_Price)

    Protected Overrides Sub OnModelCreating(modelBuilder As DbModelBuilder)
        ' Runs only if Entity Framework tries to build the model by Code First convention; the
        ' throw blocks that path.
        Throw New UnintentionalCodeFirstException()
    End Sub

End Class
