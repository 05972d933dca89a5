' Value classes for a cloud deployment: login credentials, the subscription, tenant, client id and
' secret, and resource group a deployment targets, virtual networks with subnets and peerings,
' templates, partner and client codes, and the result of checking existing networks. The classes
' hold data only and run no logic. Most links between them are plain name or id strings, not
' object references. The exceptions are Network.Subnets and ExistingNetworkValidation.Network.
Namespace Models
Public Class cjDeploy

    Public Class cjAuth
        Public Property Username As String
        Public Property Password As String
    End Class

    Public Class deploymentSpecifics
        Public Property SubscriptionId As String
        Public Property ClientId As String
        Public Property ClientSecret As String
        Public Property ResourceGroupName As String
        Public Property ResourceGroupLocation As String
        Public Property TenantId As String
        Public Property DataCenterCode As String
        Public Property PartnerCode As String
    End Class

    Public Class Network
        Public Property Name As String
        Public Property AddressSpaces As List(Of String)
        Public Property DnsServerIPs As List(Of String)
        Public Property ResourceGroupName As String
        Public Property SubscriptionId As String
        Public Property Subnets As List(Of Subnet)
        ''' <summary>
        ''' Peerings holds strings rather than Peering objects, so a Network carries no peering
        ''' flags or remote address spaces.
        ''' </summary>
        Public Property Peerings As List(Of String)
    End Class
    Public Class Peering
        Public Property Name As String
        Public Property AllowForwardedTraffic As Boolean
        Public Property AllowGatewayTransit As Boolean
        Public Property AllowVirtualNetworkAccess As Boolean
        Public Property UseRemoteGateway As Boolean
        Public Property RemoteVirtualNetwork As String
        Public Property RemoteAddressSpaces As List(Of String)

    End Class
    Public Class Subnet
        Public Property Name As String
        Public Property addressSpace As String
        ''' <summary>
        ''' A Subnet names its parent network as a string, and it has both a single Role and a Roles
        ''' list that nothing here keeps in step.
        ''' </summary>
        Public Property Network As String
        Public Property Role As String
        Public Property Roles As List(Of String)
    End Class

    Public Class Template
        Public Property Id As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property PrimaryUsage As String
        Public Property DefaultParameter As String
        Public Property ProductId As Integer
        Public Property IsBackup As Boolean
    End Class

    Public Class Organization
        Public Property PartnerCode As String
        Public Property CompanyName As String
    End Class

    Public Class ClientInformation
        Public Property ClientCode As String
        Public Property SubscriptionId As String
    End Class

    Public Class cloudTemplate
        ''' <summary>
        ''' TemplateId is an Integer like Template.Id, while DeploymentId is a Guid.
        ''' </summary>
        Public Property TemplateId As Integer
        Public Property DeploymentId As Guid
        Public Property PAICode As String
        Public Property EnvironmentCode As String
        Public Property Region As String
    End Class

    Public Class ResourceGroup
        Public Property ResourceGroupName As String
        Public Property Location As String
    End Class

    Public Class ExistingNetworkValidation
        ''' <summary>
        ''' Success, ErrorMessage and Network are set independently, so nothing here clears
        ''' ErrorMessage on success or empties Network on failure.
        ''' </summary>
        Public Property Success As Boolean
        Public Property ErrorMessage As String
        Public Property Network As List(Of cjDeploy.Network)
    End Class
End Class
End Namespace
