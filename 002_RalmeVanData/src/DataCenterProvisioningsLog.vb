''' <summary>
''' One logged operation on a provisioning, keyed to it by DataCenterProvisioningId, with detail
''' entries that point back by DataCenterProvisioningsLogId.
''' </summary>
Public Class DataCenterProvisioningsLog
    Public Sub New()
        ' Starting with an empty set lets new logs take details without a null check.
        Me.DataCenterProvisioningsLogsDetails = New HashSet(Of DataCenterProvisioningsLogsDetail)()
    End Sub

    Public Property DataCenterProvisioningsLogId As Integer
    Public Property DataCenterProvisioningId As Integer
    Public Property [DateTime] As System.DateTime
    Public Property Operation As String

    Public Overridable Property DataCenterProvisioning As DataCenterProvisioning
    Public Overridable Property DataCenterProvisioningsLogsDetails As ICollection(Of DataCenterProvisioningsLogsDetail)
End Class
