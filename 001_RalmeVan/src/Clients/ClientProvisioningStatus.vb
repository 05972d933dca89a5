' Record pairing a provisioning action with its status, both plain strings.
Namespace Clients
	Public Class ClientProvisioningStatus
		Public Property Action As String
		Public Property Status As String

	End Class
End Namespace
