' Groups plain data classes for applications as nested types of one container class, with no
' behavior of their own. The create, update and certification request shapes carry DataAnnotations
' Required attributes so a validator can reject them before use, while the other shapes carry
' none. SubPartnerApplication extends Application with a visibility flag. The create and update
' custom-application shapes mirror each other field for field, except for CreatedBy versus
' UpdatedBy.
Imports System.ComponentModel.DataAnnotations

Public Class Applications

    Public Class CollectionApplication
        ''' <summary>
        ''' ApplicationID and ClientApplicationId are separate Integer values, each defaulting to 0
        ''' when a caller leaves it unset.
        ''' </summary>
        Public Property ApplicationID As Integer
        Public Property ApplicationVersion As String
        Public Property AssociatedApplicationID As Integer
        Public Property NoUserDesktopIcon As Boolean
        Public Property IconOrFolderPath As String
        Public Property Subscription As Boolean
        Public Property ClientApplicationId As Integer
    End Class

    Public Class NewApplicationCertification
        ''' <summary>
        ''' Required on a String fails validation for Nothing and, by default, for an empty or
        ''' whitespace-only string. The optional fields below it may stay Nothing.
        ''' </summary>
        <Required>
        Public Property ApplicationName As String
        <Required>
        Public Property VersionInformation As String
        Public Property ApplicationWebsite As String
        Public Property DownloadLink As String
        Public Property ClientNames As String
        Public Property AdditionalNotes As String
        <Required>
        Public Property RequestedBy As String
    End Class

    Public Class Application
        Public Property ApplicationID As Integer
        Public Property ApplicationName As String
        Public Property Subscription As Boolean
        Public Property Supported As Boolean
        Public Property SubscriptionOnly As Boolean
        Public Property VersionInfoNotRequired As Boolean
        Public Property MultipleVersionsAllowed As Boolean
        Public Property RequiresAppAssociation As Boolean
        Public Property LicenseRequired As Boolean
        Public Property NoUserDesktopIcon As Boolean
        ''' <summary>
        ''' Nullable, so Nothing is a third state distinct from False. CustomApplication and
        ''' UpdateCustomApplication hold the same setting as a plain Boolean that defaults to False.
        ''' </summary>
        Public Property VisibleToallSubPartners As System.Nullable(Of Boolean)
        Public Property CoreLicense As Boolean
        Public Property CoreCount As Integer
        Public Property ItemNumber As String
        ''' <summary>
        ''' Has no initializer, so it stays Nothing unless a caller assigns a list, and readers
        ''' should allow for that.
        ''' </summary>
        Public Property AssignedSubPartners As List(Of String)
    End Class

    ''' <summary>
    ''' Inherits every Application property, so an instance can stand wherever an Application is
    ''' expected while also carrying IsVisible.
    ''' </summary>
    Public Class SubPartnerApplication : Inherits Application
        Public Property IsVisible As Boolean
    End Class

    Public Class CustomApplication
        <Required>
        Public Property ApplicationName As String
        <Required>
        Public Property CreatedBy As String
        <Required>
        Public Property Subscription As Boolean
        Public Property ItemNumber As String
        <Required>
        Public Property VersionInfoNotRequired As Boolean
        <Required>
        Public Property MultipleVersionsAllowed As Boolean
        <Required>
        Public Property AppMustBeAssociated As Boolean
        <Required>
        Public Property LicenseRequired As Boolean
        <Required>
        Public Property NoUserDesktopIcon As Boolean
        <Required>
        Public Property VisibleToAllSubPartners As Boolean
        <Required>
        Public Property CoreLicense As Boolean
        <Required>
        Public Property CoreCount As Integer
        ''' <summary>
        ''' Has neither a Required attribute nor an initializer, so this list may arrive as Nothing
        ''' as well as empty.
        ''' </summary>
        Public Property SubPartnerCodes As List(Of String)
    End Class

    Public Class UpdateCustomApplication
        <Required>
        Public Property ApplicationName As String
        <Required>
        Public Property UpdatedBy As String
        <Required>
        Public Property Subscription As Boolean
        Public Property ItemNumber As String
        <Required>
        Public Property VersionInfoNotRequired As Boolean
        <Required>
        Public Property MultipleVersionsAllowed As Boolean
        <Required>
        Public Property AppMustBeAssociated As Boolean
        <Required>
        Public Property LicenseRequired As Boolean
        <Required>
        Public Property NoUserDesktopIcon As Boolean
        <Required>
        Public Property VisibleToAllSubPartners As Boolean
        <Required>
        Public Property CoreLicense As Boolean
        <Required>
        Public Property CoreCount As Integer
        Public Property SubPartnerCodes As List(Of String)
    End Class

    Public Class UpdateSubPartnerCustomApplication
        ''' <summary>
        ''' This is the only member, so the class carries just an application identifier and nothing
        ''' else.
        ''' </summary>
        Public Property ApplicationId As Integer
    End Class

End Class
