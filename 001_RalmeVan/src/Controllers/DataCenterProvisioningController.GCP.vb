' Serves read-only Web API endpoints that report a partner's Google Cloud data center provisioning
' records. Both routes take the partner id from the single "Token" request header through
' TokenServices. Each data center code is then passed to GetGCPPDCDetails, which loads one
' DataCenterProvisionings row with its technician accounts, platform servers and product keys and
' copies them into a nested ProvisionedGCPDataCenter. A record counts as GCP when its HyperVisor
' is "GCP" or "ComputeEngine", compared without regard to case. The list route keeps only records
' whose status is not "Provisioning Completed", while the single route applies no status filter.
' Stored secrets pass through encryptionHelper.DecryptData before being placed in the result.
Imports System.Web.Http
Imports System.Net.Http
Imports RalmeVan.DataCenterProvisioning.DataCenterProvising
Imports System.Data.Entity
Imports System.Web.Script.Serialization
Imports RalmeVan.Data
Imports Microsoft.IdentityModel.Tokens
Imports System.IdentityModel.Tokens.Jwt
Imports RalmeVan.Helpers
Imports RalmeVan.PartnerProvisioning.ddaas
Imports RalmeVan.authServices
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
Partial Public Class DataCenterProvisioningController
    Inherits System.Web.Http.ApiController

    ''' <summary>
    ''' Lists the caller's GCP data centers that are still in progress. Codes are gathered first and
    ''' then expanded one by one. For N codes this costs one query here plus four per code in
    ''' GetGCPPDCDetails (main row, technicians, platform servers, product keys), and each expansion
    ''' runs under its own context.
    ''' </summary>
    <Route("GCP")>
    <MasterPartnerAccess>
    Public Function GetGCPDataCenters() As List(Of DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter)
        ' A new TokenServices is created per request, and the partner id it returns scopes every
        ' query that follows.
        Dim tokenService As New TokenServices
        ' GetValues throws when the Token header is absent, and Single throws when the header
        ' carries more than one value. A request without exactly one token therefore fails before
        ' any database work.
        Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
        ' This context serves only the code query. GetGCPPDCDetails opens a separate context for
        ' each code, so two contexts are open at once during the loop.
        Using aProvDB = New RalmeVanDbContext
            Dim provisionedGCPDataCenters As New List(Of DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter)
            ' The partner, the status exclusion and either hypervisor spelling must all match.
            ' Only codes are selected, with no Distinct, so a code present on several matching
            ' rows appears once per row.
            Dim dataCenterCodes = (From t In aProvDB.DataCenterProvisionings.AsNoTracking
                                   Where t.PartnerId = partnerId And Not t.Status.Equals("Provisioning Completed", StringComparison.InvariantCultureIgnoreCase) And (t.HyperVisor.Equals("GCP", StringComparison.InvariantCultureIgnoreCase) Or t.HyperVisor.Equals("ComputeEngine", StringComparison.InvariantCultureIgnoreCase))
                                   Select t.DataCenterCode).ToList

            For Each dataCenterCode In dataCenterCodes
                ' The detail lookup searches again by partner, code and hypervisor but ignores
                ' status. The record it builds is the first row FirstOrDefault returns for that
                ' code.
                Dim provisionedDataCenter As DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter = GetGCPPDCDetails(dataCenterCode, partnerId)
                ' Nothing means no row matched on the second lookup. Such codes are skipped rather
                ' than added as empty entries.
                If provisionedDataCenter IsNot Nothing Then
                    provisionedGCPDataCenters.Add(provisionedDataCenter)
                End If
            Next
            ' When the partner has no open GCP records, an empty list is returned rather than
            ' Nothing.
            Return provisionedGCPDataCenters
        End Using
    End Function

    ''' <summary>
    ''' Returns one data center by code for the caller's partner, whatever its status. The URI code
    ''' is matched without regard to case, so "ABC01" and "abc01" reach the same record.
    ''' </summary>
    <Route("GCP/{DataCenterCode}")>
    <MasterPartnerAccess>
    Public Function GetGCPDataCenter(<FromUri> DataCenterCode As String) As DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter
        Dim tokenService As New TokenServices
        ' The same header rule as the list route applies: exactly one Token value is required.
        Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
        ' When no matching row exists, this returns Nothing instead of raising an error here.
        Return GetGCPPDCDetails(DataCenterCode, partnerId)
    End Function

    ''' <summary>
    ''' Builds the full nested view of one record. Because the partner id is part of the filter, a
    ''' code owned by another partner yields Nothing, just like an unknown code. Child tables are
    ''' read by the DataCenterProvisioningId of the main row, so that lookup must succeed before any
    ''' of them run.
    ''' </summary>
    Private Function GetGCPPDCDetails(DataCenterCode As String, PartnerId As Integer) As DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter
        Using aProvDB = New RalmeVanDbContext
            ' The result object is created up front but returned only on the found branch.
            Dim ProvisionedDataCenter As New DataCenterProvisioning.GCPDataCenterProvisioning.ProvisionedGCPDataCenter
            Dim DataCentersFound = (From t In aProvDB.DataCenterProvisionings.AsNoTracking
                                    Where t.PartnerId = PartnerId And
                                    t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) And
                                    (t.HyperVisor.Equals("GCP", StringComparison.InvariantCultureIgnoreCase) Or
                                     t.HyperVisor.Equals("ComputeEngine", StringComparison.InvariantCultureIgnoreCase))
                                    Select t).FirstOrDefault
            If DataCentersFound Is Nothing Then
                Return Nothing
            Else
                ' One helper instance decrypts every stored secret below: the VM admin, SQL SA,
                ' P12 key file, directory service key and password, SMTP password, technician
                ' passwords and certificate password.
                Dim en As New encryptionHelper
                Dim DataCenterProvisioningId = DataCentersFound.DataCenterProvisioningId
                ProvisionedDataCenter.HyperVisor = DataCentersFound.HyperVisor
                ProvisionedDataCenter.WindowsOS = DataCentersFound.WindowsOS
                ProvisionedDataCenter.TimeZone = DataCentersFound.TimeZone
                ' Nullable columns are flattened with GetValueOrDefault. An unset flag reads as
                ' False and an unset count or port reads as 0, so a client cannot tell "not set"
                ' apart from False or 0.
                ProvisionedDataCenter.ThinPrint = DataCentersFound.ThinPrint.GetValueOrDefault(False)
                ProvisionedDataCenter.SingleServer = DataCentersFound.IsSingleServerSddc.GetValueOrDefault(False)
                ProvisionedDataCenter.AutomaticSSL = DataCentersFound.AutomaticSSL.GetValueOrDefault(False)
                ProvisionedDataCenter.AutomaticSMTP = DataCentersFound.AutomaticSMTP.GetValueOrDefault(False)
                ProvisionedDataCenter.NetworkSubnet = DataCentersFound.NetworkSubnet
                ProvisionedDataCenter.NetworkIsValid = DataCentersFound.NetworkIsValid.GetValueOrDefault(False)
                ProvisionedDataCenter.NetworkValidationMessage = DataCentersFound.NetworkValidationMessage
                ProvisionedDataCenter.IsDomainAlreadyConfigured = DataCentersFound.IsDomainAlreadyConfigured.GetValueOrDefault(False)
                ProvisionedDataCenter.IsDomainAlreadyConfiguredIsValid = DataCentersFound.IsDomainAlreadyConfiguredIsValid.GetValueOrDefault(False)
                ProvisionedDataCenter.IsDomainAlreadyConfiguredValidationMessage = DataCentersFound.IsDomainAlreadyConfiguredValidationMessage
                ' Each nested section is created before its fields are filled. The caller
                ' therefore always gets the Accounts, GCPInfrastructure, Domain and Email objects,
                ' even when all their columns are empty.
                ProvisionedDataCenter.Accounts = New DataCenterProvisioning.GCPDataCenterProvisioning.Accounts
                ProvisionedDataCenter.Accounts.LocalVMAccountValidationMessage = DataCentersFound.AccountLocalVMAccountValidationMessage
                ProvisionedDataCenter.Accounts.IsValidLocalVMAccount = DataCentersFound.AccountIsValidLocalVMAccount.GetValueOrDefault(False)
                ProvisionedDataCenter.Accounts.LocalVMAccountValidationMessage = DataCentersFound.AccountLocalVMAccountValidationMessage
                ProvisionedDataCenter.Accounts.LocalVMAdminPassword = en.DecryptData(DataCentersFound.AccountLocalVMAdminPassword)
                ProvisionedDataCenter.Accounts.LocalVMAdminUsername = DataCentersFound.AccountLocalVMAdminUsername
                ProvisionedDataCenter.Accounts.SQLSAPassword = en.DecryptData(DataCentersFound.AccountSQLSAPassword)
                ProvisionedDataCenter.Accounts.IsValidSQLSAPassword = DataCentersFound.AccountIsValidSQLSAPassword.GetValueOrDefault(False)
                ProvisionedDataCenter.Accounts.SQLSAPasswordValidationMessage = DataCentersFound.AccountSQLSAPasswordValidationMessage
                ProvisionedDataCenter.GCPInfrastructure = New DataCenterProvisioning.GCPDataCenterProvisioning.GCPInfrastructure
                ProvisionedDataCenter.GCPInfrastructure.IsValid = DataCentersFound.GCPInfrastructureIsValid.GetValueOrDefault(False)
                ' The P12 key file is stored encrypted and decrypted here. The OAuth email,
                ' project and zone are copied as stored.
                ProvisionedDataCenter.GCPInfrastructure.OAuthEmail = DataCentersFound.GCPInfrastructureOAuthEmail
                ProvisionedDataCenter.GCPInfrastructure.P12KeyFile = en.DecryptData(DataCentersFound.GCPInfrastructureP12KeyFile)
                ProvisionedDataCenter.GCPInfrastructure.ProjectID = DataCentersFound.GCPInfrastructureProjectID
                ProvisionedDataCenter.GCPInfrastructure.Zone = DataCentersFound.GCPInfrastructureZone
                ProvisionedDataCenter.GCPInfrastructure.ValidationMessage = DataCentersFound.GCPInfrastructureValidationMessage
                ProvisionedDataCenter.CWMGRExternalDNSAddress = DataCentersFound.CWMGRExternalDNSAddress
                ProvisionedDataCenter.CWMGRExternalDNSValidationMessage = DataCentersFound.CWMGRExternalDNSValidationMessage
                ProvisionedDataCenter.IsValidCWMGRExternalDNSAddress = DataCentersFound.IsValidCWMGRExternalDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.CreatedBy = DataCentersFound.CreatedBy
                ' The code is lower-cased on output while the lookup ignores case. The returned
                ' code can therefore differ in case from both the request and the stored value.
                ProvisionedDataCenter.DataCenterCode = DataCentersFound.DataCenterCode.ToLower
                ProvisionedDataCenter.Domain = New DataCenterProvisioning.GCPDataCenterProvisioning.Domain
                ProvisionedDataCenter.Domain.AzureActiveDirectory = DataCentersFound.DomainAzureActiveDirectory.GetValueOrDefault(False)
                ProvisionedDataCenter.Domain.DomainFQDN = DataCentersFound.DomainFQDN
                ProvisionedDataCenter.Domain.DomainFQDNValidationMessage = DataCentersFound.DomainFQDNValidationMessage
                ProvisionedDataCenter.Domain.IsValidDomainFQDN = DataCentersFound.DomainIsValidFQDN.GetValueOrDefault(False)
                ProvisionedDataCenter.Domain.IsValidServerConnectionDNSAddress = DataCentersFound.DomainIsValidServerConnectionDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.Domain.ServerConnectionDNSAddress = DataCentersFound.DomainServerConnectionDNSAddress
                ProvisionedDataCenter.Domain.ServerConnectionDNSAddressValidationMessage = DataCentersFound.DomainServerConnectionDNSAddressValidationMessage
                ' Directory service settings come from the AzureInfrastructure columns and are
                ' nested under Domain. They are filled for every record, whatever the
                ' AzureActiveDirectory flag holds.
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices = New DataCenterProvisioning.GCPDataCenterProvisioning.BaseDomain.AADS
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationClientId = DataCentersFound.AzureInfrastructureDSApplicationClientId
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationKey = en.DecryptData(DataCentersFound.AzureInfrastructureDSApplicationKey)
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationName = DataCentersFound.AzureInfrastructureDSApplicationName
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.TenantId = DataCentersFound.AzureInfrastructureTenantId
                ProvisionedDataCenter.Domain.AzureActiveDirectoryValidationMessage = DataCentersFound.DomainAzureActiveDirectoryValidationMessage
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.Username = DataCentersFound.AzureInfrastructureUsername
                ProvisionedDataCenter.Domain.AzureActiveDirectoryServices.Password = en.DecryptData(DataCentersFound.AzureInfrastructurePassword)
                ProvisionedDataCenter.Domain.IsValidAzureActiveDirectory = DataCentersFound.DomainIsValidAzureActiveDirectory.GetValueOrDefault(False)
                ProvisionedDataCenter.Email = New DataCenterProvisioning.GCPDataCenterProvisioning.Email
                ProvisionedDataCenter.Email.FromAddress = DataCentersFound.EmailFromAddress
                ProvisionedDataCenter.Email.IsValidSMTP = DataCentersFound.EmailIsValidSMTP.GetValueOrDefault(False)
                ProvisionedDataCenter.Email.ReportingAddress = DataCentersFound.EmailReportAddress
                ProvisionedDataCenter.Email.SMTPPort = DataCentersFound.EmailSMTPPort.GetValueOrDefault(0)
                ProvisionedDataCenter.Email.SMTPRequiresTLS = DataCentersFound.EmailSMTPRequiresTLS.GetValueOrDefault(False)
                ProvisionedDataCenter.Email.SMTPServer = DataCentersFound.EmailSMTPServer
                ProvisionedDataCenter.Email.SMTPValidationMessage = DataCentersFound.EmailSMTPValidationMessage
                ProvisionedDataCenter.Email.SupportAddress = DataCentersFound.EmailSupportAddress
                ' SMTP account fields are stored in the Account columns but exposed under Email,
                ' next to the server settings.
                ProvisionedDataCenter.Email.IsValidSMTPAccount = DataCentersFound.AccountIsValidSMTPAccount.GetValueOrDefault(False)
                ProvisionedDataCenter.Email.SMTPAccountValidationMessage = DataCentersFound.AccountSMTPAccountValidationMessage
                ProvisionedDataCenter.Email.SMTPPassword = en.DecryptData(DataCentersFound.AccountSMTPPassword)
                ProvisionedDataCenter.Email.SMTPUsername = DataCentersFound.AccountSMTPUsername
                ProvisionedDataCenter.HTML5GatewayExternalDNSAddress = DataCentersFound.HTML5GatewayExternalDNSAddress
                ProvisionedDataCenter.HTML5GatewayExternalDNSAddressValidationMessage = DataCentersFound.HTML5GatewayExternalDNSAddressValidationMessage
                ProvisionedDataCenter.IsValidHTML5GatewayExternalDNSAddress = DataCentersFound.IsValidHTML5GatewayExternalDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.FTPExternalDNSAddress = DataCentersFound.FTPExternalDNSAddress
                ProvisionedDataCenter.IsValidFTPExternalDNSAddress = DataCentersFound.IsValidFTPDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.FTPExternalDNSValidationMessage = DataCentersFound.FTPExternalDNSAddressValidationMessage
                ProvisionedDataCenter.MobileDriveExternalDNSAddress = DataCentersFound.MobileDriveExternalDNSAddress
                ProvisionedDataCenter.IsValidMobileDriveExternalDNSAddress = DataCentersFound.IsValidMobileDriveDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.MobileDriveExternalDNSValidationMessage = DataCentersFound.MobileDriveExternalDNSAddressValidationMessage

                ' The list is created before the query, so a record with no technician rows yields
                ' an empty list rather than Nothing.
                ProvisionedDataCenter.Accounts.Level3Technicians = New List(Of DataCenterProvisioning.GCPDataCenterProvisioning.Level3Technician)
                ' Technician rows are linked only by DataCenterProvisioningId. Every matching row
                ' is returned, in the order the database yields them.
                Dim lvl3Techs = (From t In aProvDB.DataCenterProvisioningsTechAccounts.AsNoTracking Where t.DataCenterProvisioningId = DataCenterProvisioningId).ToList
                For Each tech In lvl3Techs
                    Dim lvl3Tech As New DataCenterProvisioning.GCPDataCenterProvisioning.Level3Technician
                    lvl3Tech.Password = en.DecryptData(tech.Password)
                    lvl3Tech.Username = tech.Username
                    ProvisionedDataCenter.Accounts.Level3Technicians.Add(lvl3Tech)
                Next
                ProvisionedDataCenter.Accounts.Level3TechnicianAccountsValidationMessage = DataCentersFound.Level3TechnicianAccountsValidationMessage
                ' The technician validation result lives on the main row, not on the technician
                ' rows, so it is copied after the loop.
                ProvisionedDataCenter.Accounts.IsValidLevel3TechnicianAccounts = DataCentersFound.IsValidLevel3TechnicianAccounts.GetValueOrDefault(False)
                ProvisionedDataCenter.Name = DataCentersFound.Name
                ' Platform server flags and counts come from the PlatformServer columns but sit
                ' directly on the result object.
                ProvisionedDataCenter.FTPServer = DataCentersFound.PlatformServerFTPServer.GetValueOrDefault(False)
                ProvisionedDataCenter.MobileDriveServer = DataCentersFound.PlatformServerMobileDriveServer.GetValueOrDefault(False)
                ProvisionedDataCenter.NumberOfDomainControllers = DataCentersFound.PlatformServerNumberOfDomainControllers.GetValueOrDefault(0)
                ProvisionedDataCenter.NumberOfHTML5PortalGateways = DataCentersFound.PlatformServerNumberOfHTML5PortalGateways.GetValueOrDefault(0)
                ProvisionedDataCenter.NumberOfRDGateways = DataCentersFound.PlatformServerNumberOfRDGateways.GetValueOrDefault(0)
                ProvisionedDataCenter.PlatformServers = New List(Of DataCenterProvisioning.GCPDataCenterProvisioning.PlatformServer)
                ' Only the name and the internal and external addresses of each platform server
                ' row are carried over.
                Dim pdcPlatformServers = (From t In aProvDB.DataCenterProvisioningsPlatformServers.AsNoTracking Where t.DataCenterProvisioningId = DataCenterProvisioningId).ToList
                For Each pdcPlatformServer In pdcPlatformServers
                    Dim platformServer As New DataCenterProvisioning.GCPDataCenterProvisioning.PlatformServer
                    platformServer.ExternalIPAddress = pdcPlatformServer.ExternalIPAddress
                    platformServer.InternalIPAddress = pdcPlatformServer.InternalIPAddress
                    platformServer.Name = pdcPlatformServer.Name
                    ProvisionedDataCenter.PlatformServers.Add(platformServer)
                Next

                ' ProductKeys is always present. When no key row exists, its fields stay at their
                ' defaults, and when several exist only the first is used.
                ProvisionedDataCenter.ProductKeys = New DataCenterProvisioning.GCPDataCenterProvisioning.ProductKeys
                Dim dPrductKeys = (From t In aProvDB.DataCenterProvisioningsProductKeys.AsNoTracking Where t.DataCenterProvisioningId = DataCenterProvisioningId).FirstOrDefault
                If dPrductKeys IsNot Nothing Then
                    ProvisionedDataCenter.ProductKeys.Office2010ProfessionalProductKey = dPrductKeys.Office2010ProfessionalProductKey
                    ProvisionedDataCenter.ProductKeys.Office2010StandardProductKey = dPrductKeys.Office2010StandardProductKey
                    ProvisionedDataCenter.ProductKeys.Office2013ProfessionalProductKey = dPrductKeys.Office2013ProfessionalProductKey
                    ProvisionedDataCenter.ProductKeys.Office2013StandardProductKey = dPrductKeys.Office2013StandardProductKey
                    ProvisionedDataCenter.ProductKeys.Office2016StandardProductKey = dPrductKeys.Office2016StandardProductKey
                    ProvisionedDataCenter.ProductKeys.Office2016ProfessionalProductKey = dPrductKeys.Office2016ProfessionalProductKey
                    ProvisionedDataCenter.ProductKeys.SPLANumber = dPrductKeys.SPLAAgreementNumber
                End If

                ProvisionedDataCenter.RemoteAppExternalDNSAddress = DataCentersFound.RemoteAppExternalDNSAddress
                ProvisionedDataCenter.IsValidRemoteAppExternalDNSAddress = DataCentersFound.IsValidRemoteAppDNSAddress.GetValueOrDefault(False)
                ProvisionedDataCenter.RemoteAppExternalDNSAddressValidationMessage = DataCentersFound.RemoteAppExternalDNSAddressValidationMessage
                ProvisionedDataCenter.RemoteDesktopGatewayExternalDNSAddress = DataCentersFound.RemoteDesktopGatewayExternalDNSAddress
                ProvisionedDataCenter.RemoteDesktopGatewayExternalDNSAddressValidationMessage = DataCentersFound.RemoteDesktopGatewayExternalDNSAddressValidationMessage
                ProvisionedDataCenter.IsValidRemoteDesktopGatewayExternalDNSAddress = DataCentersFound.IsValidRemoteDesktopGatewayExternalDNSAddress.GetValueOrDefault(False)
                ' CStr formats the stored date with the current culture, so the layout of this
                ' string depends on the server's regional settings.
                ProvisionedDataCenter.RequestedDateTime = CStr(DataCentersFound.RequestedDateTime)
                ProvisionedDataCenter.Status = DataCentersFound.Status
                ProvisionedDataCenter.UpdatedBy = DataCentersFound.UpdatedBy
                ProvisionedDataCenter.WildcardCertificate = DataCentersFound.WildcardCertificate
                ProvisionedDataCenter.WildcardCertificateValidationMessage = DataCentersFound.WildcardCertificateValidationMessage
                ProvisionedDataCenter.IsValidWildcardCertificate = DataCentersFound.IsValidWildcardCertificate.GetValueOrDefault(False)
                ' The certificate password is decrypted like the other secrets, while the
                ' certificate itself is copied as stored.
                ProvisionedDataCenter.WildcardCertificatePassword = en.DecryptData(DataCentersFound.WildcardCertificatePassword)
                ' Status must already hold the raw stored value here, because it is the input to
                ' GetDataCenterStatusDetail. The next line then replaces it with the mapped value.
                Dim statusDetail = DataCenterProvisionings.GetDataCenterStatusDetail(ProvisionedDataCenter.Status)
                ProvisionedDataCenter.Status = statusDetail.Status
                ProvisionedDataCenter.StatusDetail = statusDetail.StatusDetail
                ' RDPEnabled comes only from the status mapping, not from a stored column.
                ProvisionedDataCenter.RDPEnabled = statusDetail.RDPEnabled
                Return ProvisionedDataCenter
            End If
        End Using
    End Function

End Class
End Namespace
