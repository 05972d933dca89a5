''' <summary>
''' Holds the details of a pending Azure enterprise client: company address, phone and website,
''' Azure tenant, billing account, payment type and billing contact, the main and technical
''' contacts, sales representative and a company code. The class has only auto-properties and no
''' logic. PartnerId and PendingCWAzureEnterpriseClientId are plain Integers that default to zero.
''' MaxUserQuota is Integer?, so it can stay Nothing when no quota is set.
''' </summary>
Public Class PendingCWAzureEnterpriseClient
#Region "Properties"

    Public Property PartnerId As Integer
    Public Property CompanyName As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Country As String
    Public Property Phone As String
    Public Property Website As String
    Public Property AzureTenantId As String
    Public Property BillingAccountNumber As String
    Public Property BillingContactEmail As String
    Public Property BillingContactFirstName As String
    Public Property BillingContactLastName As String
    Public Property BillingContactPhone As String
    Public Property BillingPaymentType As String
    Public Property ContactEmailAddress As String
    Public Property ContactFirstName As String
    Public Property ContactLastName As String
    Public Property SalesRepresentative As String
    Public Property TechnicalContactFirstName As String
    Public Property TechnicalContactLastName As String
    Public Property TechnicalContactPhone As String
    Public Property TechnicalContactEmail As String
    Public Property ContactPhone As String
    Public Property PendingCWAzureEnterpriseClientId As Integer
    Public Property CompanyCode As String

    Public Property MaxUserQuota As Integer?


#End Region
End Class
