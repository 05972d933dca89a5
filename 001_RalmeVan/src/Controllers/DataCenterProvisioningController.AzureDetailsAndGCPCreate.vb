' Reads an Azure or AzureRM data center provisioning record for a partner and flattens it into a
' nested view model, decrypting stored secrets and adding its child technician accounts and
' platform servers. Also accepts a POST that creates a new GCP provisioning record, encrypting
' secrets with the same helper before they are stored. The read lookup matches only rows whose
' HyperVisor is Azure or AzureRM, so it does not return the GCP rows the POST writes. The POST
' must save the parent row before its technician rows, because each child row needs the generated
' parent id.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports System.Web.Http.Cors
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
    Partial Public Class DataCenterProvisioningController
        Inherits System.Web.Http.ApiController


        ''' <summary>
        ''' Returns Nothing when the partner has no matching Azure or AzureRM record; otherwise
        ''' returns a fully populated model. Nullable flags become False and server counts become 0,
        ''' so callers never see null for those. Secrets such as passwords, the directory service
        ''' key and technician passwords are returned decrypted.
        ''' </summary>
        Private Function GetAZUREPDCDetails(ByVal DataCenterCode As String, PartnerId As Integer) As DataCenterProvisioning.AzureDataCenterProvisioning.ProvisionedAzureDataCenter
            Using db As New RalmeVanDbContext
                Dim returnDC = New RalmeVan.DataCenterProvisioning.AzureDataCenterProvisioning.ProvisionedAzureDataCenter
                ' The code is compared ignoring case, so a stored "ABC1" matches a requested
                ' "abc1". The PartnerId filter limits the lookup to records the partner owns. If
                ' several rows match, FirstOrDefault takes one of them. AsNoTracking means the
                ' entity is only read and never saved back.
                Dim DC = (From t In db.DataCenterProvisionings.AsNoTracking
                          Where t.PartnerId = PartnerId AndAlso t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) AndAlso (t.HyperVisor = "Azure" OrElse t.HyperVisor = "AzureRM")).
                    FirstOrDefault
                ' A missing record ends the method here, before any decryption or child query
                ' runs.
                If DC Is Nothing Then Return Nothing
                Dim encryptionHelper = New encryptionHelper
                ' Keeps the primary key so the technician-account and platform-server queries
                ' further down can find their child rows.
                Dim DCID As Integer = DC.DataCenterProvisioningId
                ' GetValueOrDefault(False) turns a null nullable Boolean into False, so a flag
                ' that was never set reads as off. Every flag below uses the same pattern.
                returnDC.AzureNetAppFiles = DC.NetAppFiles.GetValueOrDefault(False)
                returnDC.NetAppFilesStorageSize = DC.NetAppFilesStorageSize
                returnDC.NetAppFilesStorageType = DC.NetAppFilesStorageType
                returnDC.AzureFileServices = DC.AzureFileServices.GetValueOrDefault(False)
                returnDC.HyperVisor = DC.HyperVisor
                returnDC.TimeZone = DC.TimeZone
                returnDC.ThinPrint = DC.ThinPrint.GetValueOrDefault(False)
                returnDC.SingleServer = DC.IsSingleServerSddc.GetValueOrDefault(False)
                returnDC.AzureGovernment = DC.AzureGovernment.GetValueOrDefault(False)
                returnDC.DeployToExistingNetwork = DC.DeployToExistingNetwork.GetValueOrDefault(False)
                ' The Network column holds JSON. It is first read as an array. If that throws, it
                ' is read as a single object and wrapped in a one-element list. "[{..},{..}]"
                ' yields two entries, while "{..}" fails the array parse and yields one. If the
                ' second parse also fails, its exception leaves the method. A blank column leaves
                ' both network properties unset.
                If String.IsNullOrWhiteSpace(DC.Network) = False Then
                    Try
                        returnDC.Network = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Network))(DC.Network)
                    Catch ex As Exception
                        returnDC.Network = New List(Of Models.cjDeploy.Network)
                        returnDC.Network.Add(Newtonsoft.Json.JsonConvert.DeserializeObject(Of Models.cjDeploy.Network)(DC.Network))
                    End Try
                    ' NetworkList is given the same List instance as Network, so a change made
                    ' through one property is seen through the other.
                    returnDC.NetworkList = returnDC.Network
                End If
                returnDC.NetworkIsValid = DC.NetworkIsValid.GetValueOrDefault(False)
                returnDC.NetworkValidationMessage = DC.NetworkValidationMessage
                returnDC.IsDomainAlreadyConfigured = DC.IsDomainAlreadyConfigured.GetValueOrDefault(False)
                returnDC.IsDomainAlreadyConfiguredIsValid = DC.IsDomainAlreadyConfiguredIsValid.GetValueOrDefault(False)
                returnDC.IsDomainAlreadyConfiguredValidationMessage = DC.IsDomainAlreadyConfiguredValidationMessage
                returnDC.Accounts = New RalmeVan.DataCenterProvisioning.AzureDataCenterProvisioning.Accounts
                returnDC.Accounts.IsValidLocalVMAccount = DC.AccountIsValidLocalVMAccount.GetValueOrDefault(False)
                returnDC.Accounts.LocalVMAccountValidationMessage = DC.AccountLocalVMAccountValidationMessage
                ' Stored passwords are ciphertext written by EncryptData, as in PostGCPDataCenter,
                ' and are decrypted here before they go into the model.
                returnDC.Accounts.LocalVMAdminPassword = encryptionHelper.DecryptData(DC.AccountLocalVMAdminPassword)
                returnDC.Accounts.LocalVMAdminUsername = DC.AccountLocalVMAdminUsername
                returnDC.Accounts.SQLSAPassword = encryptionHelper.DecryptData(DC.AccountSQLSAPassword)
                returnDC.Accounts.IsValidSQLSAPassword = DC.AccountIsValidSQLSAPassword.GetValueOrDefault(False)
                returnDC.Accounts.SQLSAPasswordValidationMessage = DC.AccountSQLSAPasswordValidationMessage
                returnDC.AzureInfrastructure = New DataCenterProvisioning.AzureDataCenterProvisioning.AzureInfrastructure
                returnDC.AzureInfrastructure.IsValid = DC.AzureInfrastructureIsValid.GetValueOrDefault(False)
                returnDC.AzureInfrastructure.Location = DC.AzureInfrastructureLocation
                returnDC.AzureInfrastructure.ExistingResourceGroupName = DC.AzureInfrastructureResourceGroup
                returnDC.AzureInfrastructure.SubscriptionId = DC.AzureInfrastructureSubscriptionId
                returnDC.AzureInfrastructure.ValidationMessage = DC.AzureInfrastructureValidationMessage
                returnDC.CWMGRExternalDNSAddress = DC.CWMGRExternalDNSAddress
                returnDC.CWMGRExternalDNSValidationMessage = DC.CWMGRExternalDNSValidationMessage
                returnDC.IsValidCWMGRExternalDNSAddress = DC.IsValidCWMGRExternalDNSAddress.GetValueOrDefault(False)
                returnDC.CreatedBy = DC.CreatedBy
                ' The returned code is always lower-cased, whatever case is stored.
                returnDC.DataCenterCode = DC.DataCenterCode.ToLower
                returnDC.Domain = New DataCenterProvisioning.AzureDataCenterProvisioning.Domain
                returnDC.Domain.AzureActiveDirectory = DC.DomainAzureActiveDirectory.GetValueOrDefault(False)
                returnDC.Domain.DomainFQDN = DC.DomainFQDN
                returnDC.Domain.DomainFQDNValidationMessage = DC.DomainFQDNValidationMessage
                returnDC.Domain.ExistingADPassword = encryptionHelper.DecryptData(DC.ExistingADPassword)
                returnDC.Domain.ExistingADUsername = DC.ExistingADUsername
                returnDC.Domain.ExistingADNetworkName = DC.ExistingADNetworkName
                returnDC.Domain.DomainNetBIOS = DC.DomainNetBIOS
                returnDC.Domain.IsValidDomainFQDN = DC.DomainIsValidFQDN.GetValueOrDefault(False)
                returnDC.Domain.IsValidServerConnectionDNSAddress = DC.DomainIsValidServerConnectionDNSAddress.GetValueOrDefault(False)
                returnDC.Domain.ServerConnectionDNSAddress = DC.DomainServerConnectionDNSAddress
                returnDC.Domain.ServerConnectionDNSAddressValidationMessage = DC.DomainServerConnectionDNSAddressValidationMessage
                ' The directory service settings are read from the AzureInfrastructure* columns.
                ' PostGCPDataCenter fills those same columns from
                ' Domain.AzureActiveDirectoryServices.
                returnDC.Domain.AzureActiveDirectoryServices = New RalmeVan.DataCenterProvisioning.AzureDataCenterProvisioning.BaseDomain.AADS
                returnDC.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationClientId = DC.AzureInfrastructureDSApplicationClientId
                returnDC.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationKey = encryptionHelper.DecryptData(DC.AzureInfrastructureDSApplicationKey)
                returnDC.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationName = DC.AzureInfrastructureDSApplicationName
                returnDC.Domain.AzureActiveDirectoryServices.TenantId = DC.AzureInfrastructureTenantId
                returnDC.Domain.AzureActiveDirectoryValidationMessage = DC.DomainAzureActiveDirectoryValidationMessage
                returnDC.Domain.AzureActiveDirectoryServices.Username = DC.AzureInfrastructureUsername
                returnDC.Domain.AzureActiveDirectoryServices.Password = encryptionHelper.DecryptData(DC.AzureInfrastructurePassword)
                returnDC.Domain.IsValidAzureActiveDirectory = DC.DomainIsValidAzureActiveDirectory.GetValueOrDefault(False)
                returnDC.Email = New DataCenterProvisioning.AzureDataCenterProvisioning.BaseEmail
                returnDC.Email.FromAddress = DC.EmailFromAddress
                returnDC.Email.ReportingAddress = DC.EmailReportAddress
                returnDC.Email.SupportAddress = DC.EmailSupportAddress
                returnDC.HTML5GatewayExternalDNSAddress = DC.HTML5GatewayExternalDNSAddress
                returnDC.HTML5GatewayExternalDNSAddressValidationMessage = DC.HTML5GatewayExternalDNSAddressValidationMessage
                returnDC.IsValidHTML5GatewayExternalDNSAddress = DC.IsValidHTML5GatewayExternalDNSAddress.GetValueOrDefault(False)
                returnDC.FTPExternalDNSAddress = DC.FTPExternalDNSAddress
                returnDC.IsValidFTPExternalDNSAddress = DC.IsValidFTPDNSAddress.GetValueOrDefault(False)
                returnDC.FTPExternalDNSValidationMessage = DC.FTPExternalDNSAddressValidationMessage
                ' The list is created before the loop, so a record with no technician accounts
                ' gives an empty list rather than Nothing.
                returnDC.Accounts.Level3Technicians = New List(Of DataCenterProvisioning.AzureDataCenterProvisioning.Level3Technician)
                ' The query is deferred and runs when the For Each enumerates it. It must stay
                ' inside the Using block, while the context is still open.
                Dim techAccounts = (From t In db.DataCenterProvisioningsTechAccounts.AsNoTracking
                                    Where t.DataCenterProvisioningId = DCID)
                For Each techAccount In techAccounts
                    Dim newTech = New DataCenterProvisioning.AzureDataCenterProvisioning.Level3Technician
                    newTech.Password = encryptionHelper.DecryptData(techAccount.Password)
                    newTech.Username = techAccount.Username
                    returnDC.Accounts.Level3Technicians.Add(newTech)
                Next
                returnDC.Accounts.Level3TechnicianAccountsValidationMessage = DC.Level3TechnicianAccountsValidationMessage
                returnDC.Accounts.IsValidLevel3TechnicianAccounts = DC.IsValidLevel3TechnicianAccounts.GetValueOrDefault(False)
                returnDC.Name = DC.Name
                returnDC.FTPServer = DC.PlatformServerFTPServer.GetValueOrDefault(False)
                ' A null count becomes 0.
                returnDC.NumberOfDomainControllers = DC.PlatformServerNumberOfDomainControllers.GetValueOrDefault(0)
                returnDC.NumberOfHTML5PortalGateways = DC.PlatformServerNumberOfHTML5PortalGateways.GetValueOrDefault(0)
                returnDC.NumberOfRDGateways = DC.PlatformServerNumberOfRDGateways.GetValueOrDefault(0)
                ' As with technicians, the list is created up front so a record with no platform
                ' servers gives an empty list.
                returnDC.PlatformServers = New List(Of DataCenterProvisioning.AzureDataCenterProvisioning.PlatformServer)
                Dim PlatformServers = (From t In db.DataCenterProvisioningsPlatformServers.AsNoTracking
                                       Where t.DataCenterProvisioningId = DCID)
                For Each ps In PlatformServers
                    Dim newPs = New DataCenterProvisioning.AzureDataCenterProvisioning.PlatformServer
                    newPs.ExternalIPAddress = ps.ExternalIPAddress
                    newPs.InternalIPAddress = ps.InternalIPAddress
                    newPs.Name = ps.Name
                    returnDC.PlatformServers.Add(newPs)
                Next
                returnDC.RemoteAppExternalDNSAddress = DC.RemoteAppExternalDNSAddress
                returnDC.IsValidRemoteAppExternalDNSAddress = DC.IsValidRemoteAppDNSAddress.GetValueOrDefault(False)
                returnDC.RemoteAppExternalDNSAddressValidationMessage = DC.RemoteAppExternalDNSAddressValidationMessage
                returnDC.RemoteDesktopGatewayExternalDNSAddress = DC.RemoteDesktopGatewayExternalDNSAddress
                returnDC.RemoteDesktopGatewayExternalDNSAddressValidationMessage = DC.RemoteDesktopGatewayExternalDNSAddressValidationMessage
                returnDC.IsValidRemoteDesktopGatewayExternalDNSAddress =
                    DC.IsValidRemoteDesktopGatewayExternalDNSAddress.GetValueOrDefault(False)
                ' RequestedDateTime is passed through unchanged.
                returnDC.RequestedDateTime = DC.RequestedDateTime
                returnDC.Status = DC.Status
                returnDC.UpdatedBy = DC.UpdatedBy
                ' The raw stored status is copied first and then used as the input here. The
                ' model's Status is then replaced by the normalized value from
                ' GetDataCenterStatusDetail, together with its detail text and RDP flag.
                Dim ct = DataCenterProvisionings.GetDataCenterStatusDetail(returnDC.Status)
                returnDC.Status = ct.Status
                returnDC.StatusDetail = ct.StatusDetail
                returnDC.RDPEnabled = ct.RDPEnabled
                Return returnDC
            End Using
        End Function

        ''' <summary>
        ''' Creates a GCP data center for the partner identified by the Token header and answers 201
        ''' Created with the new data center code. It uses the MasterPartnerAccess and
        ''' ReadWriteAccess filters and the "GCP" route.
        ''' </summary>
        <MasterPartnerAccess>
        <ReadWriteAccess>
        <Route("GCP")>
        Function PostGCPDataCenter(<FromBody()> DataCenter As DataCenterProvisioning.GCPDataCenterProvisioning.NewGCPDataCenter) As Object
            Dim tokenServices = New authServices.TokenServices
            ' HttpHeaders.GetValues throws when the Token header is absent, and Single throws when
            ' the header carries more than one value. Both of these happen before any body
            ' validation.
            Dim accessToken = Request.Headers.GetValues("Token").Single()
            ' PartnerId comes from the token, not from the request body, so the new record always
            ' belongs to the caller's partner.
            Dim PartnerId = tokenServices.GetPartnerId(accessToken)
            ' These checks return 400 with an HttpError message. Only the body itself, CreatedBy
            ' and Name are required; other missing fields are stored as null.
            If DataCenter Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New Web.Http.HttpError("Request body is required."))
            If String.IsNullOrWhiteSpace(DataCenter.CreatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New Web.Http.HttpError("CreatedBy is required."))
            If String.IsNullOrWhiteSpace(DataCenter.Name) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New Web.Http.HttpError("Name is required."))
            Dim encryptionHelper = New encryptionHelper
            Using db As New RalmeVanDbContext
                ' The code is generated before the row exists. The row stores it lower-cased, but
                ' the response returns it exactly as generated. If the generated code contains
                ' capitals, the response keeps them while the stored value does not.
                Dim newDataCenterCode = DataCenterProvisionings.GetNewDataCenterCode()
                Dim NewDC = New Data.DataCenterProvisioning
                ' The hypervisor is fixed to "GCP", and SSL and SMTP automation are always
                ' switched on for records made here.
                NewDC.HyperVisor = "GCP"
                NewDC.TimeZone = DataCenter.TimeZone
                NewDC.ThinPrint = DataCenter.ThinPrint
                NewDC.IsSingleServerSddc = DataCenter.SingleServer
                NewDC.AutomaticSSL = True
                NewDC.AutomaticSMTP = True
                NewDC.NetworkSubnet = DataCenter.NetworkSubnet
                NewDC.IsDomainAlreadyConfigured = DataCenter.IsDomainAlreadyConfigured
                ' Accounts is optional. Without it, the local VM and SQL SA credentials stay null
                ' and no technician rows are written later.
                If DataCenter.Accounts IsNot Nothing Then
                    NewDC.AccountLocalVMAdminPassword = encryptionHelper.EncryptData(DataCenter.Accounts.LocalVMAdminPassword)
                    NewDC.AccountLocalVMAdminUsername = DataCenter.Accounts.LocalVMAdminUsername
                    NewDC.AccountSQLSAPassword = encryptionHelper.EncryptData(DataCenter.Accounts.SQLSAPassword)
                End If
                If DataCenter.GCPInfrastructure IsNot Nothing Then
                    ' The P12 key file is encrypted before storage. The OAuth email, project and
                    ' zone are stored as given.
                    NewDC.GCPInfrastructureP12KeyFile = encryptionHelper.EncryptData(DataCenter.GCPInfrastructure.P12KeyFile)
                    NewDC.GCPInfrastructureOAuthEmail = DataCenter.GCPInfrastructure.OAuthEmail
                    NewDC.GCPInfrastructureProjectID = DataCenter.GCPInfrastructure.ProjectID
                    NewDC.GCPInfrastructureZone = DataCenter.GCPInfrastructure.Zone
                End If
                NewDC.CWMGRExternalDNSAddress = DataCenter.CWMGRExternalDNSAddress
                NewDC.CreatedBy = DataCenter.CreatedBy
                NewDC.DataCenterCode = newDataCenterCode.ToLower()
                NewDC.FTPExternalDNSAddress = DataCenter.FTPExternalDNSAddress
                'domain
                If DataCenter.Domain IsNot Nothing Then
                    ' A missing AzureActiveDirectory value counts as False. When it is True, the
                    ' Domain.AzureActiveDirectoryServices fields are taken when they are present.
                    If DataCenter.Domain.AzureActiveDirectory.GetValueOrDefault(False) = False Then
                        NewDC.DomainAzureActiveDirectory = False
                    Else
                        ' Only reached when the value is True, so the column is always True on
                        ' this path.
                        NewDC.DomainAzureActiveDirectory = DataCenter.Domain.AzureActiveDirectory
                        ' If AzureActiveDirectoryServices is Nothing, the directory service
                        ' columns stay null even though the flag is True.
                        If DataCenter.Domain.AzureActiveDirectoryServices IsNot Nothing Then
                        NewDC.AzureInfrastructureDSApplicationClientId = DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationClientId
                        NewDC.AzureInfrastructureDSApplicationKey = encryptionHelper.EncryptData(DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationKey)
                        NewDC.AzureInfrastructureDSApplicationName = DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationName
                        NewDC.AzureInfrastructureTenantId = DataCenter.Domain.AzureActiveDirectoryServices.TenantId
                        End If
                    End If
                    ' DomainFQDN and the DNS server address are copied whether or not directory
                    ' services were used.
                    NewDC.DomainFQDN = DataCenter.Domain.DomainFQDN
                    NewDC.DomainServerConnectionDNSAddress = DataCenter.Domain.ServerConnectionDNSAddress
                End If
                'email
                If DataCenter.Email IsNot Nothing Then
                    NewDC.EmailFromAddress = DataCenter.Email.FromAddress
                    NewDC.EmailReportAddress = DataCenter.Email.ReportingAddress
                    NewDC.EmailSupportAddress = DataCenter.Email.SupportAddress
                End If
                NewDC.HTML5GatewayExternalDNSAddress = DataCenter.HTML5GatewayExternalDNSAddress
                NewDC.Name = DataCenter.Name
                NewDC.PartnerId = PartnerId
                NewDC.RemoteAppExternalDNSAddress = DataCenter.RemoteAppExternalDNSAddress
                NewDC.RemoteDesktopGatewayExternalDNSAddress = DataCenter.RemoteDesktopGatewayExternalDNSAddress
                NewDC.RequestedDateTime = DateTime.UtcNow
                ' Every new record starts as "Pending".
                NewDC.Status = "Pending"
                NewDC.WildcardCertificate = DataCenter.WildcardCertificate
                ' Only the certificate password is encrypted. The WildcardCertificate value itself
                ' is stored as received.
                NewDC.WildcardCertificatePassword = encryptionHelper.EncryptData(DataCenter.WildcardCertificatePassword)
                ' After Add the entity is tracked, so the platform server values set after this
                ' line are still written by the SaveChanges below.
                db.DataCenterProvisionings.Add(NewDC)
                'platform servers
                NewDC.PlatformServerFTPServer = DataCenter.FTPServer
                NewDC.PlatformServerNumberOfDomainControllers = DataCenter.NumberOfDomainControllers
                NewDC.PlatformServerNumberOfHTML5PortalGateways = DataCenter.NumberOfHTML5PortalGateways
                NewDC.PlatformServerNumberOfRDGateways = DataCenter.NumberOfRDGateways
                ' This first save inserts the parent row and fills NewDC.DataCenterProvisioningId.
                ' Each technician row below needs that id.
                db.SaveChanges()
                If DataCenter.Accounts IsNot Nothing Then
                    If DataCenter.Accounts.Level3Technicians IsNot Nothing Then
                        For Each t In DataCenter.Accounts.Level3Technicians
                            Dim nt = New DataCenterProvisioningsTechAccount
                            ' Links the technician to the parent row saved above.
                            nt.DataCenterProvisioningId = NewDC.DataCenterProvisioningId
                            nt.Password = encryptionHelper.EncryptData(t.Password)
                            nt.Username = t.Username
                            db.DataCenterProvisioningsTechAccounts.Add(nt)
                            ' Each technician is saved separately. If one save fails, the parent
                            ' row and the technicians saved before it stay in the database.
                            db.SaveChanges()
                        Next

                    End If
                End If
                ' The body is the generated code, which the caller can use to refer to the new
                ' data center.
                Return Request.CreateResponse(HttpStatusCode.Created, newDataCenterCode)
            End Using
        End Function

    End Class

End Namespace
