' Request and response shapes for the applications attached to a client, with input checked
' through DataAnnotations Required attributes. NewClientApplication is the input for adding an
' application. ClientApplication inherits it and adds stored fields such as the ID, name, licenses
' and installation status. UpdatedApplication is a separate shape for changes, and license files
' travel inline as byte arrays together with their MIME type and file name.
Imports System.ComponentModel.DataAnnotations

Namespace Clients
Public Class NewClientApplication
    ''' <summary>
    ''' On a non-nullable Integer or Boolean, Required always sees a value, so an omitted field
    ''' arrives as 0 or False and still passes validation.
    ''' </summary>
    <Required>
    Public Property ApplicationID As Integer

    <Required>
    Public Property Version As String

    <Required>
    Public Property Subscribed As Boolean


    ''' <summary>
    ''' Integer?, so an association is optional when adding; UpdatedApplication declares it as a
    ''' required plain Integer.
    ''' </summary>
    Public Property AssociatedClientApplicationID As Integer?

    <Required>
    Public Property RemoteAppEnabled As Boolean

    ''' <summary>
    ''' Input takes a single license without an ID, while ClientApplication exposes a Licenses list
    ''' of AppLicense entries, each carrying a LicenseID.
    ''' </summary>
    Public Property License As NewAppLicense

    <Required>
    Public Property AddedBy As String

    Public Property Users As List(Of String)
    Public Property Groups As List(Of String)

    <Required>
    Public Property MonitoringEnabled As Boolean

End Class

Public Class ClientApplication
    Inherits NewClientApplication
    Public Property AddedDateTimeUTC As DateTime?
    Public Property ClientApplicationID As Integer
    Public Property Name As String
    Public Property OfferedAsSubscriptionOnly As Boolean
    Public Property OfferedAsSubscription As Boolean
    Public Property Licenses As List(Of AppLicense)
    Public Property CanBeConfiguredOnUserDesktops As Boolean
    Public Property RequiresAppAssociation As Boolean
    Public Property VersionInfoNotRequired As Boolean   'Flag indicating it is not necessary to provide a Version number to establish a subscription
    Public Property UpgradeToVersion As String
    Public Property Path As String
    Public Property InstallationStatus As String

    ' Allow multiple versions of an application to be installed at the same time.
    Public Property MultipleVersionsAllowed As Boolean
End Class


Public Class UpdatedApplication
    <Required>
    Public Property UpdatedBy As String

    <Required>
    Public Property Version As String

    <Required>
    Public Property Subscribed As Boolean

    <Required>
    Public Property AssociatedClientApplicationID As Integer

    <Required>
    Public Property RemoteAppEnabled As Boolean

    <Required>
    Public Property MonitoringEnabled As Boolean

    Public Property Path As String
End Class

Public Class AppLicense
    Public Property LicenseID As Int32

    Public Property ApplicationLicenseFile As Byte()
    Public Property MimeType As String
    Public Property filename As String
End Class

Public Class NewAppLicense
    <Required>
    Public Property ApplicationLicenseFile As Byte()

    <Required>
    Public Property MimeType As String

    <Required>
    Public Property filename As String
End Class
End Namespace
