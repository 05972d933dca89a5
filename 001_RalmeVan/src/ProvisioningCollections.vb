' Defines the data shapes for provisioning collections in layers, so each stage of an object's
' life adds fields. The base holds what a caller supplies, the new variant adds the data center
' needed at creation, and the full variant adds the identifiers, status and cache details of a
' stored collection. Server, application and cache entries nest as lists inside these shapes.
' Slimmer shapes carry rename and copy requests, and Required attributes mark the members a
' DataAnnotations validator checks.
Imports System.ComponentModel.DataAnnotations

Public Class ProvisioningCollections

    Public Class baseProvisioningCollection
        Public Property Description As String
        <Required>
        Public Property Type As String
        <Required>
        Public Property Name As String
        <Required>
        Public Property DefaultDataShareDrive As String
        ''' <summary>
        ''' Required rejects only Nothing and blank strings, so this Integer, like other value-typed
        ''' members marked Required, still passes when omitted and arrives as 0.
        ''' </summary>
        <Required>
        Public Property MinimumCacheLevel As Integer
        ''' <summary>
        ''' A list that is not Nothing satisfies Required even when it is empty.
        ''' </summary>
        <Required>
        Public Property Servers As List(Of pcServer)
        Public Overridable Property Applications As List(Of newpcApplication)
        <Required>
        Public Property OperatingSystem As String
    End Class

    Public Class newProvisioningCollection
        Inherits baseProvisioningCollection
        <Required>
        Public Property DataCenter As String

    End Class

    Public Class ProvisioningCollection
        Inherits newProvisioningCollection
        Public Property ProvisioningCollectionId As Integer
        Public Property CurrentCacheLevel As Integer

        ''' <summary>
        ''' Declared without Overrides, this hides the base Applications property, so the two lists
        ''' are separate and code holding the object through a base type reads the newpcApplication
        ''' list instead of this one.
        ''' </summary>
        Public Property Applications As List(Of pcApplication)
        Public Property Status As String
        Public Property Version As Integer
        Public Property ValidationError As String
        Public Property Cache As List(Of Cache)

    End Class

    Public Class pcServer
        <Required>
        Public Property HyperVisorTemplateName As String
        <Required>
        Public Property Role As String
        <Required>
        Public Property StorageType As String
        <Required>
        Public Property DataDrive As Boolean

        Public Property DataDriveSizeGB As Integer
        Public Property DataDriveStorageType As String
        Public Property ServerName As String
    End Class

    Public Class newpcApplication
        <Required>
        Public Property ApplicationID As Integer
        <Required>
        Public Property ApplicationVersion As String

        Public Property AssociatedApplicationID As Integer

    End Class

    Public Class pcApplication
        Inherits newpcApplication
        Public Property ApplicationName As String


        Public Property AssociatedApplicationName As String
        Public Property Installed As Boolean
    End Class

    Public Class ProvisioningCollectionRename
        Public Property Description As String
        <Required>
        Public Property Name As String
    End Class

    Public Class ProvisioningCollectionCopy
        Public Property Description As String
        <Required>
        Public Property Name As String
        ''' <summary>
        ''' Unlike a rename, a copy request must carry its own application list alongside the new
        ''' name.
        ''' </summary>
        <Required>
        Public Property Applications As List(Of newpcApplication)
    End Class


    Public Class Cache
        Public Property CompanyCode As String
        Public Property CacheServers As List(Of CacheServer)
    End Class

    Public Class CacheServer
        Public Property Name As String
        Public Property Role As String

    End Class

End Class
