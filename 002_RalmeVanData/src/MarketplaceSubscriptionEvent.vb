''' <summary>
''' Records one action on a marketplace subscription, with its time, plan, quantity, source and
''' status; MarketplaceSubscriptionId and the MarketplaceSubscription property tie it to its parent.
''' </summary>
Public Class MarketplaceSubscriptionEvent

    Public Property MarketplaceSubscriptionEvent1 As Integer
    Public Property MarketplaceSubscriptionId As Integer
    Public Property Action As String
    Public Property TimeStamp As DateTime
    Public Property PlanId As String
    Public Property Quantity As Integer
    Public Property Source As String
    Public Property Status As String

    Public Overridable Property MarketplaceSubscription As MarketplaceSubscription
End Class
