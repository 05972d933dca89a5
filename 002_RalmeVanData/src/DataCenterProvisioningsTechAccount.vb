''' <summary>
''' One username and password pair for a provisioning, linked by DataCenterProvisioningId, with both
''' values held as plain strings.
''' </summary>
Public Class DataCenterProvisioningsTechAccount
    Public Property DataCenterProvisioningsTechAccountId As Integer
    Public Property DataCenterProvisioningId As Integer
    Public Property Username As String
    Public Property Password As String

    Public Overridable Property DataCenterProvisioning As DataCenterProvisioning
End Class
