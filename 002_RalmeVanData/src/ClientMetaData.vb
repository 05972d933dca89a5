''' <summary>
''' Plain per-client record linked to a client only by the ClientId integer, with no navigation
''' property to follow. Every field besides the two ids is a free string, so nothing here checks
''' email, phone or tenant formats. Billing, general, sales and technical contacts are kept as
''' separate flat fields rather than shared contact objects.
''' </summary>
Public Class ClientMetaData
    Public Property ClientMetaDataId As Integer
    Public Property ClientId As Integer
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
    Public Property ContactPhone As String
    Public Property SalesRepresentative As String
    Public Property TechnicalContactFirstName As String
    Public Property TechnicalContactLastName As String
    Public Property TechnicalContactPhone As String
    Public Property TechnicalContactEmail As String
End Class
