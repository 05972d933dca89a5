Imports RalmeVan.Data

Namespace Controllers
    Partial Public Class DataCenterProvisioningController

        ''' <summary>
        ''' Backing field for CloudTemplates; it stays Nothing until the first read and is then
        ''' reused for the life of this controller instance.
        ''' </summary>
        Private _cloudTemplates As List(Of Models.cjDeploy.Template)

        ''' <summary>The cjDeploy templates, read once per request.</summary>
        Private ReadOnly Property CloudTemplates As List(Of Models.cjDeploy.Template)
            Get
                ' Runs GetTemplates on the thread pool and blocks on Result, so the getter stays
                ' synchronous; a failure surfaces here wrapped in an AggregateException, and the
                ' field stays Nothing so the next read retries.
                If _cloudTemplates Is Nothing Then _cloudTemplates = Task.Run(Function() New Helpers.cjDeploy().GetTemplates()).Result
                Return _cloudTemplates
            End Get
        End Property

        ''' <summary>The DNS A records of the data centre's external addresses.</summary>
        Private Function GetDNS(DataCenterCode As String) As DataCenterProvisioning.DNSRecords
            Dim dc As Data.DataCenterProvisioning
            Using db As New RalmeVanDbContext
                ' First throws when no row has exactly this code, and the match is not made
                ' case-insensitive here; AsNoTracking suits a read-only copy that is never saved.
                dc = db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterCode = DataCenterCode).First()
            End Using
            ' The five external addresses are kept in this order, and null or blank ones are
            ' dropped, so a centre with only an FTP address yields one A entry; the TXT list is
            ' empty rather than Nothing.
            Return New DataCenterProvisioning.DNSRecords With {
                .TypeADnsEntries = {dc.RemoteDesktopGatewayExternalDNSAddress, dc.HTML5GatewayExternalDNSAddress, dc.RemoteAppExternalDNSAddress, dc.CWMGRExternalDNSAddress, dc.FTPExternalDNSAddress}.
                    Where(Function(a) Not String.IsNullOrWhiteSpace(a)).Select(Function(a) New DataCenterProvisioning.TypeADnsEntry With {.DnsAddress = a}).ToList(),
                .TypeTxtDnsEntries = New List(Of DataCenterProvisioning.TypeTxtDnsEntry)}
        End Function

        ''' <summary>
        ''' Deploys one cloud template for the data centre's PAI, environment and region through cjDeploy
        ''' and records it as a provisioned cloud resource and a log entry.
        ''' </summary>
        Private Sub ProvisionDatacenterArtifacts(OrgInfo As Models.cjDeploy.Organization, Template As Models.cjDeploy.Template, ClientSubscriptions As List(Of Models.cjDeploy.ClientInformation),
                                                 ds As Models.cjDeploy.deploymentSpecifics, Region As String, CloudModel As Models.cjDeploy.cloudTemplate, DataCenterCode As String,
                                                 PAICode As String, EnvironmentCode As String, DeploymentType As DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType,
                                                 DNSRecord As DataCenterProvisioning.DNSRecords, PartnerId As Integer)
            CloudModel.TemplateId = Template.Id
            ' The deployment id is made here rather than taken from Deploy, and this same value
            ' goes into both the log and the resource record below.
            CloudModel.DeploymentId = Guid.NewGuid()
            CloudModel.PAICode = PAICode
            CloudModel.EnvironmentCode = EnvironmentCode
            CloudModel.Region = Region
            ' Wait blocks until the deployment call ends; if it throws, the log entry and resource
            ' record below are never written.
            Task.Run(Function() New Helpers.cjDeploy().Deploy(ds, Template.Id, 0)).Wait()
            Helpers.DataCenterProvisionings.postLog(DataCenterCode, "Deploy " & Template.PrimaryUsage & " " & PAICode, $"DeploymentId={CloudModel.DeploymentId};Region={Region};Environment={EnvironmentCode}")
            Helpers.DataCenterProvisionings.AddProvisionedCloudResources(DataCenterCode, Date.UtcNow, PartnerId, Template.PrimaryUsage, CloudModel.DeploymentId.ToString(), DeploymentType, False)
        End Sub

    End Class
End Namespace
