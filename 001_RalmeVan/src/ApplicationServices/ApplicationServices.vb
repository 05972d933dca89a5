' Describes an application-service application and its license files for validation through
' DataAnnotations. The New* classes hold the fields a caller supplies, and the derived classes add
' stored state such as identifiers and install, upgrade and uninstall actors and times.
' AppServiceApplication shadows Licenses and Members with its own types.
Imports System.ComponentModel.DataAnnotations

Namespace ApplicationServices
    Public Class NewAppServiceApplication
        <Required>
        Public Property Name As String
        ''' <summary>
        ''' Required only rejects null or empty strings, so on non-nullable Integer and Boolean
        ''' properties it never fails; 0 and False pass.
        ''' </summary>
        <Required>
        Public Property ApplicationId As Integer
        <Required>
        Public Property Version As String
        <Required>
        Public Property AddedBy As String
        <Required>
        Public Property Subscribed As Boolean
        Public Property AssociatedApplicationServiceApplicationId As Integer
        Public Overridable Property Licenses As List(Of NewLicense)
        Public Property Members As NewMembers
        <Required>
        Public Property MonitoringEnabled As Boolean

    End Class

    Public Class AppServiceApplication
        Inherits NewAppServiceApplication
        Public Property IconOrFolderPath As String
        Public Property ApplicationServiceApplicationId As Integer
        Public Property InstallationStatus As String
        ''' <summary>
        ''' Nullable dates can stay empty, while AddedDateTime is a plain Date and defaults to
        ''' Date.MinValue when unset.
        ''' </summary>
        Public Property UpgradedDateTime As Date?
        Public Property UpgradedBy As String
        Public Property UpgradeToVersion As String
        Public Property AddedDateTime As Date
        Public Property UnInstalled As Boolean
        Public Property InstalledBy As String
        Public Property InstalledDateTime As Date?
        Public Property UninstalledBy As String
        Public Property UninstalledDateTime As Date?
        Public Property PreviousIconOrFolderPath As String
        Public Property UpgradeCompletedBy As String
        ''' <summary>
        ''' Shadows gives this property its own backing value, so code holding a
        ''' NewAppServiceApplication reference reads the base Licenses list, not this one.
        ''' </summary>
        Public Shadows Property Licenses As List(Of License)
        Public Property MultipleVersionsAllowed As Boolean
        Public Shadows Property Members As Members

    End Class

    Public Class NewLicense
        ''' <summary>
        ''' Required checks only for null here, so an empty byte array passes.
        ''' </summary>
        <Required>
        Public Property File() As Byte()
        <Required>
        Public Property FileName As String
        <Required>
        Public Property MimeType As String
    End Class

    Public Class License
        Inherits NewLicense
        Public Property LicenseId() As Integer
    End Class

    Public Class ApplicationServiceProvisioningStatus
        Public Property Action As String
        Public Property Status As String
    End Class



End Namespace
