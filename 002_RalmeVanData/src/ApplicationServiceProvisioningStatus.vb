''' <summary>
''' Records a text status for one application service and provisioning action, both held only as
''' integer ids.
''' </summary>
Public Class ApplicationServiceProvisioningStatus
    Public Property ApplicationServiceProvisioningStatusId As Integer
    Public Property ApplicationServiceId As Integer
    Public Property ProvisioningStatusActionId As Integer
    Public Property Status As String
End Class
