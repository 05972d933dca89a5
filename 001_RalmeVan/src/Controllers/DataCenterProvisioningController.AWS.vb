' Handles AWS data center provisioning for the partner identified by the request's Token header.
' It creates a pending provisioning record, fetches one record by code, and lists the partner's
' unfinished AWS records. PostAWSDataCenter validates the body and maps it onto a new
' DataCenterProvisioning entity, passing secrets through encryptionHelper. It saves that entity
' before reading its DataCenterProvisioningId, which links the technician account rows. Both GET
' actions resolve the partner id the same way and build their results through GetAWSPDCDetails;
' the list action calls it once per matching code.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports System.Data.SqlClient
Imports System.Activities.Statements
Imports System.Data.Entity
Imports System.Web.DynamicData
Imports Newtonsoft.Json

Namespace Controllers

    Partial Public Class DataCenterProvisioningController
        Inherits ApiController

        <Route("AWS")>
        <MasterPartnerAccess>
        <ReadWriteAccess>
        Public Function PostAWSDataCenter(<FromBody> DataCenter As DataCenterProvisioning.AWSDataCenterProvisioning.NewAWSDataCenter)
            Dim tokenServices As New authServices.TokenServices()
            ' The partner id is resolved before the body is validated, so a missing Token header
            ' fails the request even when the body is empty. GetValues throws when the header is
            ' absent, and Single throws when it carries more than one value.
            Dim PartnerID As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Only the body, CreatedBy and Name are checked here; every other field is copied
            ' through as received, including nulls.
            If DataCenter Is Nothing Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Request body is required."))
            If String.IsNullOrWhiteSpace(DataCenter.CreatedBy) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
            If String.IsNullOrWhiteSpace(DataCenter.Name) Then Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))


            Dim ehelper As New Helpers.encryptionHelper
            Using data As New RalmeVanDbContext

                ' The response at the end returns this code exactly as generated, while the stored
                ' DataCenterCode is its lowercase form. For example, a generated "Ab12" is saved
                ' as "ab12".
                Dim code As String = Helpers.DataCenterProvisionings.GetNewDataCenterCode()

                Dim newdcp As New RalmeVan.Data.DataCenterProvisioning

                'AWS
                newdcp.HyperVisor = "AWS"
                newdcp.TimeZone = DataCenter.TimeZone
                newdcp.ThinPrint = DataCenter.ThinPrint
                newdcp.IsSingleServerSddc = DataCenter.SingleServer
                ' Every AWS request gets automatic SSL and SMTP enabled, whatever the request body
                ' contains.
                newdcp.AutomaticSSL = True
                newdcp.AutomaticSMTP = True
                newdcp.NetworkSubnet = DataCenter.NetworkSubnet
                newdcp.IsDomainAlreadyConfigured = DataCenter.IsDomainAlreadyConfigured
                'Passwords need to be Encrypted
                If DataCenter.Accounts IsNot Nothing Then
                    newdcp.AccountLocalVMAdminPassword = ehelper.EncryptData(DataCenter.Accounts.LocalVMAdminPassword)
                    newdcp.AccountLocalVMAdminUsername = "Administrator"
                    newdcp.AccountSQLSAPassword = ehelper.EncryptData(DataCenter.Accounts.SQLSAPassword)
                End If
                ' The AWS access key and secret key are stored encrypted, while the region is
                ' stored as plain text.
                If DataCenter.AWSInfrastructure IsNot Nothing Then
                    newdcp.AWSInfrastructureAccessKey = ehelper.EncryptData(DataCenter.AWSInfrastructure.AccessKey)
                    newdcp.AWSInfrastructureSecretKey = ehelper.EncryptData(DataCenter.AWSInfrastructure.SecretKey)
                    newdcp.AWSInfrastructureRegion = DataCenter.AWSInfrastructure.Region
                End If
                newdcp.CWMGRExternalDNSAddress = DataCenter.CWMGRExternalDNSAddress
                newdcp.CreatedBy = DataCenter.CreatedBy
                newdcp.DataCenterCode = code.ToLower
                newdcp.FTPExternalDNSAddress = DataCenter.FTPExternalDNSAddress

                ' Supplying a Domain section always marks the domain as not Azure Active
                ' Directory.
                If DataCenter.Domain IsNot Nothing Then
                    newdcp.DomainAzureActiveDirectory = False
                    newdcp.DomainFQDN = DataCenter.Domain.DomainFQDN
                    newdcp.DomainServerConnectionDNSAddress = DataCenter.Domain.ServerConnectionDNSAddress
                End If
                If DataCenter.Email IsNot Nothing Then
                    newdcp.EmailFromAddress = DataCenter.Email.FromAddress
                    newdcp.EmailReportAddress = DataCenter.Email.ReportingAddress
                    newdcp.EmailSupportAddress = DataCenter.Email.SupportAddress
                End If
                newdcp.HTML5GatewayExternalDNSAddress = DataCenter.HTML5GatewayExternalDNSAddress
                newdcp.Name = DataCenter.Name
                newdcp.PartnerId = PartnerID
                newdcp.RemoteAppExternalDNSAddress = DataCenter.RemoteAppExternalDNSAddress
                newdcp.RemoteDesktopGatewayExternalDNSAddress = DataCenter.RemoteDesktopGatewayExternalDNSAddress
                newdcp.RequestedDateTime = DateTime.UtcNow
                newdcp.Status = "Pending"
                newdcp.WildcardCertificate = DataCenter.WildcardCertificate
                ' Unlike the account and AWS secrets, this password is encrypted outside any null
                ' check on its section.
                newdcp.WildcardCertificatePassword = ehelper.EncryptData(DataCenter.WildcardCertificatePassword)
                ' The entity is added before the PlatformServer fields are set. The context tracks
                ' the added entity, so those later values are still written by the SaveChanges
                ' below.
                data.DataCenterProvisionings.Add(newdcp)
                newdcp.PlatformServerFTPServer = DataCenter.FTPServer
                newdcp.PlatformServerNumberOfDomainControllers = DataCenter.NumberOfDomainControllers
                newdcp.PlatformServerNumberOfHTML5PortalGateways = DataCenter.NumberOfHTML5PortalGateways
                newdcp.PlatformServerNumberOfRDGateways = DataCenter.NumberOfRDGateways
                ' This save must come before the technician loop, because each technician row
                ' reads newdcp.DataCenterProvisioningId.
                data.SaveChanges()

                If DataCenter.Accounts IsNot Nothing Then
                    If DataCenter.Accounts.Level3Technicians IsNot Nothing Then
                        For Each tech As DataCenterProvisioning.AWSDataCenterProvisioning.Level3Technician In DataCenter.Accounts.Level3Technicians
                            Dim level3tech As New DataCenterProvisioningsTechAccount
                            level3tech.DataCenterProvisioningId = newdcp.DataCenterProvisioningId
                            level3tech.Password = ehelper.EncryptData(tech.Password)
                            level3tech.Username = tech.Username
                            data.DataCenterProvisioningsTechAccounts.Add(level3tech)
                            ' Each technician is saved separately. A failure partway through
                            ' leaves the provisioning record and the earlier technicians already
                            ' stored.
                            data.SaveChanges()
                        Next


                    End If
                End If
                ' On success the caller gets 201 Created, with the generated code as the response
                ' body.
                Return Request.CreateResponse(HttpStatusCode.Created, code)


            End Using


        End Function
        <Route("AWS/{DataCenterCode}")>
        <MasterPartnerAccess>
        Public Function GetAWSDataCenter(<FromUri> DataCenterCode As String) As DataCenterProvisioning.AWSDataCenterProvisioning.ProvisionedAWSDataCenter
            Dim tokenServices As New authServices.TokenServices()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Lookup is scoped to the caller's partner id; whatever GetAWSPDCDetails returns,
            ' including Nothing, is passed straight back.
            Dim data As DataCenterProvisioning.AWSDataCenterProvisioning.ProvisionedAWSDataCenter = GetAWSPDCDetails(DataCenterCode, PartnerID)

            Return (data)

        End Function

        <Route("AWS")>
        <MasterPartnerAccess>
        Public Function GetAWSDataCenters() As List(Of DataCenterProvisioning.AWSDataCenterProvisioning.ProvisionedAWSDataCenter)
            'Get the PartnerID from the TOKEN
            Dim tokenServices As New authServices.TokenServices()
            Dim PartnerID As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db As New RalmeVanDbContext
                Dim AWSDCList As New List(Of DataCenterProvisioning.AWSDataCenterProvisioning.ProvisionedAWSDataCenter)
                ' Only the codes are selected, with no tracking. The filter keeps the partner's
                ' AWS records whose status is not "Provisioning Completed", comparing
                ' case-insensitively.
                Dim dcpList As List(Of String) = (From t In db.DataCenterProvisionings.AsNoTracking
                                                  Where t.PartnerId = PartnerID And Not t.Status.Equals("Provisioning Completed", StringComparison.InvariantCultureIgnoreCase) And t.HyperVisor.Equals("AWS", StringComparison.InvariantCultureIgnoreCase)
                                                  Select t.DataCenterCode).ToList()


                For Each pdc As String In dcpList
                    Dim previewmodel As DataCenterProvisioning.AWSDataCenterProvisioning.ProvisionedAWSDataCenter = GetAWSPDCDetails(pdc, PartnerID)
                    ' Codes for which GetAWSPDCDetails returns Nothing are dropped, so the result
                    ' can be shorter than dcpList.
                    If previewmodel IsNot Nothing Then
                        AWSDCList.Add(previewmodel)
                    End If
                Next


                Return AWSDCList
            End Using

        End Function

    End Class
End Namespace
