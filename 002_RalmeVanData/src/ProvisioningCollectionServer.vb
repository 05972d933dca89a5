' Describes a server entry within a provisioning collection: its template, storage, role, data
' drive, machine size and a Qty count.
Imports System.ComponentModel.DataAnnotations

Public Class ProvisioningCollectionServer

    Public Property ProvisioningCollectionServerId As Integer
    Public Property ProvisioningCollectionId As Integer
    Public Property HyperVisorTemplateName As String
    Public Property StorageType As String
    Public Property ServerRoleId As Integer
    ''' <summary>
    ''' Nullable, so Nothing marks an entry with no data drive size set.
    ''' </summary>
    Public Property DataDriveSizeGB As Integer?
    Public Property DataDriveStorageType As String
    Public Property DataCenterSiteId As Integer?
    Public Property ServerName As String
    Public Property Qty As Integer
    Public Property HyperVisorMachineSize As String

    ''' <summary>
    ''' Reference back to the owning collection. Nothing here keeps it consistent with
    ''' ProvisioningCollectionId.
    ''' </summary>
    Public Overridable Property ProvisioningCollection As ProvisioningCollection

End Class
