''' <summary>
''' Text status of one provisioning action for a client, linked by ids.
''' </summary>
Public Class ClientProvisioningStatus
    Public Property ClientProvisioningStatusId As Integer
    Public Property ClientId As Integer
    Public Property ProvisioningStatusActionId As Integer
    Public Property Status As String
End Class
