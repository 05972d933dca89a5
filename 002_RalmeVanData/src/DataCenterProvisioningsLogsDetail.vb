''' <summary>
''' One timestamped text entry under a log, tied to it by both DataCenterProvisioningsLogId and the
''' DataCenterProvisioningsLog reference.
''' </summary>
Public Class DataCenterProvisioningsLogsDetail
    Public Property DataCenterProvisioningsLogsDetailId As Integer
    Public Property DataCenterProvisioningsLogId As Integer
    Public Property [DateTime] As System.DateTime
    Public Property Detail As String

    Public Overridable Property DataCenterProvisioningsLog As DataCenterProvisioningsLog
End Class
