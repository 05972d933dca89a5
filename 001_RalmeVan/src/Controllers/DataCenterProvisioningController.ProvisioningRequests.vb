Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports RalmeVan.Models.cjDeploy
Imports System.Data.Entity
Imports System.IO
Imports Newtonsoft.Json
Imports RalmeVan.DataCenterProvisioning
Imports System.Configuration
Imports System.Data
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
Partial Public Class DataCenterProvisioningController
    Inherits ApiController

    ''' <summary>
    ''' Gets the list of data centers that are in the provisioning process.
    ''' </summary>
    <Route("")>
    <MasterPartnerAccess>
    Function GetDataCenters() As List(Of ProvisioningDataCenter)
        Dim authTS As authServices.TokenServices = New authServices.TokenServices
        Dim PartnerId As Integer = authTS.GetPartnerId(Request.Headers.GetValues("Token").Single())
        Dim s As List(Of Data.DataCenterProvisioning)
        Using _context As New RalmeVanDbContext
            s = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And Not (t.Status.Equals("Provisioning Completed", StringComparison.InvariantCultureIgnoreCase))).ToList
        End Using

        'build return list
        Dim ReturnList As New List(Of ProvisioningDataCenter)
        For Each i As Data.DataCenterProvisioning In s
            ReturnList.Add(Helpers.DataCenterProvisionings.GetDataCenter(i.DataCenterCode, PartnerId))
        Next

        Return ReturnList

    End Function


    ''' <summary>
    ''' Gets the details for a specific data center that is in the provisioning process.
    ''' </summary>
    ''' <param name="DataCenterCode">The data center code for which details will be returned.</param>
    <Route("{DataCenterCode}")>
    <MasterPartnerAccess>
    Function GetDataCenters(<FromUri> ByVal DataCenterCode As String) As ProvisioningDataCenter
        Dim authTS As authServices.TokenServices = New authServices.TokenServices
        Dim PartnerId As Integer = authTS.GetPartnerId(Request.Headers.GetValues("Token").Single())
        'is this a valid data center code for the partner
        If Not Validators.Partner.isValidPartnerDataCenterProvisionings(PartnerId, DataCenterCode) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center code is not valid."))
        End If
        Return Helpers.DataCenterProvisionings.GetDataCenter(DataCenterCode, PartnerId)
    End Function

    <Route("OperatingSystems")>
    <MasterPartnerAccess>
    Function GETOperatingSystems() As List(Of String)
        Dim myList As New List(Of String)
        myList.Add("Win2016")
        myList.Add("Win2012")
        myList.Add("Win2019")
        Return myList
    End Function


    <Route("Provision/{DataCenterCode}")>
    <MasterPartnerAccess>
    <ReadWriteAccess>
    Async Function PUTDataCenterProcessingRequest(<FromUri> ByVal DataCenterCode As String) As Task(Of HttpResponseMessage)
        Dim authTS As authServices.TokenServices = New authServices.TokenServices
        Dim PartnerId As Integer = authTS.GetPartnerId(Request.Headers.GetValues("Token").Single())

        'get provisioning record
        Dim dct As Data.DataCenterProvisioning
        Using _context As New RalmeVanDbContext
            dct = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
        End Using

        If dct Is Nothing Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center code is not valid."))
        End If


        'Step 4 - Create the PAI
        'set initial value for here so we can be sure we have the expected code
        Dim PrimaryPAICode As String = Helpers.Utils.NewPAI(PartnerId)

        Dim PrimaryEnvironment As String

        Dim enc As Helpers.encryptionHelper

        'get the regions & environments
        Dim PrimaryEnvironmentsList As List(Of String) = Helpers.DataCenterProvisionings.GetAzureEnvironmentsForPartner(DataCenterCode, PartnerId)

        Dim PrimaryRegionsList As List(Of String) = Helpers.DataCenterProvisionings.GetAzureRegionsForPartner(DataCenterCode, PartnerId)

        'create environments, regions and PAIs and wait until the end to create the deployments
        For Each PrimaryRegion As String In PrimaryRegionsList

            For Each PrimaryEnvironment In PrimaryEnvironmentsList

                'check for existing PAI that match this PrimaryEnvironment & PrimaryRegion
                Dim existingPrimaryPAI As Integer = Helpers.Utils.GetPAI(PrimaryEnvironment, PrimaryEnvironment, PrimaryRegion, PrimaryEnvironment, PartnerId)

                If existingPrimaryPAI = 0 Then

                    'call function to deploy to Azure and get the object id
                    'call function to add to local PAI table and get the BradeZa PAI code
                    'call function to create Windows Admin Center connection
                    'create the environment if required
                    Dim e As New Data.Environment
                    Dim EnvironmentDescription As String = PrimaryEnvironmentsList(PrimaryEnvironmentsList.FindIndex(Function(f) f.Equals(PrimaryEnvironment, StringComparison.InvariantCultureIgnoreCase)))
                    Dim eNeedsAdded As Boolean = Not Helpers.Utils.EnvironmentExists(PrimaryEnvironment, PartnerId)
                    If eNeedsAdded Then

                        e.CreatedDate = Date.UtcNow
                        e.Description = EnvironmentDescription
                        e.EnvironmentCode = PrimaryEnvironment
                        e.ModifiedDate = Date.UtcNow
                        e.PartnerId = PartnerId

                        Helpers.Environments.AddEnvironment(e)
                    End If

                    'create the region if required

                    Dim RegionName As String = Helpers.Utils.GetRegions.Find(Function(t) t.ShortCode.Equals(PrimaryRegion, StringComparison.InvariantCultureIgnoreCase)).Description
                    Dim rNeedsAdded As Boolean = Not Helpers.Utils.RegionExists(PrimaryRegion, PartnerId)

                    If rNeedsAdded Then
                        Dim r As New Data.Region
                        r.CloudProviderRegionCode = PrimaryRegion
                        r.CreatedDate = Date.UtcNow
                        r.ModifiedDate = Date.UtcNow
                        r.Description = RegionName
                        r.PAICode = 9999
                        r.PartnerId = PartnerId
                        Helpers.Regions.AddRegion(r)
                    End If

                    'create PAI if required
                    Dim p As New Data.PAI
                    p.ClientCode = "Azure"
                    p.CloudProviderRegionCode = PrimaryRegion
                    p.CreatedDate = Date.UtcNow
                    p.EnvironmentCode = PrimaryEnvironment
                    p.PAICode = PrimaryPAICode
                    p.PartnerId = PartnerId
                    p.PartnerProductId = Data.Product.WAC
                    p.Description = EnvironmentDescription
                    p.ProductId = False
                    Helpers.Utils.AddPAI(p)
                Else
                    PrimaryPAICode = existingPrimaryPAI
                    'get the Azure infrastructure location based on the primary region code

                End If
            Next

        Next


        'create the products
        For Each l In Helpers.Utils.GetProducts
            Dim p As New Data.PartnerProducts
            p.ProductId = l
            p.CreatedDate = Date.UtcNow
            p.ModifiedDate = Date.UtcNow
            p.EnvironmentCode = "Infrastructure"
            p.PAICode = PrimaryPAICode
            p.PartnerId = PartnerId
            p.Status = "2"
            Helpers.PartnerProducts.AddPartnerProduct(p)
        Next

        'add the root management PAI
        Helpers.PartnerProducts.AddRootManagementPAI(PartnerId)

        'add the workstation PAI
        Helpers.PartnerProducts.AddWorkstationInfrastructurePAI(PartnerId)

        'every data center needs to have at least one VPN Gateway and one Domain Controller
        'the primary is used for at least one of each and a backup VPN Gateway should pair up with the backup Domain Controller
        Dim PrimaryCount As Integer = 0
        Dim BackupCount As Integer = 0
        Dim BackupEnvironmentsList As List(Of String) = Nothing
        Dim BackupRegionsList As List(Of String) = Nothing
        Dim BackupPAICode As String = Nothing

        'get the dns record for the data center
        Dim DNSRecord As DataCenterProvisioning.DNSRecords = GetDNS(DataCenterCode)

        'first pass is to create the regions and PAIs
        For i = 1 To 2

            For Each PrimaryRegion As String In PrimaryRegionsList


                'environments and regions are synced
                For Each PrimaryEnvironment In PrimaryEnvironmentsList

                    'do the PAI creation
                    'check for existing PAI that match this PrimaryEnvironment & PrimaryRegion
                    Dim existingPrimaryPAI As Integer = Helpers.Utils.GetPAI(PrimaryEnvironment, PrimaryEnvironment, PrimaryRegion, PrimaryEnvironment, PartnerId)

                    If existingPrimaryPAI = 0 Then

                        'call function to add to local PAI table and get the BradeZa PAI code
                        'call function to create Windows Admin Center connection
                        'create the environment if required
                        Dim e As New Data.Environment
                        Dim EnvironmentDescription As String = PrimaryEnvironmentsList(PrimaryEnvironmentsList.FindIndex(Function(f) f.Equals(PrimaryEnvironment, StringComparison.InvariantCultureIgnoreCase)))
                        Dim eNeedsAdded As Boolean = Not Helpers.Utils.EnvironmentExists(PrimaryEnvironment, PartnerId)
                        If eNeedsAdded Then

                            e.CreatedDate = Date.UtcNow
                            e.Description = EnvironmentDescription
                            e.EnvironmentCode = PrimaryEnvironment
                            e.ModifiedDate = Date.UtcNow
                            e.PartnerId = PartnerId

                            If Not Helpers.Environments.AddEnvironment(e) Then
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "An error occurred in the environment table."))
                            End If
                        End If

                        'create the region if required

                        Dim RegionName As String = Helpers.Utils.GetRegions.Find(Function(t) t.ShortCode.Equals(PrimaryRegion, StringComparison.InvariantCultureIgnoreCase)).Description
                        Dim rNeedsAdded As Boolean = Not Helpers.Utils.RegionExists(PrimaryRegion, PartnerId)

                        If rNeedsAdded Then
                            Dim r As New Data.Region
                            r.CloudProviderRegionCode = PrimaryRegion
                            r.CreatedDate = Date.UtcNow
                            r.ModifiedDate = Date.UtcNow
                            r.Description = RegionName
                            r.PAICode = 9999
                            r.PartnerId = PartnerId
                            Helpers.Regions.AddRegion(r)
                        End If

                        'create PAI if required
                        Dim p As New Data.PAI
                        p.ClientCode = "Azure"
                        p.CloudProviderRegionCode = PrimaryRegion
                        p.CreatedDate = Date.UtcNow
                        p.EnvironmentCode = PrimaryEnvironment
                        p.PAICode = PrimaryPAICode
                        p.PartnerId = PartnerId
                        p.PartnerProductId = Data.Product.WAC
                        p.Description = EnvironmentDescription
                        p.ProductId = False
                        Helpers.Utils.AddPAI(p)
                    Else
                        PrimaryPAICode = existingPrimaryPAI
                        'get the Azure infrastructure location based on the primary region code


                    End If
                Next



                BackupCount = 0
                PrimaryCount += 1

            Next
        Next

        'second pass is to create the domain controllers
        'and vnet peering

        For i = 1 To 2

            For Each PrimaryRegion As String In PrimaryRegionsList


                'environments and regions are synced

                For Each PrimaryEnvironment In PrimaryEnvironmentsList



                    'get the organization info for the environment
                    Dim OrgInfo As Models.cjDeploy.Organization = Helpers.Utils.GetOrganizationInfo(Request.Headers)

                    'get the location
                    Dim cj As New Helpers.cjDeploy
                    Dim ds As New Models.cjDeploy.deploymentSpecifics

                    Dim dctPrimary As Data.DataCenterProvisioning
                    'get the provisioning record to get the Azure Infrastructure subscription
                    Using _context As New RalmeVanDbContext
                        dct = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                        dctPrimary = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                        ds.ClientId = dctPrimary.AzureInfrastructureDSApplicationClientId
                        enc = New Helpers.encryptionHelper
                        ds.ClientSecret = enc.DecryptData(dctPrimary.AzureInfrastructureDSApplicationKey)
                        ds.DataCenterCode = DataCenterCode

                        ds.PartnerCode = Utilities.GetPartnerCode(PartnerId)
                        ds.ResourceGroupLocation = dctPrimary.AzureInfrastructureLocation
                        ds.ResourceGroupName = DataCenterCode
                        ds.SubscriptionId = dctPrimary.AzureInfrastructureSubscriptionId
                        ds.TenantId = dctPrimary.AzureInfrastructureTenantId

                    End Using


                    'get the client list & subscriptions
                    Dim ClientList As List(Of String) = Helpers.Utils.GetClientsAPI(PartnerId)
                    Dim ClientSubscriptions As List(Of Models.cjDeploy.ClientInformation) = Helpers.Utils.GetClientSubscriptionInfo(ClientList, Request.Headers)

                    Dim CloudTemplateList As List(Of Models.cjDeploy.Template) = Nothing

                    'Step 3 - Add a new PAI
                    PrimaryPAICode = Helpers.Utils.DataCenterPAI(DataCenterCode, "Azure", PrimaryRegion, PrimaryEnvironment, PartnerId)

                    'skip the VPN gateway template if it is created without being part of the Cloud Virtual Network deployment
                    Dim VPNExists As Boolean = Helpers.Utils.VPNGatewayExists(DataCenterCode, PrimaryPAICode, PartnerId)
                    CloudTemplateList = CloudTemplates.Where(Function(t) t.ProductId.Equals(100) _
                                    And Not t.PrimaryUsage.Equals("Orchestration", StringComparison.InvariantCultureIgnoreCase)).ToList()

                    Dim ct As DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType

                    If BackupRegionsList Is Nothing AndAlso i = 2 Then
                        'this is for the domain controller
                        CloudTemplateList = CloudTemplates.Where(Function(t) t.ProductId.Equals(100) _
                             And t.PrimaryUsage.Equals("Orchestration", StringComparison.InvariantCultureIgnoreCase)).ToList()
                    End If

                    For Each cloud As Models.cjDeploy.Template In CloudTemplateList

                        'expand this list to be a list of template + Clients (for each subscription)
                        'IF the product is a client product, then it will be scheduled once per Subscription
                        'It will have one ResourceGroupTemplate in the list but will be executed for each Client & Subscription
                        'The cloud product will be scheduled to run in each location
                        'If multiple locations, then for each location, there will be one ResourceGroupTemplate in the list
                        'Ex: 1 location would have one ResourceGroupTemplate in the list
                        'Ex: 2 locations would have two ResourceGroupTemplate in the list
                        'the ClientProductSubscriptionID provides a unique key to a client for their PAI Product Instance that all the deployments use
                        'the DeploymentID provides a unique identifier for each deployment including location & Client
                        'the DeploymentID is passed down to the Runbook orchestration app as the correlationId

                        'the primary region and environment has two VPN gateways and two domain controllers
                        'the backup region and environment has two VPN gateways
                        'only one domain controller and one VPN gateway is needed per data center
                        ct = DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType.Primary
                        If cloud.IsBackup.Equals(True) Then
                            ct = DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType.PrimaryBackup
                        End If

                        If Not (cloud.IsBackup.Equals(True) And i = 1) Then

                            'build the deployment
                            'Step 5 - verify that the 	Cloud product isn’t already deployed by checking for the PAI + Client + Product + Subscription + Environment + Region + Primary/Backup
                            'Step 6 - Deploy to Azure and get the object id
                            'Step 7 - Add the cloud product to the local database with the new PAI, environment, region, Azure object id and create date.
                            'Step 8 - Create a Windows Admin Center connection for the cloud product using the new PAI and client code and environment
                            'Step 9 - Create a Windows Admin Center connection for the cloud product using the new cloud product PAI and root management environment to manage root objects from Windows Admin Center

                            'deploy to Azure get the object id
                            'need a new PAI to use cloud templates where the deployment would add another PAI.  
                            'Ex.  A VM in a region would also include a NIC & disk in the same region but each is technically a deployment in Azure.  For cjDeploy, it is one deployment where each is aware of the others but in Azure, they would be separate ARM templates
                            'in this case, we need one PAI for the primary PAI

                            'call function to deploy to Azure and get the object id
                            'call function to check to see if the cloud product is already added to the local database
                            'call function to add to local PAI table and get the BradeZa PAI code
                            'call function to create Windows Admin Center connection

                            'create the environment if required
                            Dim e As New Data.Environment
                            Dim EnvironmentDescription As String = PrimaryEnvironmentsList(PrimaryEnvironmentsList.FindIndex(Function(f) f.Equals(PrimaryEnvironment, StringComparison.InvariantCultureIgnoreCase)))
                            Dim eNeedsAdded As Boolean = Not Helpers.Utils.EnvironmentExists(PrimaryEnvironment, PartnerId)
                            If eNeedsAdded Then
                                e.CreatedDate = Date.UtcNow
                                e.Description = EnvironmentDescription
                                e.EnvironmentCode = PrimaryEnvironment
                                e.ModifiedDate = Date.UtcNow
                                e.PartnerId = PartnerId

                                If Not Helpers.Environments.AddEnvironment(e) Then
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "An error occurred in the environment table."))
                                End If
                            End If

                            'create the region if required

                            Dim RegionName As String = Helpers.Utils.GetRegions.Find(Function(t) t.ShortCode.Equals(PrimaryRegion, StringComparison.InvariantCultureIgnoreCase)).Description
                            Dim rNeedsAdded As Boolean = Not Helpers.Utils.RegionExists(PrimaryRegion, PartnerId)

                            If rNeedsAdded Then
                                Dim r As New Data.Region
                                r.CloudProviderRegionCode = PrimaryRegion
                                r.CreatedDate = Date.UtcNow
                                r.ModifiedDate = Date.UtcNow
                                r.Description = RegionName
                                r.PAICode = 9999
                                r.PartnerId = PartnerId
                                Helpers.Regions.AddRegion(r)
                            End If

                            'create PAI if required
                            Dim p As New Data.PAI
                            p.ClientCode = "Azure"
                            p.CloudProviderRegionCode = PrimaryRegion
                            p.CreatedDate = Date.UtcNow
                            p.EnvironmentCode = PrimaryEnvironment
                            p.PAICode = PrimaryPAICode
                            p.PartnerId = PartnerId
                            p.PartnerProductId = Data.Product.WAC
                            p.Description = EnvironmentDescription
                            p.ProductId = False
                            Helpers.Utils.AddPAI(p)


                            Dim CloudModel As New Models.cjDeploy.cloudTemplate

                            'generate the deployment id here
                            Dim DeploymentId As Guid = Guid.NewGuid


                            ProvisionDatacenterArtifacts(OrgInfo, cloud, ClientSubscriptions,
                                        ds, PrimaryRegion, CloudModel, DataCenterCode, PrimaryPAICode, PrimaryEnvironment, ct, DNSRecord, PartnerId)

                        End If

                        BackupCount = 0
                        PrimaryCount += 1

                    Next

                Next

                BackupCount = 0
                PrimaryCount += 1

            Next
        Next

        Return Request.CreateResponse(HttpStatusCode.Accepted, "Request was accepted.")


    End Function

    <Route("Azure/Validate/{DataCenterCode}")>
    <MasterPartnerAccess>
    Async Function PUTDataCenterValidationRequest(<FromUri> ByVal DataCenterCode As String) As Task(Of HttpResponseMessage)

        Dim authTS As authServices.TokenServices = New authServices.TokenServices
        Dim PartnerId As Integer = authTS.GetPartnerId(Request.Headers.GetValues("Token").Single())

        Dim dct As Data.DataCenterProvisioning
        Dim ds As New deploymentSpecifics
        Dim PrimarySubscriptionId As String
        Dim PrimaryLocation As String
        Dim PrimaryResourceGroup As String = DataCenterCode
        Dim PartnerCode As String = Utilities.GetPartnerCode(PartnerId)
        Dim enc As Helpers.encryptionHelper
        Using _context As New RalmeVanDbContext
            dct = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            If dct Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center code is not valid."))
            End If
            PrimarySubscriptionId = dct.AzureInfrastructureSubscriptionId
            ds.ClientId = dct.AzureInfrastructureDSApplicationClientId
            enc = New Helpers.encryptionHelper
            ds.ClientSecret = enc.DecryptData(dct.AzureInfrastructureDSApplicationKey)
            ds.DataCenterCode = DataCenterCode
            ds.PartnerCode = PartnerCode
            ds.ResourceGroupLocation = dct.AzureInfrastructureLocation
            ds.ResourceGroupName = PrimaryResourceGroup
            ds.SubscriptionId = PrimarySubscriptionId
            ds.TenantId = dct.AzureInfrastructureTenantId
        End Using

        Dim dec As Integer = Helpers.DataCenterProvisionings.GetDatacenterStatus(DataCenterCode)

        If dec >= ProvisionStatus.Validated Then
            'Bad request
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "This data center has already completed validation."))
        End If

        'get the templates for the environments
        Dim cjd As New Helpers.cjDeploy
        Dim CloudTemplateList As List(Of Models.cjDeploy.Template) = Await cjd.GetTemplates()

        Dim DeploymentType As DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType = 0

        For Each Template As Models.cjDeploy.Template In CloudTemplateList


            'this is an orchestration template, so it is a backupdc
            If Template.PrimaryUsage.StartsWith("Orchestration") Then
                'setting to 1 by default sets to Backup Data Center
                DeploymentType = 1
            Else

                'this is the primary data center
            End If

            'add cloud provisioning record
            'if 0 then set to AzureDataCenterProvisioning.DeploymentType.PrimaryBackup
            'if 1 then set to AzureDataCenterProvisioning.DeploymentType.Backup
            If Template.PrimaryUsage.StartsWith("Orchestration") Then
                Helpers.DataCenterProvisionings.AddProvisionedCloudResources(DataCenterCode, CDate(Date.UtcNow), PartnerId, Template.PrimaryUsage, Nothing, DeploymentType, False)
            End If

            'get the deployment status for this template 
            If Not Validators.DataCenterProvisionings.ValidateTemplate(DataCenterCode, Template.PrimaryUsage, PartnerId, Date.UtcNow.AddDays(-25)) Then

                'add validation record
                DeploymentType = DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType.Primary
                If Template.PrimaryUsage.StartsWith("Orchestration") Then
                    DeploymentType = DataCenterProvisioning.AzureDataCenterProvisioning.DeploymentType.PrimaryBackup
                End If

                Helpers.DataCenterProvisionings.AddProvisionedCloudResources(DataCenterCode, CDate(Date.UtcNow), PartnerId, Template.PrimaryUsage, Nothing, DeploymentType, False)

                'this is a deployment
                'wait for the previous one to be done first
                Dim tfErrors As Integer = Await cjd.PerformVerification(Template, DataCenterCode, PartnerCode)

                If tfErrors > 0 Then

                    'update the record
                    Helpers.DataCenterProvisionings.UpdateValidationStatus(DataCenterCode, Template.PrimaryUsage, False, PartnerId, DeploymentType)

                Else
                    'update the record
                    Helpers.DataCenterProvisionings.UpdateValidationStatus(DataCenterCode, Template.PrimaryUsage, True, PartnerId, DeploymentType)
                End If

            End If

        Next

        Return Request.CreateResponse(HttpStatusCode.Accepted)

    End Function


    ''' <summary>
    ''' Submits the DNS records of a data center to the DNS provisioning service.
    ''' </summary>
    ''' <param name="DataCenterCode">The data center code the DNS records belong to.</param>
    <Route("cjDeploy/DNS/{DataCenterCode}")>
    <AuthorizationRequiredCustomAuth>
    <OverrideActionFilters>
    <DataCenterProvisioningRoleAccess>
    Async Function PostDNS(<FromUri> ByVal DataCenterCode As String, <FromBody> DNSRecords As DataCenterProvisioning.DNSRecords) As Task(Of HttpResponseMessage)

        'need to add DNS record to the cloudflare DNS table for the cloudconnect domain

        Dim authTS As New authServices.TokenServices
        Dim DataCenter As authServices.TokenServices.DataCenteProvisioningInfo = authTS.GetDataCenterProvisioningInfo(Request.Headers.GetValues("Token")(0))

        Dim uriString As String = ConfigurationManager.AppSettings("DNSProvisioningAppPublicUri") & DataCenterCode

        Dim uri = New Uri(uriString)
        Dim req As HttpWebRequest = HttpWebRequest.Create(uri)
        req.Method = "POST"
        req.ContentType = "application/json"

        Using sw As New StreamWriter(req.GetRequestStream())

            Dim json As String = JsonConvert.SerializeObject(DNSRecords)
            sw.Write(json)
            sw.Flush()

        End Using

        Dim resp As WebResponse

        Try
            resp = Await req.GetResponseAsync
            resp.Close()

        Catch ex As WebException
            Dim r As HttpWebResponse = ex.Response
            Dim content As String = Nothing
            If Not r Is Nothing Then
                Using stream = r.GetResponseStream()
                    Using reader = New StreamReader(stream)
                        content = reader.ReadToEnd()
                    End Using
                End Using
            End If
            If r Is Nothing Then
                Return Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "The DNS provisioning service could not be reached.")
            End If
            Return Request.CreateErrorResponse(r.StatusCode, content)
        End Try

        Return Request.CreateResponse(HttpStatusCode.OK, "DNS update submitted successfully.")

    End Function

    ''' <summary>
    ''' Gets the Azure locations available to the infrastructure subscription of a data center.
    ''' </summary>
    ''' <param name="DataCenterCode">The data center code for which the locations will be returned.</param>
    <Route("Azure/Location/{DataCenterCode}")>
    <MasterPartnerAccess>
    Async Function GetAzureLocationsAsync(<FromUri> ByVal DataCenterCode As String) As Task(Of List(Of String))

        Dim authTS As authServices.TokenServices = New authServices.TokenServices
        Dim PartnerId As Integer = authTS.GetPartnerId(Request.Headers.GetValues("Token").Single())

        Dim c As New Helpers.cjDeploy
        Dim d As New deploymentSpecifics
        Dim dct As Data.DataCenterProvisioning
        Using _context As New RalmeVanDbContext
            dct = _context.DataCenterProvisionings.AsNoTracking.Where(Function(t) t.PartnerId = PartnerId And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            If dct Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center code is not valid."))
            End If
            d.ClientId = dct.AzureInfrastructureDSApplicationClientId
        End Using

        Dim enc As New Helpers.encryptionHelper
        d.ClientSecret = enc.DecryptData(dct.AzureInfrastructureDSApplicationKey)
        d.DataCenterCode = DataCenterCode
        d.PartnerCode = Utilities.GetPartnerCode(PartnerId)
        d.ResourceGroupLocation = dct.AzureInfrastructureLocation
        d.ResourceGroupName = DataCenterCode
        d.SubscriptionId = dct.AzureInfrastructureSubscriptionId
        d.TenantId = dct.AzureInfrastructureTenantId
        Dim i = Await c.GetLocations(d)

        Return i

    End Function

End Class
End Namespace
