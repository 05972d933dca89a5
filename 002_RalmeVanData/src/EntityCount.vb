''' <summary>
''' Records one usage snapshot for a client's application service on ReportDate. It covers user
''' counts split by kind and by additions and deletions, server counts, storage, and base,
''' additional, total, free and pending CPU and RAM. Most RAM figures are Decimal, but TotalFreeRAM
''' and TotalPendingRAM are Integer. The four Integer? metrics may be Nothing, unlike the other
''' counts. The constructor sets EntityCountsApplications to an empty HashSet, so a new instance
''' starts with a collection rather than Nothing.
''' </summary>
Public Class EntityCount
    Public Sub New()
        EntityCountsApplications = New HashSet(Of EntityCountsApplication)
    End Sub

    Public Property EntityCountId As Integer
    Public Property ClientId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property ActiveUsers As Integer
    Public Property StandardUsers As Integer
    Public Property PowerUsers As Integer
    Public Property MobileDriveUsers As Integer
    Public Property AddedUsers As Integer
    Public Property DeletedChurnUsers As Integer
    Public Property DeletedNonChurnUsers As Integer
    Public Property TSDServers As Integer
    Public Property PowerUserServers As Integer
    Public Property DataServers As Integer
    Public Property TotalServers As Integer
    Public Property TotalStorage As Integer
    Public Property TotalStorageUsed As Integer
    Public Property TotalAdditionalCPU As Integer
    Public Property TotalAdditionalRam As Decimal
    Public Property TotalBaseCPU As Integer
    Public Property TotalBaseRam As Decimal
    Public Property TotalCPU As Integer
    Public Property TotalRam As Decimal
    Public Property TotalFreeCPU As Integer
    Public Property TotalFreeRAM As Integer
    Public Property TotalPendingCPU As Integer
    Public Property TotalPendingRAM As Integer
    Public Property ReportDate As Date

    Public Property MFAUsers As Integer?
    Public Property UniqueActiveUsersInLast24Hours As Integer?
    Public Property MaxConcurrentUsers As Integer?
    Public Property UniqueActiveUsersThisMonth As Integer?

    Public Overridable Property EntityCountsApplications As ICollection(Of EntityCountsApplication)
End Class
