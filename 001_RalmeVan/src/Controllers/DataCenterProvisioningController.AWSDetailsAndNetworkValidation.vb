' Implements three provisioning operations of a partial Web API controller. A private reader loads
' one partner's AWS data-center record and builds a single view object from it. It decrypts the
' stored secrets and adds the technician accounts, platform servers and product keys read from
' their own tables. Two endpoints relay requests to the build data-center API with HttpWebRequest,
' each sending a JSON body and an ApiKey header read from app settings. One checks a GCP
' subscription and returns a boolean. The other first confirms that the data-center code belongs
' to the caller's partner, then returns the validated subnet ranges for the given IP settings.
Imports System.Data.Entity
Imports System.Linq.Dynamic
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Data
Imports RalmeVan.DataCenterProvisioning
Imports RalmeVan.Helpers
Imports Dapper
Imports Newtonsoft.Json

Namespace Controllers
    Partial Public Class DataCenterProvisioningController
        Inherits ApiController

#Region "Get Data Center Details"

        ''' <summary>
        ''' Returns Nothing when no row matches. A row must match all three conditions: the partner
        ''' id, the data-center code compared without regard to case, and a hypervisor of "AWS".
        ''' Otherwise the flat database row is split into the nested ProvisionedAWSDataCenter shape
        ''' with its Accounts, AWSInfrastructure, Domain, Email and ProductKeys sections.
        ''' </summary>
        Private Function GetAWSPDCDetails(DataCenterCode As String, PartnerId As Integer) As AWSDataCenterProvisioning.ProvisionedAWSDataCenter
            ' Every query in the method runs inside this context, and each one is materialized
            ' (FirstOrDefault or ToList) before the Using block disposes it on return.
            Using dbContext = New RalmeVanDbContext
                Dim pdcDetail As New AWSDataCenterProvisioning.ProvisionedAWSDataCenter
                ' AsNoTracking loads the entity for reading only, so nothing read here can be
                ' saved back through this context. No ordering is applied, so if several rows
                ' matched, which one is returned is not specified.
                Dim DataCenterProvisioningDetail = dbContext.DataCenterProvisionings.AsNoTracking().FirstOrDefault(Function(t) t.PartnerId = PartnerId AndAlso t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) AndAlso t.HyperVisor.Equals("AWS", StringComparison.InvariantCultureIgnoreCase))

                If DataCenterProvisioningDetail Is Nothing Then
                    Return Nothing
                End If
                ' One helper instance decrypts every stored secret: the local VM admin password,
                ' the SQL SA password, both AWS keys, the SMTP password, each technician password
                ' and the wildcard certificate password.
                Dim encryption As New encryptionHelper
                ' The id is copied into a local so the later child-table queries compare against a
                ' plain scalar.
                Dim DataCenterProvisioningDetailId = DataCenterProvisioningDetail.DataCenterProvisioningId

                pdcDetail.HyperVisor = DataCenterProvisioningDetail.HyperVisor
                pdcDetail.WindowsOS = DataCenterProvisioningDetail.WindowsOS
                pdcDetail.TimeZone = DataCenterProvisioningDetail.TimeZone
                ' Nullable columns are collapsed with GetValueOrDefault, so an unset flag reads as
                ' False and an unset count or port reads as 0. Callers can't tell "unset" from
                ' "false" in the returned object.
                pdcDetail.ThinPrint = DataCenterProvisioningDetail.ThinPrint.GetValueOrDefault(False)
                pdcDetail.SingleServer = DataCenterProvisioningDetail.IsSingleServerSddc.GetValueOrDefault(False)
                pdcDetail.AutomaticSSL = DataCenterProvisioningDetail.AutomaticSSL.GetValueOrDefault(False)
                pdcDetail.AutomaticSMTP = DataCenterProvisioningDetail.AutomaticSMTP.GetValueOrDefault(False)
                pdcDetail.NetworkSubnet = DataCenterProvisioningDetail.NetworkSubnet
                pdcDetail.NetworkIsValid = DataCenterProvisioningDetail.NetworkIsValid.GetValueOrDefault(False)
                pdcDetail.NetworkValidationMessage = DataCenterProvisioningDetail.NetworkValidationMessage
                pdcDetail.IsDomainAlreadyConfigured = DataCenterProvisioningDetail.IsDomainAlreadyConfigured.GetValueOrDefault(False)
                pdcDetail.IsDomainAlreadyConfiguredIsValid = DataCenterProvisioningDetail.IsDomainAlreadyConfiguredIsValid.GetValueOrDefault(False)
                pdcDetail.IsDomainAlreadyConfiguredValidationMessage = DataCenterProvisioningDetail.IsDomainAlreadyConfiguredValidationMessage
                ' Each nested section is created before its fields are set, so the returned object
                ' never has a Nothing Accounts, AWSInfrastructure, Domain, Email or ProductKeys
                ' section.
                pdcDetail.Accounts = New AWSDataCenterProvisioning.Accounts
                pdcDetail.Accounts.LocalVMAccountValidationMessage = DataCenterProvisioningDetail.AccountLocalVMAccountValidationMessage
                pdcDetail.Accounts.IsValidLocalVMAccount = DataCenterProvisioningDetail.AccountIsValidLocalVMAccount.GetValueOrDefault(False)
                pdcDetail.Accounts.LocalVMAccountValidationMessage = DataCenterProvisioningDetail.AccountLocalVMAccountValidationMessage
                pdcDetail.Accounts.LocalVMAdminPassword = encryption.DecryptData(DataCenterProvisioningDetail.AccountLocalVMAdminPassword)
                pdcDetail.Accounts.LocalVMAdminUsername = DataCenterProvisioningDetail.AccountLocalVMAdminUsername
                pdcDetail.Accounts.SQLSAPassword = encryption.DecryptData(DataCenterProvisioningDetail.AccountSQLSAPassword)
                pdcDetail.Accounts.IsValidSQLSAPassword = DataCenterProvisioningDetail.AccountIsValidSQLSAPassword.GetValueOrDefault(False)
                pdcDetail.Accounts.SQLSAPasswordValidationMessage = DataCenterProvisioningDetail.AccountSQLSAPasswordValidationMessage
                pdcDetail.AWSInfrastructure = New AWSDataCenterProvisioning.AWSInfrastructure
                pdcDetail.AWSInfrastructure.IsValid = DataCenterProvisioningDetail.AWSInfrastructureIsValid.GetValueOrDefault(False)
                ' AWS access and secret keys are stored encrypted and are returned here in
                ' decrypted form.
                pdcDetail.AWSInfrastructure.AccessKey = encryption.DecryptData(DataCenterProvisioningDetail.AWSInfrastructureAccessKey)
                pdcDetail.AWSInfrastructure.SecretKey = encryption.DecryptData(DataCenterProvisioningDetail.AWSInfrastructureSecretKey)
                pdcDetail.AWSInfrastructure.Region = DataCenterProvisioningDetail.AWSInfrastructureRegion
                pdcDetail.AWSInfrastructure.ValidationMessage = DataCenterProvisioningDetail.AWSInfrastructureValidationMessage
                pdcDetail.CWMGRExternalDNSAddress = DataCenterProvisioningDetail.CWMGRExternalDNSAddress
                pdcDetail.CWMGRExternalDNSValidationMessage = DataCenterProvisioningDetail.CWMGRExternalDNSValidationMessage
                pdcDetail.IsValidCWMGRExternalDNSAddress = DataCenterProvisioningDetail.IsValidCWMGRExternalDNSAddress.GetValueOrDefault(False)
                pdcDetail.CreatedBy = DataCenterProvisioningDetail.CreatedBy
                ' The code is lowercased on output whatever its stored case; for example, a stored
                ' "DC01" is returned as "dc01". The row matched on this column, so the value isn't
                ' Nothing here.
                pdcDetail.DataCenterCode = DataCenterProvisioningDetail.DataCenterCode.ToLower()
                pdcDetail.Domain = New AWSDataCenterProvisioning.Domain
                pdcDetail.Domain.DomainFQDN = DataCenterProvisioningDetail.DomainFQDN
                pdcDetail.Domain.DomainFQDNValidationMessage = DataCenterProvisioningDetail.DomainFQDNValidationMessage
                pdcDetail.Domain.IsValidDomainFQDN = DataCenterProvisioningDetail.DomainIsValidFQDN.GetValueOrDefault(False)
                pdcDetail.Domain.IsValidServerConnectionDNSAddress = DataCenterProvisioningDetail.DomainIsValidServerConnectionDNSAddress.GetValueOrDefault(False)
                pdcDetail.Domain.ServerConnectionDNSAddress = DataCenterProvisioningDetail.DomainServerConnectionDNSAddress
                pdcDetail.Domain.ServerConnectionDNSAddressValidationMessage = DataCenterProvisioningDetail.DomainServerConnectionDNSAddressValidationMessage
                pdcDetail.Email = New AWSDataCenterProvisioning.Email
                pdcDetail.Email.FromAddress = DataCenterProvisioningDetail.EmailFromAddress
                pdcDetail.Email.IsValidSMTP = DataCenterProvisioningDetail.EmailIsValidSMTP.GetValueOrDefault(False)
                pdcDetail.Email.ReportingAddress = DataCenterProvisioningDetail.EmailReportAddress
                ' An unset SMTP port comes back as 0.
                pdcDetail.Email.SMTPPort = DataCenterProvisioningDetail.EmailSMTPPort.GetValueOrDefault(0)
                pdcDetail.Email.SMTPRequiresTLS = DataCenterProvisioningDetail.EmailSMTPRequiresTLS.GetValueOrDefault(False)
                pdcDetail.Email.SMTPServer = DataCenterProvisioningDetail.EmailSMTPServer
                pdcDetail.Email.SMTPValidationMessage = DataCenterProvisioningDetail.EmailSMTPValidationMessage
                pdcDetail.Email.SupportAddress = DataCenterProvisioningDetail.EmailSupportAddress
                ' The Email section also takes the SMTP account columns, whose names start with
                ' Account, so the SMTP login and its validation state travel with the mail
                ' settings.
                pdcDetail.Email.IsValidSMTPAccount = DataCenterProvisioningDetail.AccountIsValidSMTPAccount.GetValueOrDefault(False)
                pdcDetail.Email.SMTPAccountValidationMessage = DataCenterProvisioningDetail.AccountSMTPAccountValidationMessage
                pdcDetail.Email.SMTPPassword = encryption.DecryptData(DataCenterProvisioningDetail.AccountSMTPPassword)
                pdcDetail.Email.SMTPUsername = DataCenterProvisioningDetail.AccountSMTPUsername
                pdcDetail.HTML5GatewayExternalDNSAddress = DataCenterProvisioningDetail.HTML5GatewayExternalDNSAddress
                pdcDetail.HTML5GatewayExternalDNSAddressValidationMessage = DataCenterProvisioningDetail.HTML5GatewayExternalDNSAddressValidationMessage
                pdcDetail.IsValidHTML5GatewayExternalDNSAddress = DataCenterProvisioningDetail.IsValidHTML5GatewayExternalDNSAddress.GetValueOrDefault(False)
                pdcDetail.FTPExternalDNSAddress = DataCenterProvisioningDetail.FTPExternalDNSAddress
                pdcDetail.IsValidFTPExternalDNSAddress = DataCenterProvisioningDetail.IsValidFTPDNSAddress.GetValueOrDefault(False)
                pdcDetail.FTPExternalDNSValidationMessage = DataCenterProvisioningDetail.FTPExternalDNSAddressValidationMessage

                ' Starting with an empty list means a data center with no technician rows returns
                ' an empty list, not Nothing.
                pdcDetail.Accounts.Level3Technicians = New List(Of AWSDataCenterProvisioning.Level3Technician)
                ' Technician accounts live in their own table keyed by the provisioning id; all
                ' rows for this data center are loaded at once.
                Dim DataCenterTechnicians = dbContext.DataCenterProvisioningsTechAccounts.AsNoTracking().Where(Function(t) t.DataCenterProvisioningId = DataCenterProvisioningDetailId).ToList()

                For Each DataCenterTechnician In DataCenterTechnicians
                    Dim Tech As New AWSDataCenterProvisioning.Level3Technician
                    ' Each technician password is decrypted one by one as it is copied; the list
                    ' keeps the order the query returned.
                    Tech.Password = encryption.DecryptData(DataCenterTechnician.Password)
                    Tech.Username = DataCenterTechnician.Username
                    pdcDetail.Accounts.Level3Technicians.Add(Tech)
                Next

                pdcDetail.Accounts.Level3TechnicianAccountsValidationMessage = DataCenterProvisioningDetail.Level3TechnicianAccountsValidationMessage
                pdcDetail.Accounts.IsValidLevel3TechnicianAccounts = DataCenterProvisioningDetail.IsValidLevel3TechnicianAccounts.GetValueOrDefault(False)
                pdcDetail.Name = DataCenterProvisioningDetail.Name
                ' The platform-server settings are flattened onto the top-level object: an
                ' FTP-server flag and three server counts that default to False and 0.
                pdcDetail.FTPServer = DataCenterProvisioningDetail.PlatformServerFTPServer.GetValueOrDefault(False)
                pdcDetail.NumberOfDomainControllers = DataCenterProvisioningDetail.PlatformServerNumberOfDomainControllers.GetValueOrDefault(0)
                pdcDetail.NumberOfHTML5PortalGateways = DataCenterProvisioningDetail.PlatformServerNumberOfHTML5PortalGateways.GetValueOrDefault(0)
                pdcDetail.NumberOfRDGateways = DataCenterProvisioningDetail.PlatformServerNumberOfRDGateways.GetValueOrDefault(0)
                pdcDetail.PlatformServers = New List(Of AWSDataCenterProvisioning.PlatformServer)
                ' Only the name and the internal and external IP addresses of each platform-server
                ' row are copied.
                Dim platformServers = dbContext.DataCenterProvisioningsPlatformServers.AsNoTracking().Where(Function(t) t.DataCenterProvisioningId = DataCenterProvisioningDetailId).ToList()

                For Each platformserver In platformServers
                    Dim PtServer As New AWSDataCenterProvisioning.PlatformServer
                    PtServer.ExternalIPAddress = platformserver.ExternalIPAddress
                    PtServer.InternalIPAddress = platformserver.InternalIPAddress
                    PtServer.Name = platformserver.Name
                    pdcDetail.PlatformServers.Add(PtServer)
                Next

                pdcDetail.ProductKeys = New AWSDataCenterProvisioning.ProductKeys
                ' Only the first product-key row is used. When none exists, ProductKeys stays an
                ' empty but non-null object.
                Dim DataCenterProvisioningKey = dbContext.DataCenterProvisioningsProductKeys.AsNoTracking().FirstOrDefault(Function(t) t.DataCenterProvisioningId = DataCenterProvisioningDetailId)

                If Not DataCenterProvisioningKey Is Nothing Then
                    pdcDetail.ProductKeys.Office2010ProfessionalProductKey = DataCenterProvisioningKey.Office2010ProfessionalProductKey
                    pdcDetail.ProductKeys.Office2010StandardProductKey = DataCenterProvisioningKey.Office2010StandardProductKey
                    pdcDetail.ProductKeys.Office2013ProfessionalProductKey = DataCenterProvisioningKey.Office2013ProfessionalProductKey
                    pdcDetail.ProductKeys.Office2013StandardProductKey = DataCenterProvisioningKey.Office2013StandardProductKey
                    pdcDetail.ProductKeys.Office2016StandardProductKey = DataCenterProvisioningKey.Office2016StandardProductKey
                    pdcDetail.ProductKeys.Office2016ProfessionalProductKey = DataCenterProvisioningKey.Office2016ProfessionalProductKey
                    pdcDetail.ProductKeys.SPLANumber = DataCenterProvisioningKey.SPLAAgreementNumber
                End If
                pdcDetail.RemoteAppExternalDNSAddress = DataCenterProvisioningDetail.RemoteAppExternalDNSAddress
                pdcDetail.IsValidRemoteAppExternalDNSAddress = DataCenterProvisioningDetail.IsValidRemoteAppDNSAddress.GetValueOrDefault(False)
                pdcDetail.RemoteAppExternalDNSAddressValidationMessage = DataCenterProvisioningDetail.RemoteAppExternalDNSAddressValidationMessage
                pdcDetail.RemoteDesktopGatewayExternalDNSAddress = DataCenterProvisioningDetail.RemoteDesktopGatewayExternalDNSAddress
                pdcDetail.RemoteDesktopGatewayExternalDNSAddressValidationMessage = DataCenterProvisioningDetail.RemoteDesktopGatewayExternalDNSAddressValidationMessage
                pdcDetail.IsValidRemoteDesktopGatewayExternalDNSAddress = DataCenterProvisioningDetail.IsValidRemoteDesktopGatewayExternalDNSAddress.GetValueOrDefault(False)
                pdcDetail.RequestedDateTime = DataCenterProvisioningDetail.RequestedDateTime
                pdcDetail.Status = DataCenterProvisioningDetail.Status
                pdcDetail.UpdatedBy = DataCenterProvisioningDetail.UpdatedBy
                pdcDetail.WildcardCertificate = DataCenterProvisioningDetail.WildcardCertificate
                pdcDetail.WildcardCertificateValidationMessage = DataCenterProvisioningDetail.WildcardCertificateValidationMessage
                pdcDetail.IsValidWildcardCertificate = DataCenterProvisioningDetail.IsValidWildcardCertificate.GetValueOrDefault(False)
                ' The certificate password is decrypted like the other secrets, so the returned
                ' object carries it in readable form.
                pdcDetail.WildcardCertificatePassword = encryption.DecryptData(DataCenterProvisioningDetail.WildcardCertificatePassword)

                ' This must run after Status is copied from the row. The stored status is passed
                ' to GetDataCenterStatusDetail, and its result then replaces Status, so the Status
                ' returned can differ from the stored value. StatusDetail and RDPEnabled also come
                ' only from that lookup.
                Dim StatusDetailDetail = DataCenterProvisionings.GetDataCenterStatusDetail(pdcDetail.Status)

                pdcDetail.Status = StatusDetailDetail.Status
                pdcDetail.StatusDetail = StatusDetailDetail.StatusDetail
                pdcDetail.RDPEnabled = StatusDetailDetail.RDPEnabled

                Return pdcDetail
            End Using
        End Function

