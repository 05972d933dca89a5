' Describes a provisioning collection and groups its applications and servers under it. Each child
' class carries this collection's ProvisioningCollectionId and a reference back to this object, so
' the relation can be walked from either side.
Imports System.ComponentModel.DataAnnotations

Public Class ProvisioningCollection
    Public Property ProvisioningCollectionId As Integer
    Public Property Name As String
    Public Property Description As String
    Public Property DataCenter As String
    Public Property DefaultDataShareDrive As String
    Public Property MinimumCacheLevel As Integer
    Public Property Status As String
    Public Property OperatingSystem As String
    Public Property Version As Integer
    Public Property ProvisioningCollectionPhase3Action As String
    Public Property CreatedDateTime As DateTime?
    Public Property UpdatedDateTime As DateTime?
    Public Property ValidationError As String
    ''' <summary>
    ''' Nullable, so a collection can exist with no partner or type set.
    ''' </summary>
    Public Property PartnerId As Integer?
    Public Property ProvisioningCollectionTypeId As Integer?


    ''' <summary>
    ''' Both child collections start as empty HashSets, so a new instance can add children without a
    ''' Nothing check. Adding an item that is already present has no effect.
    ''' </summary>
    Public Overridable Property ProvisioningCollectionApplications As ICollection(Of ProvisioningCollectionApplication) = New HashSet(Of ProvisioningCollectionApplication)
    Public Overridable Property ProvisioningCollectionServers As ICollection(Of ProvisioningCollectionServer) = New HashSet(Of ProvisioningCollectionServer)



End Class
