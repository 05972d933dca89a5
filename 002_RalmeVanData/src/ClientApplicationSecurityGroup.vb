''' <summary>
''' Named group record keyed by client application and client ids, with an overridable
''' dradario_ResellerClients reference.
''' </summary>
Public Class ClientApplicationSecurityGroup
    Public Property ClientApplicationSecurityGroupId As Integer
    Public Property Name As String
    Public Property ClientApplicationId As Integer
    Public Property ClientId As Integer

    Public Overridable Property dradario_ResellerClients As dradario_ResellerClients
End Class