#End Region

#Region "Validate Subscription"

        ''' <summary>
        ''' Named with a PUT prefix and routed at GCP/Subscription. It sends the P12 key file, OAuth
        ''' email and project id to the build API's ValidateGCPSubscription operation and turns the
        ''' reply into True or False.
        ''' </summary>
        <Route("GCP/Subscription")>
        <MasterPartnerAccess>
        <ReadWriteAccess>
        Public Function PUTGCPSubscriptionValidation(<FromBody> GCPInfrastructure As GCPDataCenterProvisioning.BaseGCPInfrastructure) As Boolean
            'This creates the http request to the sddc provisioning api
            Try
                ' Starts as False; it is only set once the reply has been parsed.
                Dim isvalid As Boolean
                ' The target is the configured build API base address with the operation name
                ' appended.
                Dim requestUri As New Uri(APIUrls.BuildDataCenterAPI() & "/ValidateGCPSubscription")
                Dim sddcProvisioningRequest As HttpWebRequest = CType(WebRequest.Create(requestUri), HttpWebRequest)
                sddcProvisioningRequest.Method = "POST"
                sddcProvisioningRequest.ContentType = "application/json"
                sddcProvisioningRequest.Headers.Add("HTTP", "1.1")
                ' The key sent to the build API comes from the BuildDataCenterAPIKey app setting
                ' on each call.
                sddcProvisioningRequest.Headers.Add("ApiKey", System.Configuration.ConfigurationManager.AppSettings("BuildDataCenterAPIKey"))

                ' The body is written through the request stream. Closing it at the end of the
                ' Using block completes the body, which has to happen before GetResponse is
                ' called.
                Using streamWriter As New System.IO.StreamWriter(sddcProvisioningRequest.GetRequestStream())

                    ' An anonymous object is serialized, so only these three GCP fields are sent,
                    ' whatever else BaseGCPInfrastructure holds.
                    Dim json As String = New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(
                    New With
                        {
                            .P12KeyFile = GCPInfrastructure.P12KeyFile,
                            .OAuthEmail = GCPInfrastructure.OAuthEmail,
                            .ProjectID = GCPInfrastructure.ProjectID
                        })
                    streamWriter.Write(json)
                End Using
                ' GetResponse throws a WebException when the build API returns an error status.
                ' The Catch below turns that into the same 404 reply.
                Dim sddcProvisioningResponse As HttpWebResponse = CType(sddcProvisioningRequest.GetResponse(), HttpWebResponse)
                Dim ReadResponse As String = Nothing
                Dim SubscriptionData As New List(Of String)

                If Not sddcProvisioningResponse.GetResponseStream() Is Nothing Then
                    Dim receiveStream As IO.Stream = sddcProvisioningResponse.GetResponseStream()

                    Using readStream As IO.StreamReader = New IO.StreamReader(receiveStream)
                        ReadResponse = readStream.ReadToEnd()
                    End Using
                End If

                ' The reply is parsed as text, not as JSON: it is split on colons, the second
                ' piece is taken and closing braces are removed. For example, a body of
                ' {"Result":true} splits into {"Result" and true}, which leaves "true".
                Dim trimResults = ReadResponse.Split(New Char() {":"c})
                ' A reply with no colon has no second piece, and an empty stream leaves
                ' ReadResponse as Nothing. Either one throws here, and the Catch then reports it
                ' as the API not being reachable.
                ReadResponse = trimResults(1).Replace("}", "")

                If Not String.IsNullOrWhiteSpace(ReadResponse) Then
                    ' Boolean.Parse accepts only true or false, in any case and with surrounding
                    ' whitespace. Any other text throws FormatException, which the Catch handles.
                    isvalid = Boolean.Parse(ReadResponse)
                    Return isvalid
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Every failure in the block is logged first, including parse errors, not just
                ' network errors.
                GlobalExceptionLogger.LogManual(ex)
                ' Every failure is reported to the client as 404 with one fixed message, so the
                ' caller can't tell an unreachable API from a reply it couldn't read.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The sddc provisioning api is not accessible."))
            End Try
        End Function

#End Region

#Region "Network - Get Valid Subnets"

        ''' <summary>
        ''' Named with a Put prefix and routed by data-center code. It checks that the code belongs
        ''' to the caller's partner, asks the build API to validate the IP settings, and maps the
        ''' subnet ranges it returns.
        ''' </summary>
        <Route("Network/{DataCenterCode}")>
        <MasterPartnerAccess>
        Public Function PutNetworkValidation(<FromUri> DataCenterCode As String, <FromBody> NetworkValidation As NetworkValidation) As DataCenterNetworkSubnets

            Dim PartnerId As Integer

            Dim tkServices As New authServices.TokenServices
            ' The partner comes from the Token request header. GetValues throws when the header is
            ' missing, and Single throws when it holds more than one value; neither case is caught
            ' here.
            PartnerId = tkServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using dbContext = New RalmeVanDbContext()
                ' Unlike the AWS reader, this query doesn't filter on hypervisor, so a matching
                ' code under any hypervisor passes.
                Dim DataCenterProvisioningDetail = (From c In dbContext.DataCenterProvisionings
                                                    Where c.PartnerId = PartnerId AndAlso c.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).AsNoTracking()
                ' Count runs the query only as an ownership check; an unknown code, or one owned
                ' by another partner, gets 400 before any outbound call is made.
                If (DataCenterProvisioningDetail.Count = 0) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center code is not valid."))
                End If
                'This creates the http request to the sddc provisioning api
                Dim requestUri As New Uri(APIUrls.BuildDataCenterAPI() & "/ValidateAndGetSubnetRanges")
                Dim sddcProvisioningRequest As HttpWebRequest = CType(WebRequest.Create(requestUri), HttpWebRequest)
                sddcProvisioningRequest.Method = "POST"
                sddcProvisioningRequest.ContentType = "application/json"
                sddcProvisioningRequest.Headers.Add("HTTP", "1.1")
                ' The same ApiKey app setting authenticates this call as it does the subscription
                ' check.
                sddcProvisioningRequest.Headers.Add("ApiKey", System.Configuration.ConfigurationManager.AppSettings("BuildDataCenterAPIKey"))

                Using streamWriter As New System.IO.StreamWriter(sddcProvisioningRequest.GetRequestStream())
                    ' Only the IP address, the single-server flag and the Azure AD flag are sent;
                    ' the data-center code itself is not part of the body.
                    Dim json As String = New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(
                    New With
                        {
                            .IPAddress = NetworkValidation.IPAddress,
                            .IsSingleServerDeployment = NetworkValidation.IsSingleServerDeployment,
                            .IsAzureAd = NetworkValidation.IsAzureAd
                        })
                    streamWriter.Write(json)
                End Using

                ' There is no Try block here, so a WebException from the build API, or a failed
                ' deserialization, goes to the Web API pipeline and isn't mapped to a custom
                ' reply.
                Dim sddcProvisioningResponse As HttpWebResponse = CType(sddcProvisioningRequest.GetResponse(), HttpWebResponse)
                Dim SddcNetworkSubnetsResults As DataCenterNetworkSubnetsResult = Nothing
                If Not sddcProvisioningResponse.GetResponseStream() Is Nothing Then
                    Dim receiveStream As IO.Stream = sddcProvisioningResponse.GetResponseStream()

                    Using readStream As IO.StreamReader = New IO.StreamReader(receiveStream)
                        ' The reply is real JSON, deserialized with Json.NET into a wrapper whose
                        ' ValidateAndGetSubnetRangesResult property holds the actual payload.
                        SddcNetworkSubnetsResults = JsonConvert.DeserializeObject(Of DataCenterNetworkSubnetsResult)(readStream.ReadToEnd())
                    End Using
                End If

                ' The result is copied field by field into the public response type, so the build
                ' API's own classes are never returned to the client.
                Dim ReturnNetworkSubnets As New DataCenterNetworkSubnets

                ReturnNetworkSubnets.IsSingleSubnet = SddcNetworkSubnetsResults.ValidateAndGetSubnetRangesResult.IsSingleSubnet
                ReturnNetworkSubnets.IsValid = SddcNetworkSubnetsResults.ValidateAndGetSubnetRangesResult.IsValid
                ReturnNetworkSubnets.ValidationMessage = SddcNetworkSubnetsResults.ValidateAndGetSubnetRangesResult.ValidationMessage
                ReturnNetworkSubnets.ListDataCenterSubnet = New List(Of DataCenterNetworkSubnets.DataCenterSubnet)
                ' Each subnet keeps its start and end IP, range and range name, and the list keeps
                ' the order the build API returned.
                For Each Subnet In SddcNetworkSubnetsResults.ValidateAndGetSubnetRangesResult.ListDataCenterSubnet
                    Dim ReturnSubnet As New DataCenterNetworkSubnets.DataCenterSubnet
                    ReturnSubnet.EndIp = Subnet.EndIp
                    ReturnSubnet.StartIp = Subnet.StartIp
                    ReturnSubnet.SubnetRange = Subnet.SubnetRange
                    ReturnSubnet.SubnetRangeName = Subnet.SubnetRangeName
                    ReturnNetworkSubnets.ListDataCenterSubnet.Add(ReturnSubnet)
                Next

                Return ReturnNetworkSubnets
            End Using
        End Function

#End Region

    End Class

End Namespace
