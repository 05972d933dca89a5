' Defines the data shapes for provisioning templates. The new variant holds what a caller
' supplies, and the full variant adds the identifier and current cache level of a stored template.
' Templates nest lists of server and application entries, and a separate shape groups a company
' code with its detailed servers. Required attributes mark the members a DataAnnotations validator
' checks.
Imports System.ComponentModel.DataAnnotations

Public Class ProvisioningTemplates
    Public Class newProvisioningTemplate
        <Required>
        Public Property DataCenter As String

        <Required>
        Public Property Description As String

        <Required>
        Public Property DefaultDataShareDrive As String
        <Required>
        Public Property MinimumCacheLevel As Integer
        <Required>
        Public Property Servers As List(Of ptServer)
        Public Property Applications As List(Of ptApplication)
        <Required>
        Public Property Platform As String

    End Class

    Public Class ProvisioningTemplate
        Inherits newProvisioningTemplate
        Public Property ProvisioningTemplateId As Integer
        Public Property CurrentCacheLevel As Integer
    End Class

    Public Class ptServer

        <Required>
        Public Property HyperVisorTemplateName As String

        <Required>
        Public Property Role As String

        Public Property MachineSizeType As String

        <Required>
        Public Property StorageType As String

        ''' <summary>
        ''' As a non-nullable Boolean, DataDrive always passes Required, so an omitted value arrives
        ''' as False.
        ''' </summary>
        <Required>
        Public Property DataDrive As Boolean

        Public Property DataDriveSizeGB As Integer
        Public Property DataDriveStorageType As String
    End Class

    Public Class ptApplication
        <Required>
        Public Property ApplicationID As Integer
        Public Property ApplicationName As String
        <Required>
        Public Property ApplicationVersion As String
        Public Property ApplicationIconOrFolderPath As String

        Public Property AssociatedApplicationID As Integer
        Public Property AssociatedApplicationName As String
    End Class

    Public Class CachedCompany
        Public Property CompanyCode As String
        ''' <summary>
        ''' Typed Object because it has no As clause.
        ''' </summary>
        Public Property Description
        Public Property Servers As List(Of Servers.ServerDetailed)
    End Class

End Class
