''' <summary>
''' Names one server of a provisioning with its internal and external IP addresses as plain strings,
''' linked by DataCenterProvisioningId.
''' </summary>
Public Class DataCenterProvisioningsPlatformServer
    Public Property DataCenterProvisioningsPlatformServerId As Integer
    Public Property DataCenterProvisioningId As Integer
    Public Property Name As String
    Public Property InternalIPAddress As String
    Public Property ExternalIPAddress As String

    Public Overridable Property DataCenterProvisioning As DataCenterProvisioning
End Class
