' Groups plain data-holding classes for entity count figures. There are per-company rows keyed by
' partner and company codes, per-application-service rows keyed by partner and service codes, and
' a totals shape for each. The totals shapes add unique-user and concurrency figures. None of the
' classes carry logic or shared state. Every list property stays Nothing until a caller assigns
' it, so check it before iterating.
Imports System.Web.Mvc
Imports RalmeVan.Data
Imports Dapper

''' <summary>
''' Serves only as an outer container with no members of its own, so the nested types are reached as
''' EntityCounts.EntityCount and so on.
''' </summary>
Public Class EntityCounts

    ''' <summary>
    ''' One row of counts for a single company under a master partner and sub-partner, stamped with
    ''' the ReportDate it describes.
    ''' </summary>
    Public Class EntityCount

        Public Property MasterPartnerCode As String
        Public Property SubPartnerCode As String
        Public Property CompanyCode As String

        Public Property ActiveUsers As Integer
        Public Property StandardUsers As Integer
        Public Property PowerUsers As Integer
        Public Property MobileDriveUsers As Integer
        Public Property AddedUsers As Integer
        ''' <summary>
        ''' Deleted users are split into two counters here, but neither totals class has a field to
        ''' hold a deleted count.
        ''' </summary>
        Public Property DeletedChurnUsers As Integer
        Public Property DeletedNonChurnUsers As Integer
        Public Property TSDServers As Integer
        Public Property PowerUserServers As Integer
        Public Property DataServers As Integer
        Public Property TotalServers As Integer
        Public Property TotalStorage As Integer
        Public Property TotalStorageUsed As Integer
        ''' <summary>
        ''' TotalRam is the only Decimal figure; the other resource counts are whole numbers.
        ''' </summary>
        Public Property TotalRam As Decimal
        Public Property TotalCPU As Integer
        Public Property MFAUsers As Integer
        Public Property ReportDate As DateTime
        Public Property EntityCountApplications As List(Of EntityCountApplication)

    End Class

    ''' <summary>
    ''' Same shape as EntityCount, but keyed by an application service code instead of a company
    ''' code, and with fewer user breakdowns.
    ''' </summary>
    Public Class ApplicationServiceEntityCount

        Public Property MasterPartnerCode As String
        Public Property SubPartnerCode As String
        Public Property ApplicationServiceCode As String

        Public Property ActiveUsers As Integer
        Public Property TSDServers As Integer
        Public Property DataServers As Integer
        Public Property TotalServers As Integer
        Public Property TotalStorage As Integer
        Public Property TotalStorageUsed As Integer
        Public Property TotalRam As Decimal
        Public Property TotalCPU As Integer
        Public Property ReportDate As DateTime
        Public Property EntityCountApplications As List(Of EntityCountApplication)

    End Class

    ''' <summary>
    ''' Carries no partner or company codes itself; ClientDetailEntityCount adds those when the
    ''' totals must identify their owner.
    ''' </summary>
    Public Class EntityCountTotals

        Public Property ActiveUsers As Integer
        Public Property StandardUsers As Integer
        Public Property PowerUsers As Integer
        Public Property MobileDriveUsers As Integer
        Public Property AddedUsers As Integer
        Public Property TSDServers As Integer
        Public Property PowerUserServers As Integer
        Public Property DataServers As Integer
        Public Property TotalServers As Integer
        Public Property TotalStorage As Integer
        Public Property TotalStorageUsed As Integer
        Public Property TotalRam As Decimal
        Public Property TotalCPU As Integer
        Public Property UniqueActiveUsersInLast24Hours As Integer
        Public Property MaxConcurrentUsers As Integer
        Public Property UniqueActiveUsersThisMonth As Integer
        Public Property ReportDate As DateTime
        ''' <summary>
        ''' Holds EntityCountApplication items under the name EntityCountSubscriptions, whereas the
        ''' row classes call the same list EntityCountApplications.
        ''' </summary>
        Public Property EntityCountSubscriptions As List(Of EntityCountApplication)

    End Class

    ''' <summary>
    ''' Extends the totals with company and partner codes plus their display names, so one object
    ''' both identifies a client and carries its totals.
    ''' </summary>
    Public Class ClientDetailEntityCount
        Inherits EntityCountTotals

        Public Property CompanyCode As String
        Public Property CompanyName As String
        Public Property PartnerCode As String
        Public Property PartnerName As String
    End Class

    ''' <summary>
    ''' Counterpart of EntityCountTotals for application services, without the standard, power,
    ''' mobile-drive and added user splits or power-user servers.
    ''' </summary>
    Public Class ApplicationServiceEntityCountTotals

        Public Property ActiveUsers As Integer
        Public Property TSDServers As Integer
        Public Property DataServers As Integer
        Public Property TotalServers As Integer
        Public Property TotalStorage As Integer
        Public Property TotalStorageUsed As Integer
        Public Property TotalRam As Decimal
        Public Property TotalCPU As Integer
        Public Property ReportDate As DateTime
        Public Property EntityCountSubscriptions As List(Of EntityCountApplication)
        Public Property UniqueActiveUsersInLast24Hours As Integer
        Public Property MaxConcurrentUsers As Integer
        Public Property UniqueActiveUsersThisMonth As Integer

    End Class
    ''' <summary>
    ''' One application line within a count, giving the application, its associated application, its
    ''' version and its user total.
    ''' </summary>
    Public Class EntityCountApplication

        Public Property AssociatedApplicationName As String
        Public Property ApplicationName As String
        Public Property Version As String
        Public Property TotalUsers As Integer

    End Class


End Class
