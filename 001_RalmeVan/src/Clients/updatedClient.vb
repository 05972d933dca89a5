' Defines the data shapes for creating and updating clients, checked through DataAnnotations
' attributes. BaseUpdatedClient holds the company, address, contact and security fields shared by
' both update shapes. updatedClient adds a user list, and updatedCloudWorkspaceClient adds
' workspace flags, applications, services and groups. NewCloudWorkspaceClient instead extends
' BaseClient for creating a client, adding drive letters and file-storage options. Properties
' without Required, including every list, may arrive as Nothing.
Imports System.ComponentModel.DataAnnotations
Imports RalmeVan.Users

Namespace Clients

    Public Class BaseUpdatedClient

        <Required>
        Public Property CompanyName As String

        <Required>
        Public Property Address1 As String

        Public Property Address2 As String

        <Required>
        Public Property City As String

        <Required>
        Public Property State As String

        <Required>
        Public Property Zip As String

        <Required>
        Public Property Country As String

        <Required>
        Public Property LoginIdentifier As String

        <Required>
        Public Property Phone As String

        Public Property Website As String

        <Required>
        Public Property PrimaryAccountManager As String
        Public Property PartnerInternalCustomerNumber As String

        ''' <summary>
        ''' Required rejects a Nothing or blank string, but a Boolean can never be Nothing, so this
        ''' and the other Boolean flags pass validation even when omitted and then read as False.
        ''' </summary>
        <Required>
        Public Property UserDataStorage As Boolean

        <Required>
        Public Property forcePasswordComplexity As Boolean

        <Required>
        Public Property UpdatedBy As String

        <Required>
        Public Property MFAEnabled As Boolean

    End Class

    Public Class updatedClient
        Inherits BaseUpdatedClient

        ''' <summary>
        ''' Not Required, so callers must allow for a Nothing list as well as an empty one.
        ''' </summary>
        Public Property Users As List(Of newUser)

    End Class

    Public Class NewCloudWorkspaceClient
        Inherits BaseClient

        <Required>
        Public Property DisablePrintingAccess As Boolean

        ''' <summary>
        ''' As a plain Integer this can't be Nothing, so an omitted id still passes Required and
        ''' arrives as 0.
        ''' </summary>
        <Required>
        Public Property ProvisioningCollectionId As Integer

        <Required>
        Public Property EnableTaskManager As Boolean

        <Required>
        Public Property RemoteAppAccessEnabled As Boolean

        <Required>
        Public Property AppLockerEnabled As Boolean

        Public Property Users As List(Of NewCloudWorkspaceUser)

        Public Property DataDriveLetter As String

        Public Property FTPDriveLetter As String

        Public Property UserHomeDriveLetter As String

        Public Property Applications As List(Of NewClientApplication)

        Public Property ApplicationServices As List(Of ApplicationService)

        <Required>
        Public Property FileAuditLogging As Boolean

        <Required>
        Public Property MigrationMode As Boolean

        Public Property Groups As List(Of Groups.Group)


        <Required>
        Public Property AzureFileServices As Boolean

        <Required>
        Public Property NetAppFiles As Boolean

        ''' <summary>
        ''' Nullable, so the size can be left unset; no shown code links it to the NetAppFiles flag.
        ''' </summary>
        Public Property NetAppFilesStorageSize As Integer?

        Public Property NetAppFilesStorageType As String

    End Class

    Public Class updatedCloudWorkspaceClient
        Inherits BaseUpdatedClient

        <Required>
        Public Property DisablePrintingAccess As Boolean

        <Required>
        Public Property EnableTaskManager As Boolean

        <Required>
        Public Property RemoteAppAccessEnabled As Boolean

        <Required>
        Public Property AppLockerEnabled As Boolean

        ''' <summary>
        ''' Unlike on NewCloudWorkspaceClient, this id has no Required, and an omitted value reads
        ''' as 0.
        ''' </summary>
        Public Property ProvisioningCollectionId As Integer

        Public Property Users As List(Of NewCloudWorkspaceUser)
        Public Property Applications As List(Of NewClientApplication)

        Public Property ApplicationServices As List(Of ApplicationService)
        Public Property Groups As List(Of Groups.Group)

        <Required>
        Public Property FileAuditLogging As Boolean

        <Required>
        Public Property MigrationMode As Boolean

        ''' <summary>
        ''' This flag appears only on the update shape, not on NewCloudWorkspaceClient.
        ''' </summary>
        <Required>
        Public Property ApplicationMonitoringEnabled As Boolean
    End Class

End Namespace
