''' <summary>
''' Links a partner id to a tenant id, subscription id and data center code.
''' </summary>
Public Class CWAzureRMPartnerTenant
    Public Property CWAzureRMPartnerTenantId As Integer
    Public Property PartnerId As Integer
    Public Property TenantId As String
    Public Property SubscriptionId As String
    Public Property DataCenterCode As String
End Class
