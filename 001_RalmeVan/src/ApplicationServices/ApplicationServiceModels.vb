' Plain data shapes for application services and their users, groups and companies. Each class
' whose name starts with New (or lowercase new) is the shape a caller supplies, and its Required
' attributes from DataAnnotations mark the members that validation must find present. The class of
' the same name without that prefix inherits it and adds fields filled in later, such as status,
' audit stamps and company names. Members bundles users and groups, and the Client variants hold a
' name only, with no company code.
Imports System.ComponentModel.DataAnnotations

Namespace ApplicationServices

#Region " NewAppService "

Public Class newAppService

    ''' <summary>
    ''' Required rejects only a missing value, so on the Boolean and Integer properties here it is
    ''' met whenever the object exists, because those types default to False or 0.
    ''' </summary>
    <Required>Public Property Name() As String
    <Required>Public Property ProvisioningCollectionId() As Integer

    <Required>Public Property DataCenter() As String

    <Required>Public Property CreatedBy() As String


    <Required>Public Property DisableLocalDriveAccess() As Boolean

    <Required>Public Property DisablePrintingAccess() As Boolean

    <Required>Public Property RequiresDataShare() As Boolean

    ''' <summary>
    ''' This is marked Overridable, but AppService redeclares it and the user list with other
    ''' element types. In Visual Basic that hides these properties by name rather than overriding
    ''' them.
    ''' </summary>
    Public Overridable Property Applications() As List(Of NewAppServiceApplication)

    Public Property ApplicationServiceUsers() As List(Of NewAppServiceUser)

    Public Overridable Property ApplicationServiceGroups() As List(Of NewAppServiceGroup)

    <Required>Public Property UserProfileDisk() As Boolean

    <Required>Public Property DynamicSecurity As Boolean

End Class

''' <summary>
''' Code holding an instance through a newAppService reference reads the base lists, not the ones
''' declared here.
''' </summary>
Public Class AppService
    Inherits newAppService


    Public Property Status As String
    Public Property StatusDetail As String

    Public Property Created As Boolean
    Public Property PendingUpdate As Boolean

    Public Property PendingDelete As Boolean

    Public Property Deleted() As Boolean
    Public Property CreatedDateTime() As DateTime
    Public Property UpdatedBy() As String
    ''' <summary>
    ''' The update and delete stamps are nullable, so a record that was never updated or deleted can
    ''' hold no time, while CreatedDateTime always holds a value.
    ''' </summary>
    Public Property UpdatedDateTime() As DateTime?

    Public Property DeletedBy() As String
    Public Property DeletedDateTime() As DateTime?

    Public Property ApplicationServiceCode() As String
    Public Property ApplicationServiceURL() As String

    Public Property UpgradeToVersion() As String

    Public Property ApplicationServiceCompanies() As List(Of AppServiceCompany)

    Public Property Applications() As List(Of AppServiceApplication)

    Public Property ApplicationServiceUsers() As List(Of AppServiceUser)
    Public Property ApplicationServiceGroups() As List(Of AppServiceGroup)
    Public Property ResourceAllocationType As String
    Public Property PartnerCode As String
    Public Property Hypervisor As String
    Public Property DynamicSecurityCompanyMembers As List(Of DynamicSecurityCompanyMember)
    Public Property ApplicationMonitoringEnabled As Boolean
End Class


Public Class DynamicSecurityCompanyMember
    Public Property CompanyCode As String
    Public Property CompanyName As String
End Class

#End Region

#Region " UpdatedAppService "

''' <summary>
''' Required on these Boolean members is met by their False default.
''' </summary>
Public Class updatedAppService
    <Required>Public Property Name() As String
    <Required>Public Property UpdatedBy() As String
    <Required>Public Property DisableLocalDriveAccess() As Boolean

    <Required>Public Property DisablePrintingAccess() As Boolean

    <Required>Public Property UserProfileDisk() As Boolean
    <Required>Public Property ApplicationMonitoringEnabled() As Boolean
End Class

#End Region

#Region " App Service Users "

Public Class NewAppServiceUser
    <Required>Public Property CompanyCode() As String
    <Required>Public Property UserName() As String
End Class

Public Class AppServiceUser
    Inherits NewAppServiceUser
    Public Property CompanyName() As String
End Class

''' <summary>
''' Differs from NewAppServiceUser only by lacking CompanyCode.
''' </summary>
Public Class NewClientAppServiceUser
    <Required>Public Property UserName() As String
End Class

#End Region

#Region " App Service Members "

Public Class NewMembers
    Public Property AppServiceUsers() As List(Of NewAppServiceUser)
    Public Property AppServiceGroups() As List(Of NewAppServiceGroup)
End Class

Public Class Members
    Public Property AppServiceUsers() As List(Of AppServiceUser)
    Public Property AppServiceGroups() As List(Of AppServiceGroup)
End Class

#End Region

#Region " App Service Groups "

Public Class NewAppServiceGroup
    <Required>Public Property CompanyCode() As String
    <Required>Public Property GroupName() As String
End Class

Public Class NewClientAppServiceGroup
    <Required>Public Property GroupName() As String
End Class

Public Class AppServiceGroup
    Inherits NewAppServiceGroup
    Public Property CompanyName() As String
    Public Property MemberCount() As String

End Class

#End Region

#Region " App Service Companies "

''' <summary>
''' Unlike the input shapes, nothing here is Required, so any member may be Nothing.
''' </summary>
Public Class AppServiceCompany
    Public Property CompanyCode() As String
    Public Property CompanyName() As String
    Public Property ClientType() As String

End Class

#End Region


End Namespace
