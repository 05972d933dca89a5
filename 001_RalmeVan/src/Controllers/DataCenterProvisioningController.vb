' Exposes HTTP endpoints for filing and reading Azure data center provisioning records, each
' scoped to one partner. The POST action checks the request body and copies it onto a new
' DataCenterProvisioning entity, passing secrets through encryptionHelper. It saves the record as
' Pending, then adds technician accounts linked by the saved record's id. The GET actions resolve
' the caller from the Token header and pass each data center code to GetAZUREPDCDetails. The
' cjDeploy route replaces the controller-level filters and serves only the code bound to its
' token.
Imports System.Web.Http
Imports System.Net
Imports System.Net.Http
Imports RalmeVan.DataCenterProvisioning
Imports System.Web.Script.Serialization
Imports RalmeVan.Data
Imports RalmeVan.Helpers

Namespace Controllers
    <RoutePrefix("DataCenterProvisioning")>
    <RalmeVan.WebApi.ActionFilters.AuthorizationRequired()>
    Partial Public Class DataCenterProvisioningController
        Inherits ApiController

        ''' <summary>
        ''' Returns 201 with the generated code, or 400 with the first failed check. Checks are
        ''' mixed in with the field mapping, but nothing is saved until SaveChanges, so any early
        ''' return writes nothing.
        ''' </summary>
        <Route("Azure")>
        <RalmeVan.WebApi.ActionFilters.MasterPartnerAccess()>
        <RalmeVan.WebApi.ActionFilters.ReadWriteAccess()>
        Public Function PostAzureDataCenter(<FromBody()> ByVal DataCenter As AzureDataCenterProvisioning.NewAzureDataCenter) As Object
            Dim ts As New RalmeVan.authServices.TokenServices
            ' The partner comes from the token, never from the body. GetValues throws if the
            ' header is absent, and Single throws unless exactly one value is present.
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            If DataCenter Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Request body is required."))
            If String.IsNullOrWhiteSpace(DataCenter.CreatedBy) = True Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            If String.IsNullOrWhiteSpace(DataCenter.Name) = True Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))
            Dim encHelper As New RalmeVan.Helpers.encryptionHelper
            Using db As New RalmeVanDbContext
                ' The code is fetched before the remaining checks, so a request rejected further
                ' down still obtains one but stores nothing.
                Dim DataCenterCode As String = RalmeVan.Helpers.DataCenterProvisionings.GetNewDataCenterCode
                Dim pdc As New RalmeVan.Data.DataCenterProvisioning
                pdc.TimeZone = DataCenter.TimeZone
                pdc.ThinPrint = DataCenter.ThinPrint
                pdc.IsSingleServerSddc = DataCenter.SingleServer
                ' SSL and SMTP automation are always enabled on this route, whatever the body
                ' says.
                pdc.AutomaticSSL = True
                pdc.AutomaticSMTP = True
                pdc.AzureGovernment = DataCenter.AzureGovernment
                pdc.IsDomainAlreadyConfigured = DataCenter.IsDomainAlreadyConfigured
                pdc.DeployToExistingNetwork = DataCenter.DeployToExistingNetwork
                ' Both storage options set to True is rejected; either one alone, or neither,
                ' passes.
                If DataCenter.AzureFileServices = True And DataCenter.AzureNetAppFiles = True Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Azure File Services and Azure NetApp Files are mutually exclusive."))
                End If
                pdc.NetAppFiles = DataCenter.AzureNetAppFiles
                If DataCenter.AzureNetAppFiles = True Then
                    ' A null type becomes an empty string so ToLower cannot throw, and it then
                    ' falls to Case Else. Matching ignores case, so "Premium" passes but is stored
                    ' as sent.
                    Select Case If(DataCenter.NetAppFilesStorageType, "").ToLower
                        Case "standard",
                            "premium",
                            "ultra"
                        Case Else
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Invalid storage type spacified for NetAppFilesStorageType."))
                    End Select
                    ' Sizes 4 through 500 inclusive pass; for example 3 and 501 are rejected.
                    If (DataCenter.NetAppFilesStorageSize < 4) Or (DataCenter.NetAppFilesStorageSize > 500) Then
                        Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Invalid size spacified for NetAppFilesStorageSize."))
                    End If
                End If
                ' These two values are copied even when NetAppFiles is False, and in that case
                ' they are not checked.
                pdc.NetAppFilesStorageSize = DataCenter.NetAppFilesStorageSize
                pdc.NetAppFilesStorageType = DataCenter.NetAppFilesStorageType
                ' This fixed value is one of the two hypervisor names the list query matches.
                pdc.HyperVisor = "Azure"
                If DataCenter.Network IsNot Nothing Then
                    ' The whole network object is stored as one JSON string.
                    Dim json As New JavaScriptSerializer
                    pdc.Network = json.Serialize(DataCenter.Network)
                End If
                If DataCenter.Accounts IsNot Nothing Then
                    ' Passwords are encrypted before storage, while the username is kept as sent.
                    pdc.AccountLocalVMAdminPassword = encHelper.EncryptData(DataCenter.Accounts.LocalVMAdminPassword)
                    pdc.AccountLocalVMAdminUsername = DataCenter.Accounts.LocalVMAdminUsername
                    pdc.AccountSQLSAPassword = encHelper.EncryptData(DataCenter.Accounts.SQLSAPassword)
                End If
                ' When AzureInfrastructure is missing, these columns are left at their defaults.
                If DataCenter.AzureInfrastructure IsNot Nothing Then
                    pdc.AzureInfrastructureLocation = DataCenter.AzureInfrastructure.Location
                    pdc.AzureInfrastructureSubscriptionId = DataCenter.AzureInfrastructure.SubscriptionId
                    pdc.AzureInfrastructureResourceGroup = DataCenter.AzureInfrastructure.ExistingResourceGroupName
                End If
                pdc.CWMGRExternalDNSAddress = DataCenter.CWMGRExternalDNSAddress
                pdc.CreatedBy = DataCenter.CreatedBy
                ' The stored code is lowercased, but the response returns it in its generated
                ' case.
                pdc.DataCenterCode = DataCenterCode.ToLower
                pdc.FTPExternalDNSAddress = DataCenter.FTPExternalDNSAddress
                If DataCenter.Domain IsNot Nothing Then
                    pdc.DomainAzureActiveDirectory = DataCenter.Domain.AzureActiveDirectory
                    pdc.DomainFQDN = DataCenter.Domain.DomainFQDN
                    pdc.DomainServerConnectionDNSAddress = DataCenter.Domain.ServerConnectionDNSAddress
                    ' A NetBIOS name longer than 15 characters is rejected; for example, 16
                    ' characters returns 400. A null or blank name skips the check and is stored
                    ' as is.
                    If String.IsNullOrWhiteSpace(DataCenter.Domain.DomainNetBIOS) = False Then
                        If DataCenter.Domain.DomainNetBIOS.Length > 15 Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("DomainNetBIOS max length is 15 characters."))
                        End If
                    End If
                    pdc.DomainNetBIOS = DataCenter.Domain.DomainNetBIOS
                    pdc.ExistingADPassword = encHelper.EncryptData(DataCenter.Domain.ExistingADPassword)
                    pdc.ExistingADUsername = DataCenter.Domain.ExistingADUsername
                    pdc.ExistingADNetworkName = DataCenter.Domain.ExistingADNetworkName
                    If DataCenter.Domain.AzureActiveDirectoryServices IsNot Nothing Then
                        pdc.AzureInfrastructureDSApplicationClientId = DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationClientId
                        pdc.AzureInfrastructureDSApplicationKey = encHelper.EncryptData(DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationKey)
                        pdc.AzureInfrastructureDSApplicationName = DataCenter.Domain.AzureActiveDirectoryServices.DirectoryServiceApplicationName
                        pdc.AzureInfrastructureTenantId = DataCenter.Domain.AzureActiveDirectoryServices.TenantId
                    End If
                    ' File services require Azure Active Directory, so a non-AAD domain with file
                    ' services set is rejected. Without a Domain block, file services are forced
                    ' off.
                    If DataCenter.Domain.AzureActiveDirectory = False Then
                        If DataCenter.AzureFileServices = True Then
                            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Azure File Services can only be enabled when using Azure Active Directory Domain Services."))
                        End If
                    End If
                    pdc.AzureFileServices = DataCenter.AzureFileServices
                Else
                    pdc.AzureFileServices = False
                End If
                If DataCenter.Email IsNot Nothing Then
                    pdc.EmailFromAddress = DataCenter.Email.FromAddress
                    pdc.EmailReportAddress = DataCenter.Email.ReportingAddress
                    pdc.EmailSupportAddress = DataCenter.Email.SupportAddress
                End If
                pdc.HTML5GatewayExternalDNSAddress = DataCenter.HTML5GatewayExternalDNSAddress
                pdc.Name = DataCenter.Name
                pdc.PartnerId = partnerId
                pdc.RemoteAppExternalDNSAddress = DataCenter.RemoteAppExternalDNSAddress
                pdc.RemoteDesktopGatewayExternalDNSAddress = DataCenter.RemoteDesktopGatewayExternalDNSAddress
                ' A new record starts as Pending with a UTC timestamp. The list endpoint hides
                ' only "Provisioning Completed", so every other status stays listed.
                pdc.RequestedDateTime = Date.UtcNow
                pdc.Status = "Pending"
                ' The entity is in the Added state, so properties set after Add are still part of
                ' the insert at SaveChanges.
                db.DataCenterProvisionings.Add(pdc)
                pdc.PlatformServerFTPServer = DataCenter.FTPServer
                pdc.PlatformServerNumberOfDomainControllers = DataCenter.NumberOfDomainControllers
                pdc.PlatformServerNumberOfHTML5PortalGateways = DataCenter.NumberOfHTML5PortalGateways
                pdc.PlatformServerNumberOfRDGateways = DataCenter.NumberOfRDGateways
                ' This save must come before the technician loop, which reads
                ' pdc.DataCenterProvisioningId to link each account.
                db.SaveChanges()
                If DataCenter.Accounts IsNot Nothing AndAlso DataCenter.Accounts.Level3Technicians IsNot Nothing Then
                    For Each tech In DataCenter.Accounts.Level3Technicians
                        Dim level3Tech As New Data.DataCenterProvisioningsTechAccount
                        level3Tech.DataCenterProvisioningId = pdc.DataCenterProvisioningId
                        level3Tech.Password = encHelper.EncryptData(tech.Password)
                        level3Tech.Username = tech.Username
                        db.DataCenterProvisioningsTechAccounts.Add(level3Tech)
                        ' Each technician is saved on its own. A failure partway leaves the main
                        ' record and earlier technicians stored, while the caller gets an error.
                        db.SaveChanges()
                    Next
                End If
                Return Request.CreateResponse(HttpStatusCode.Created, DataCenterCode)
            End Using
        End Function

        ''' <summary>
        ''' Lists the partner's Azure and AzureRM records that are not completed, comparing status
        ''' and hypervisor without regard to case. Returns an empty list when none match.
        ''' </summary>
        <Route("Azure")>
        <RalmeVan.WebApi.ActionFilters.MasterPartnerAccess()>
        Public Function GetAzureDataCenters() As List(Of AzureDataCenterProvisioning.ProvisionedAzureDataCenter)
            Dim ts As New authServices.TokenServices
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Using db As New RalmeVanDbContext
                Dim pdcs As New List(Of AzureDataCenterProvisioning.ProvisionedAzureDataCenter)
                ' Only the codes are read here, untracked. Each code then costs a separate
                ' GetAZUREPDCDetails call.
                Dim DataCenterCodes As List(Of String) = (From t In db.DataCenterProvisionings.AsNoTracking
                                                          Where t.PartnerId = partnerId And
                                                            Not t.Status.Equals("Provisioning Completed", StringComparison.InvariantCultureIgnoreCase) And
                                                            (t.HyperVisor.Equals("Azure", StringComparison.InvariantCultureIgnoreCase) Or t.HyperVisor.Equals("AzureRM", StringComparison.InvariantCultureIgnoreCase))
                                                          Select t.DataCenterCode).ToList
                For Each code In DataCenterCodes
                    Dim pdc As AzureDataCenterProvisioning.ProvisionedAzureDataCenter = GetAZUREPDCDetails(code, partnerId)
                    ' Codes for which no details come back are skipped, so the list can be shorter
                    ' than the code count.
                    If pdc IsNot Nothing Then
                        pdcs.Add(pdc)
                    End If
                Next
                Return pdcs
            End Using
        End Function

        ''' <summary>
        ''' Looks up a single code for the partner from the token; whatever GetAZUREPDCDetails
        ''' returns, including Nothing, is passed back as is.
        ''' </summary>
        <Route("Azure/{DataCenterCode}")>
        <RalmeVan.WebApi.ActionFilters.MasterPartnerAccess()>
        Public Function GetAzureDataCenter(<FromUri()> ByVal DataCenterCode As String) As AzureDataCenterProvisioning.ProvisionedAzureDataCenter
            Dim ts As New authServices.TokenServices
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Return GetAZUREPDCDetails(DataCenterCode, partnerId)
        End Function

        ''' <summary>
        ''' OverrideActionFilters drops the controller-level AuthorizationRequired, leaving only the
        ''' two filters listed here. The token identifies one provisioning code and its partner
        ''' rather than a partner session.
        ''' </summary>
        <Route("cjDeploy/Azure/{DataCenterCode}")>
        <OverrideActionFilters>
        <RalmeVan.WebApi.ActionFilters.DataCenterProvisioningRoleAccess()>
        <RalmeVan.WebApi.ActionFilters.AuthorizationRequiredCustomAuth()>
        Public Function GetAzureDataCenter2(<FromUri()> ByVal DataCenterCode As String) As AzureDataCenterProvisioning.ProvisionedAzureDataCenter
            Dim ts As New authServices.TokenServices
            Dim DataCenterProvisioningInfo As authServices.TokenServices.DataCenteProvisioningInfo =
                                            ts.GetDataCenterProvisioningInfo(Request.Headers.GetValues("Token").Single)
            ' The code in the URL must equal the token's code, ignoring case; otherwise the action
            ' throws a 400 response.
            If Not DataCenterCode.Equals(DataCenterProvisioningInfo.dataCenterProvisioningCode, StringComparison.InvariantCultureIgnoreCase) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest,
                                                "The requested data center code is not valid for the current authentication token."))
            End If
            ' The partner id comes from the token's provisioning info, not from GetPartnerId.
            Return GetAZUREPDCDetails(DataCenterCode, DataCenterProvisioningInfo.partnerId)
        End Function

    End Class
End Namespace
