Namespace DataCenterProvisioning
    Public Class ProvisioningLog
        Public Property LogId As Integer
        ''' <summary>
        ''' Brackets escape the name so the property can be called DateTime while its type is also
        ''' DateTime; ProvisioningLogDetail uses the same form.
        ''' </summary>
        Public Property [DateTime] As DateTime
        Public Property Operation As String
    End Class

    Public Class ProvisioningLogDetail
        Public Property [DateTime] As DateTime
        Public Property Detail As String
    End Class

    Public Class ProvisioningDataCenter
        Public Property DataCenterCode As String
        Public Property Name As String
        Public Property Hypervisor As String
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property RDPEnabled As Boolean
    End Class

    Public Class Certificate
        ''' <summary>
        ''' Holds the certificate as a String, whereas WildcardCertificate holds its certificate as
        ''' raw bytes, so the two classes cannot share one value without conversion.
        ''' </summary>
        Public Property Certificate As String
        Public Property [Password] As String
        Public Property ServerConnectionDNSAddress As String
    End Class

    Public Class WildcardCertificate
        Public Property WildcardCertificate As Byte()
        Public Property [WildcardCertificatePassword] As String
        Public Property ServerConnectionDNSAddress As String
    End Class
    Public Class PlatformDNS
        Public Property RemoteDesktopGatewayExternalDNSAddress As String
        Public Property HTML5GatewayExternalDNSAddress As String
        Public Property RemoteAppExternalDNSAddress As String
        Public Property CWMGRExternalDNSAddress As String
        Public Property FTPExternalDNSAddress As String
    End Class
    Public Class NetworkValidation
        Public Property IPAddress As String
        Public Property IsSingleServerDeployment As Boolean
        Public Property IsAzureAd As Boolean
    End Class

    Public Class ListDataCenterSubnet
        Public Property EndIp As String
        Public Property StartIp As String
        Public Property SubnetRange As String
        Public Property SubnetRangeName As String
    End Class
    Public Class ValidateAndGetSubnetRangesResult
        Public Property IsSingleSubnet As Boolean
        Public Property IsValid As Boolean
        ''' <summary>
        ''' Like every List property in this file, this one is Nothing until assigned, so callers
        ''' must create the list before adding to it.
        ''' </summary>
        Public Property ListDataCenterSubnet As List(Of ListDataCenterSubnet)
        Public Property ValidationMessage As String
    End Class
    Public Class DataCenterNetworkSubnetsResult
        ''' <summary>
        ''' Wraps the subnet validation result in a single property and has no other members.
        ''' </summary>
        Public Property ValidateAndGetSubnetRangesResult As ValidateAndGetSubnetRangesResult
    End Class

    Public Class DataCenterNetworkSubnets
        Public Property IsValid As Boolean
        Public Property ValidationMessage As String
        Public Property IsSingleSubnet As Boolean
        ''' <summary>
        ''' Elements use the nested DataCenterSubnet type, not the top-level ListDataCenterSubnet;
        ''' both carry the same four String fields but are distinct types, so moving data between
        ''' them means copying field by field.
        ''' </summary>
        Public Property ListDataCenterSubnet As List(Of DataCenterSubnet)

        Public Class DataCenterSubnet
            Public Property SubnetRangeName As String
            Public Property SubnetRange As String
            Public Property StartIp As String
            Public Property EndIp As String
        End Class
    End Class

    Public Class DNSRecords
        ''' <summary>
        ''' Each list holds a different entry type, although TypeADnsEntry and TypeTxtDnsEntry
        ''' expose identical properties.
        ''' </summary>
        Public Property TypeADnsEntries As List(Of TypeADnsEntry)
        Public Property TypeTxtDnsEntries As List(Of TypeTxtDnsEntry)
    End Class

    Public Class TypeADnsEntry
        Public Property DnsAddress As String
        Public Property IpAddress As String
    End Class

    Public Class TypeTxtDnsEntry
        Public Property DnsAddress As String
        Public Property IpAddress As String
    End Class

    ''' <summary>Stages of a data centre's provisioning, in order; Failed sorts before all.</summary>
    Public Enum ProvisionStatus
        Failed = -1
        ''' <summary>
        ''' Pending takes the value 0 because Failed is set explicitly to -1; the rest count up, so
        ''' Validating is 1 and Completed is 4, and an unassigned ProvisionStatus reads as Pending.
        ''' </summary>
        Pending
        Validating
        Validated
        Provisioning
        Completed
    End Enum
End Namespace
