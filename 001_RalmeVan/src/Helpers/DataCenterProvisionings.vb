Imports RalmeVan.Data

Namespace Helpers
    ''' <summary>
    ''' Look-ups on the DataCenterProvisionings table.
    ''' </summary>
    Public Class DataCenterProvisionings

        ''' <summary>
        ''' The data centre code of the provisioning row with this id; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetDataCenterCode(ByVal DataCenterProvisioningId As Integer) As String
            Using db As New RalmeVanDbContext
                Return db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterProvisioningId = DataCenterProvisioningId).Select(Function(t) t.DataCenterCode).FirstOrDefault()
            End Using
        End Function

        ''' <summary>A new random data centre code (a letter and three letters or digits) that no provisioning row or data centre uses yet.</summary>
        Public Shared Function GetNewDataCenterCode() As String
            Dim rnd As New Random()
            Const chars As String = "abcdefghijklmnopqrstuvwxyz0123456789"
            Using db As New RalmeVanDbContext
                Do
                    Dim code As String = chars(rnd.Next(26)) & New String(Enumerable.Range(0, 3).Select(Function(i) chars(rnd.Next(chars.Length))).ToArray())
                    If Not db.DataCenterProvisionings.Any(Function(t) t.DataCenterCode = code) AndAlso Not db.dradario_DataCenters.Any(Function(t) t.DataCenterCode = code) Then Return code
                Loop
            End Using
        End Function

        ''' <summary>The display status of a stored provisioning status, its detail text and whether RDP is enabled at that stage.</summary>
        Public Shared Function GetDataCenterStatusDetail(ByVal Status As String) As DataCenterProvisioning.ProvisioningDataCenter
            Dim r As New DataCenterProvisioning.ProvisioningDataCenter With {.Status = If(Status, "Pending")}
            Select Case GetStatusValue(Status)
                Case DataCenterProvisioning.ProvisionStatus.Pending : r.StatusDetail = "The data center request is waiting for validation."
                Case DataCenterProvisioning.ProvisionStatus.Validating : r.StatusDetail = "The data center request is being validated."
                Case DataCenterProvisioning.ProvisionStatus.Validated : r.StatusDetail = "The data center request has been validated and can be provisioned."
                Case DataCenterProvisioning.ProvisionStatus.Provisioning : r.StatusDetail = "The data center is being provisioned."
                Case DataCenterProvisioning.ProvisionStatus.Completed : r.StatusDetail = "The data center has been provisioned." : r.RDPEnabled = True
                Case Else : r.StatusDetail = "The data center provisioning failed."
            End Select
            Return r
        End Function

        Private Shared Function GetStatusValue(ByVal Status As String) As DataCenterProvisioning.ProvisionStatus
            Select Case If(Status, "").ToLowerInvariant()
                Case "", "pending" : Return DataCenterProvisioning.ProvisionStatus.Pending
                Case "validating" : Return DataCenterProvisioning.ProvisionStatus.Validating
                Case "validation completed", "validated" : Return DataCenterProvisioning.ProvisionStatus.Validated
                Case "provisioning" : Return DataCenterProvisioning.ProvisionStatus.Provisioning
                Case "provisioning completed" : Return DataCenterProvisioning.ProvisionStatus.Completed
                Case Else : Return DataCenterProvisioning.ProvisionStatus.Failed
            End Select
        End Function

        ''' <summary>The provisioning status of a data centre as a ProvisionStatus value.</summary>
        Public Shared Function GetDatacenterStatus(ByVal DataCenterCode As String) As Integer
            Using db As New RalmeVanDbContext
                Return GetStatusValue(db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterCode = DataCenterCode).Select(Function(t) t.Status).FirstOrDefault())
            End Using
        End Function

        ''' <summary>The code, name, hypervisor and status of a partner's data centre in provisioning.</summary>
        Public Shared Function GetDataCenter(ByVal DataCenterCode As String, ByVal PartnerId As Integer) As DataCenterProvisioning.ProvisioningDataCenter
            Using db As New RalmeVanDbContext
                Dim dc = db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode = DataCenterCode).FirstOrDefault()
                If dc Is Nothing Then Return Nothing
                Dim r = GetDataCenterStatusDetail(dc.Status)
                r.DataCenterCode = dc.DataCenterCode
                r.Name = dc.Name
                r.Hypervisor = dc.HyperVisor
                Return r
            End Using
        End Function

        ''' <summary>Adds a provisioning log entry with this operation and returns its id.</summary>
        Public Shared Function postLog(ByVal DataCenterCode As String, ByVal Operation As String, Optional ByVal Detail As String = Nothing) As Integer
            Using db As New RalmeVanDbContext
                Dim log As New DataCenterProvisioningsLog With {.DateTime = Date.UtcNow, .Operation = Operation,
                    .DataCenterProvisioningId = db.DataCenterProvisionings.Where(Function(t) t.DataCenterCode = DataCenterCode).Select(Function(t) t.DataCenterProvisioningId).First()}
                If Detail IsNot Nothing Then log.DataCenterProvisioningsLogsDetails.Add(New DataCenterProvisioningsLogsDetail With {.DateTime = log.DateTime, .Detail = Detail})
                db.DataCenterProvisioningsLogs.Add(log)
                db.SaveChanges()
                Return log.DataCenterProvisioningsLogId
            End Using
        End Function

        ''' <summary>The environments to provision for the data centre: its code in upper case.</summary>
        Public Shared Function GetAzureEnvironmentsForPartner(ByVal DataCenterCode As String, ByVal PartnerId As Integer) As List(Of String)
            Return New List(Of String) From {DataCenterCode.ToUpperInvariant()}
        End Function

        ''' <summary>The Azure region short codes (e.g. eastus) of the data centre's infrastructure location.</summary>
        Public Shared Function GetAzureRegionsForPartner(ByVal DataCenterCode As String, ByVal PartnerId As Integer) As List(Of String)
            Using db As New RalmeVanDbContext
                Dim location = db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode = DataCenterCode).Select(Function(t) t.AzureInfrastructureLocation).FirstOrDefault()
                Return New List(Of String) From {If(location, "East US").Replace(" ", "").ToLowerInvariant()}
            End Using
        End Function

        ''' <summary>Records a cloud resource (a template's deployment) of the data centre as a provisioning log entry.</summary>
        Public Shared Sub AddProvisionedCloudResources(ByVal DataCenterCode As String, ByVal Created As Date, ByVal PartnerId As Integer, ByVal PrimaryUsage As String, ByVal ObjectId As String, ByVal DeploymentType As Integer, ByVal Validated As Boolean)
            postLog(DataCenterCode, "Cloud resource " & PrimaryUsage, $"DeploymentType={CType(DeploymentType, DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType)};ObjectId={ObjectId};Validated={Validated}")
        End Sub

        ''' <summary>Records the validation result of a template of the data centre.</summary>
        Public Shared Sub UpdateValidationStatus(ByVal DataCenterCode As String, ByVal PrimaryUsage As String, ByVal Validated As Boolean, ByVal PartnerId As Integer, ByVal DeploymentType As Integer)
            postLog(DataCenterCode, "Validation " & PrimaryUsage, If(Validated, "Succeeded", "Failed"))
        End Sub

    End Class
End Namespace
