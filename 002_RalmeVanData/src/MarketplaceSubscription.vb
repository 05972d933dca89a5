''' <summary>
''' Holds one marketplace subscription: data center, partner and tenant identifiers, current plan
''' and quantity kept as text, and unsubscribed and suspended flags. The constructor sets its events
''' to an empty HashSet, so the collection starts empty rather than Nothing; each event links back
''' by MarketplaceSubscriptionId.
''' </summary>
Public Class MarketplaceSubscription

    Public Sub New()
        Me.MarketplaceSubscriptionEvents = New HashSet(Of MarketplaceSubscriptionEvent)()
    End Sub

    Public Property MarketplaceSubscriptionId As Integer
    Public Property MarketplaceType As String
    Public Property SubscriptionId As String
    Public Property DataCenterId As Integer
    Public Property PartnerId As Integer
    Public Property TenantId As String
    Public Property CurrentPlan As String
    Public Property CurrentQuantity As String
    Public Property Unsubscribed As Boolean
    Public Property Suspended As Boolean
    Public Property DataCenterProvisioningId As Integer
    Public Property streamone_reseller_id As String
    Public Property streamone_customer_id As String
    Public Property streamone_item_id As String
    Public Property streamone_sku As String

    Public Overridable Property MarketplaceSubscriptionEvents As ICollection(Of MarketplaceSubscriptionEvent)
End Class
