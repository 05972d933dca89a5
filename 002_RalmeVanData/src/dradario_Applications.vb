' A plain data record of application settings with no behaviour. Only id is a non-nullable value
' type; every other value-type property is Nullable and may hold Nothing. Several yes/no-style
' names, such as Supported and HideFromPartners, are typed Integer?, while Deleted and CoreLicense
' are Boolean?. Created and modified times appear twice, once as Integer? and once as DateTime?,
' while DeletedDate exists only as DateTime?.
Partial Public Class dradario_Applications
    Public Property id As Integer
    Public Property Application As String
    Public Property CreatedBy As String
    Public Property CreatedDate As Integer?
    Public Property ModifiedBy As String
    Public Property ModifiedDate As Integer?
    Public Property Subscription As Integer?
    Public Property Supported As Integer?
    Public Property ItemNumber As String
    Public Property CreatedDateTime As DateTime?
    Public Property ModifiedDateTime As DateTime?
    Public Property SubscriptionOnly As Integer?
    Public Property VersionInfoNotRequired As Integer?
    Public Property MultipleVersionsAllowed As Integer?
    Public Property HideFromPartners As Integer?
    Public Property AppMustBeAssociated As Integer?
    Public Property LicenseRequired As Integer?
    Public Property NoUserDesktopIcon As Integer?
    Public Property RequiresInternetBrowsingEnabled As Integer?
    Public Property BillingItemCode As String
    Public Property ResellerID As Integer?
    Public Property VisibleToAllSubPartners As Integer?
    Public Property Deleted As Boolean?
    Public Property DeletedBy As String
    Public Property DeletedDate As DateTime?
    Public Property CoreLicense As Boolean?
    Public Property CoreCount As Integer?
End Class
