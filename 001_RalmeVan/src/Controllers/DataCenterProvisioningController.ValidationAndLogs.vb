' Validates data center provisioning inputs by passing them to an external build-data-center API,
' returns fixed lists of cloud locations, and reads and writes provisioning logs. The three
' validation actions follow one sequence: build a POST to a path under
' Helpers.APIUrls.BuildDataCenterAPI(), add the ApiKey header from app settings, write a JSON body
' where one is needed, read the reply, and turn the text after its first colon into a Boolean. Any
' exception in that sequence is logged and returned as a 404 with the same message. Partner-scoped
' actions get the caller's partner id from the Token header before any database query. Of the
' actions in this file, only DNS validation writes a provisioning record back.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.WebApi
Imports Swashbuckle.Swagger.Annotations

Namespace Controllers
    Partial Public Class DataCenterProvisioningController
        Inherits ApiController

#Region "Certificate"

        ''' <summary>
        ''' Asks the remote API whether a wildcard certificate and its password are usable, and
        ''' returns its true/false verdict to the caller.
        ''' </summary>
        <ActionFilters.MasterPartnerAccess()>
        <ActionFilters.ReadWriteAccess()>
        <Route("Certificate")>
        Public Function PUTCertificateValidation(<FromBody()> Certificate As DataCenterProvisioning.Certificate) As Boolean
            ' A missing body short-circuits to False without any remote call, so the caller cannot
            ' tell it apart from a rejected certificate.
            If Certificate Is Nothing Then
                Return False
            Else
                ' Certificate text and password are both required, but ServerConnectionDNSAddress
                ' is not checked and is passed on as it is, possibly null.
                If String.IsNullOrWhiteSpace(Certificate.Certificate) Then Return False
                If String.IsNullOrWhiteSpace(Certificate.Password) Then Return False

                Try
                    ' Unlike the other two validations, nothing from the route goes into this URL;
                    ' all input travels in the JSON body.
                    Dim uri = New Uri($"{Helpers.APIUrls.BuildDataCenterAPI()}/ValidateWildcardCertificate")
                    Dim dataCenterProvisioningRequest = CType(WebRequest.Create(uri), HttpWebRequest)
                    dataCenterProvisioningRequest.Method = "POST"
                    dataCenterProvisioningRequest.ContentType = "application/json"
                    dataCenterProvisioningRequest.Headers.Add("HTTP", "1.1")
                    dataCenterProvisioningRequest.Headers.Add("ApiKey", ConfigurationManager.AppSettings("BuildDataCenterAPIKey"))

                    ' The request stream has to be written and closed before GetResponse is
                    ' called, and the Using block closes it.
                    Using writer As New StreamWriter(dataCenterProvisioningRequest.GetRequestStream())
                        Dim js As New Web.Script.Serialization.JavaScriptSerializer()

                        ' The anonymous type's property names become the JSON keys, so renaming
                        ' them changes the contract with the remote API.
                        Dim provisioningRequestBody = New With {.WildCardCert = Certificate.Certificate, .WildCardCertPassword = Certificate.Password, .PublicDomainName = Certificate.ServerConnectionDNSAddress}
                        Dim dataCenterProvisioningJson As String = js.Serialize(provisioningRequestBody)
                        writer.Write(dataCenterProvisioningJson)
                    End Using

                    Dim responseMessage As String = Nothing

                    ' HttpWebRequest.GetResponse throws WebException on a non-success status, so a
                    ' remote error reaches the Catch below instead of returning False.
                    Dim response As HttpWebResponse = CType(dataCenterProvisioningRequest.GetResponse(), HttpWebResponse)
                    Dim fields = New List(Of String)

                    ' Get the data center provisioning api's response
                    If response.GetResponseStream() IsNot Nothing Then
                        Dim data = response.GetResponseStream()

                        Using reader As StreamReader = New StreamReader(data)
                            responseMessage = reader.ReadToEnd()
                        End Using
                    End If

                    ' Remove the key value pair message from the response
                    responseMessage = responseMessage.Split(":")(1).Replace("}", "")

                    ' Example: a body of {"result":true} splits into {"result" and true}, the
                    ' brace is removed, leaving "true", and CBool gives True. An empty body, or
                    ' one with no colon, makes the index 1 lookup throw, and a quoted value such
                    ' as "true" with its quotes makes CBool throw; both end in the Catch.
                    If Not String.IsNullOrWhiteSpace(responseMessage) Then
                        Return CBool(responseMessage)
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    ' Every failure in the Try is logged and then reported as 404, whether the
                    ' remote call failed or its reply could not be parsed.
                    GlobalExceptionLogger.LogManual(ex)
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The sddc provisioning api is not accessible."))
                End Try
            End If
        End Function

#End Region

#Region "SMTP"

        ''' <summary>
        ''' Checks SMTP settings for a data center by passing them to the remote ValidateSMTP
        ''' endpoint, which decides the Boolean result.
        ''' </summary>
        <ActionFilters.MasterPartnerAccess()>
        <ActionFilters.ReadWriteAccess()>
        <Route("SMTP/{DataCenterCode}")>
        Public Function PUTSMTPValidation(<FromUri> DataCenterCode As String, <FromBody()> SMTPDetails As DataCenterProvisioning.GCPDataCenterProvisioning.BaseEmail) As Boolean
            Try
                ' The code is URL-escaped before it becomes a path segment. A null code becomes
                ' empty, so the URL then ends in "/ValidateSMTP/". This action does not check that
                ' the code belongs to the caller's partner.
                Dim uri = New Uri(String.Format(Helpers.APIUrls.BuildDataCenterAPI() & "/ValidateSMTP/" & System.Uri.EscapeDataString(If(DataCenterCode, String.Empty))))
                Dim dataCenterProvisioningRequest = CType(WebRequest.Create(uri), HttpWebRequest)
                dataCenterProvisioningRequest.Method = "POST"
                dataCenterProvisioningRequest.ContentType = "application/json"
                dataCenterProvisioningRequest.Headers.Add("HTTP", "1.1")
                dataCenterProvisioningRequest.Headers.Add("ApiKey", ConfigurationManager.AppSettings("BuildDataCenterAPIKey"))

                Using writer As New StreamWriter(dataCenterProvisioningRequest.GetRequestStream())
                    Dim js As New Web.Script.Serialization.JavaScriptSerializer()

                    ' Maps the local field names to the remote API's names; for example,
                    ' SMTPRequiresTLS is sent as IsSslRequired and SupportAddress as EmailTo. A
                    ' null SMTPDetails throws here, inside the Try, and ends as a 404.
                    Dim provisioningRequestBody = New With {.SmtpServer = SMTPDetails.SMTPServer, .Username = SMTPDetails.SMTPUsername, .Password = SMTPDetails.SMTPPassword, .Port = SMTPDetails.SMTPPort, .IsSslRequired = SMTPDetails.SMTPRequiresTLS, .EmailFrom = SMTPDetails.FromAddress, .EmailTo = SMTPDetails.SupportAddress}
                    Dim dataCenterProvisioningJson As String = js.Serialize(provisioningRequestBody)
                    writer.Write(dataCenterProvisioningJson)
                End Using

                Dim responseMessage As String = Nothing

                ' A non-success status from the remote service throws here and goes to the Catch.
                Dim response As HttpWebResponse = CType(dataCenterProvisioningRequest.GetResponse(), HttpWebResponse)
                Dim fields = New List(Of String)

                ' Get the data center provisioning api's response
                If response.GetResponseStream() IsNot Nothing Then
                    Dim data = response.GetResponseStream()

                    Using reader As StreamReader = New StreamReader(data)
                        responseMessage = reader.ReadToEnd()
                    End Using
                End If

                ' Remove the key value pair message from the response
                responseMessage = responseMessage.Split(":")(1).Replace("}", "")

                ' Parses the reply the same way as the certificate check, so the same example and
                ' the same throwing cases apply.
                If Not String.IsNullOrWhiteSpace(responseMessage) Then
                    Return CBool(responseMessage)
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Remote failures, a malformed reply and a missing body all become the same 404
                ' message.
                GlobalExceptionLogger.LogManual(ex)
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The sddc provisioning api is not accessible."))
            End Try
        End Function

#End Region

#Region "DNS"

        ''' <summary>
        ''' Asks the remote API whether the DNS entries for one of the caller's data centers exist.
        ''' On success it also marks that provisioning record as validated in the database.
        ''' </summary>
        <ActionFilters.MasterPartnerAccess()>
        <ActionFilters.ReadWriteAccess()>
        <Route("DNS/{DataCenterCode}")>
        Public Function PUTDNSValidationRequest(<FromUri> DataCenterCode As String) As Boolean
            Dim dataCenterCodeRequested As String = DataCenterCode

            Dim tokenService As New authServices.TokenServices()
            ' GetValues throws when no Token header is present, and Single throws when there is
            ' more than one. Both happen before the Try, so neither becomes the 404 below.
            Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function doesn't return a value on all code paths
            Using db As RalmeVanDbContext = New RalmeVanDbContext()
                ' Only rows owned by the caller's partner match, and the code is compared without
                ' regard to case.
                Dim DataCenterProvisionings = (From t In db.DataCenterProvisionings Where t.PartnerId = partnerId And t.DataCenterCode.Equals(dataCenterCodeRequested, StringComparison.InvariantCultureIgnoreCase) Select t).ToList()

                ' This is outside the Try, so an unknown code gets its own 404 message rather than
                ' the one for an unreachable API.
                If DataCenterProvisionings.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested data center code is not valid."))

                Try
                    ' The URL has three segments: the record's HyperVisor, the escaped code and
                    ' the partner code. Single requires exactly one matching row; two rows for the
                    ' same partner and code would throw here and end in the Catch.
                    Dim uri = New Uri($"{Helpers.APIUrls.BuildDataCenterAPI()}/ValidateDnsEntries/{(From t In DataCenterProvisionings Select t).Single().HyperVisor}/{System.Uri.EscapeDataString(dataCenterCodeRequested)}/{Utilities.GetPartnerCode(partnerId)}")
                    Dim dataCenterProvisioningRequest = CType(WebRequest.Create(uri), HttpWebRequest)
                    dataCenterProvisioningRequest.Method = "POST"
                    dataCenterProvisioningRequest.ContentType = "application/json"
                    dataCenterProvisioningRequest.Headers.Add("HTTP", "1.1")
                    dataCenterProvisioningRequest.Headers.Add("ApiKey", ConfigurationManager.AppSettings("BuildDataCenterAPIKey"))
                    ' No body is written for this POST, so the content length is set to zero
                    ' explicitly.
                    dataCenterProvisioningRequest.ContentLength = 0

                    Dim responseMessage As String = Nothing

                    Dim response As HttpWebResponse = CType(dataCenterProvisioningRequest.GetResponse(), HttpWebResponse)
                    Dim fields = New List(Of String)

                    ' Get the data center provisioning api's response
                    If response.GetResponseStream() IsNot Nothing Then
                        Dim data = response.GetResponseStream()

                        Using reader As StreamReader = New StreamReader(data)
                            responseMessage = reader.ReadToEnd()
                        End Using
                    End If

                    ' Remove the key value pair message from the response
                    responseMessage = responseMessage.Split(":")(1).Replace("}", "")

                    If Not String.IsNullOrWhiteSpace(responseMessage) Then
                        ' Only a True verdict changes the database; False, or an empty value,
                        ' leaves the record as it was.
                        If CBool(responseMessage) Then
                            ' Status and DNSRegistrationCompleted are set on the tracked entity,
                            ' and SaveChanges persists both in one save before True is returned.
                            DataCenterProvisionings.Single().Status = "Validation Completed"
                            DataCenterProvisionings.Single().DNSRegistrationCompleted = True

                            db.SaveChanges()

                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    GlobalExceptionLogger.LogManual(ex)
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The sddc provisioning api is not accessible."))
                End Try
            End Using
#Enable Warning BC42106 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        End Function

#End Region

#Region "Locations"

        ''' <summary>
        ''' Get data center locations
        ''' </summary>
        ''' <param name="Government"></param>
        ''' <returns></returns>
        <ActionFilters.MasterPartnerAccess()>
        <Route("Azure/Location")>
        Public Function GetAzureLocations(<FromUri> Government As Boolean) As List(Of String)
            ' The Government flag picks one of two fixed lists; the list is never empty, and its
            ' order is the order of the Add calls.
            Dim locations = New List(Of String)

            If Not Government Then
                locations.Add("East US")
                locations.Add("East US 2")
                locations.Add("Central US")
                locations.Add("North Central US")
                locations.Add("South Central US")
                locations.Add("West Central US")
                locations.Add("West US")
                locations.Add("West US 2")
                locations.Add("East Asia")
                locations.Add("Southeast Asia")
                locations.Add("Australia Central")
                locations.Add("Australia Central 2")
                locations.Add("Australia East")
                locations.Add("Australia Southeast")
                locations.Add("Brazil South")
                locations.Add("Canada Central")
                locations.Add("Canada East")
                locations.Add("North Europe")
                locations.Add("West Europe")
                locations.Add("South India")
                locations.Add("Central India")
                locations.Add("West India")
                locations.Add("Japan West")
                locations.Add("Japan East")
                locations.Add("Korea Central")
                locations.Add("Korea South")
                locations.Add("UK South")
                locations.Add("UK West")
                locations.Add("France Central")
                locations.Add("France South")
                locations.Add("UAE Central")
                locations.Add("UAE North")
                locations.Add("South Africa North")
                locations.Add("South Africa West")
                locations.Add("Switzerland North")
                locations.Add("Switzerland West")
                locations.Add("Germany North")
                locations.Add("Germany West Central")
                locations.Add("Norway West")
                locations.Add("Norway East")
            Else
                locations.Add("USGov Virginia")
                locations.Add("USGov Iowa")
                locations.Add("USGov Texas")
                locations.Add("USGov Arizona")
            End If

            Return locations
        End Function

        ''' <summary>
        ''' Returns a fixed zone list that needs no input and no database access; the list has to be
        ''' edited here to change the choices.
        ''' </summary>
        <ActionFilters.MasterPartnerAccess()>
        <Route("GCP/Zone")>
        Public Function GetGCPZone() As List(Of String)
            Dim zones As New List(Of String)

            zones.Add("asia-east1-a")
            zones.Add("asia-east1-b")
            zones.Add("asia-east1-c")
            zones.Add("asia-northeast1-a")
            zones.Add("asia-northeast1-b")
            zones.Add("asia-northeast1-c")
            zones.Add("europe-west1-b")
            zones.Add("europe-west1-c")
            zones.Add("europe-west1-d")
            zones.Add("us-central1-a")
            zones.Add("us-central1-b")
            zones.Add("us-central1-c")
            zones.Add("us-central1-f")
            zones.Add("us-east1-b")
            zones.Add("us-east1-c")
            zones.Add("us-east1-d")
            zones.Add("us-west1-a")
            zones.Add("us-west1-b")

            Return zones
        End Function

#End Region

#Region "Logs"

        ''' <summary>
        ''' Get data center provisioning logs
        ''' </summary>
        ''' <param name="DataCenterCode"></param>
        ''' <returns></returns>
        <ActionFilters.MasterPartnerAccess()>
        <Route("Log/{DataCenterCode}")>
        Public Function GetLogs(<FromUri> DataCenterCode As String) As List(Of DataCenterProvisioning.ProvisioningLog)
            ' Lists the log entries of one data center for the calling partner, in the order the
            ' database returns them.
            Dim dataCenterCodeRequested As String = DataCenterCode

            Dim tokenService As New authServices.TokenServices()
            ' As in DNS validation, a missing or repeated Token header throws before the partner
            ' id is known.
            Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Check if the data center code belongs to the partner's company
            If Not Validators.Partner.isValidPartnerDataCenterProvisionings(partnerId, dataCenterCodeRequested) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center code is not valid."))

            Using db As New RalmeVanDbContext()
                ' Ownership is checked twice: once by the validator above and again by the
                ' PartnerId filter in this join. AsNoTracking fits a read-only query. An owned
                ' code with no logs gives an empty list.
                Dim logs = (From t In db.DataCenterProvisioningsLogs.AsNoTracking() Join t2 In db.DataCenterProvisionings.AsNoTracking() On t.DataCenterProvisioningId Equals t2.DataCenterProvisioningId Where t.DataCenterProvisioning.DataCenterCode.Equals(dataCenterCodeRequested, StringComparison.InvariantCultureIgnoreCase) And t2.PartnerId = partnerId Select t).ToList()

                ' Transform the data center provisioning log object to the provisioning log object
                Dim provisioningLogs As New List(Of DataCenterProvisioning.ProvisioningLog)
                ' Only the id, timestamp and operation are copied to the returned object; nothing
                ' else from the log entity is sent back.
                For Each dataCenterProvisioningLog In logs
                    Dim provisioningLog As New DataCenterProvisioning.ProvisioningLog
                    provisioningLog.LogId = dataCenterProvisioningLog.DataCenterProvisioningsLogId
                    provisioningLog.[DateTime] = dataCenterProvisioningLog.[DateTime]
                    provisioningLog.Operation = dataCenterProvisioningLog.Operation
                    provisioningLogs.Add(provisioningLog)
                Next

                Return provisioningLogs
            End Using
        End Function

        ''' <summary>
        ''' Creates a new data center provisioning log.
        ''' </summary>
        ''' <param name="DataCenterCode"></param>
        ''' <param name="Operation"></param>
        ''' <returns></returns>
        <ActionFilters.AdminRoleAccess()>
        <Route("Log/{DataCenterCode}")>
        Public Function PostLog(<FromUri> DataCenterCode As String, <FromBody()> Operation As String) As Object
            ' Limited to AdminRoleAccess and partner-scoped through the token. It adds one log
            ' line for a data center the caller's partner owns.
            Dim tokenService As New authServices.TokenServices()
            Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Check if the data center code belongs to the partner's company
            If Not Validators.Partner.isValidPartnerDataCenterProvisionings(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center code is not valid."))
            ' The code is checked for ownership first, then the Operation body must be present and
            ' not whitespace; either failure gives 400.
            If String.IsNullOrWhiteSpace(Operation) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Operation value is required."))

            ' Helpers.DataCenterProvisionings.postLog writes the entry and returns its id, which
            ' is used below as the response body.
            Dim dataCenterProvisioningLogId = Helpers.DataCenterProvisionings.postLog(DataCenterCode, Operation)

            ' Returns 201 Created with the new log id as content, not a location header.
            Return Request.CreateResponse(HttpStatusCode.Created, dataCenterProvisioningLogId)
        End Function


        ''' <summary>
        ''' Creates a new data center provisioning log. This a temporary solution. 
        ''' </summary>
        ''' <param name="DataCenterCode"></param>
        ''' <param name="Operation"></param>
        ''' <returns></returns>
        <Route("cjDeploy/Log/{DataCenterCode}")>
        <OverrideActionFilters()>
        <ActionFilters.DataCenterProvisioningRoleAccess()>
        <ActionFilters.AuthorizationRequiredCustomAuth()>
        Public Function PostLog2(<FromUri> DataCenterCode As String, <FromBody()> Operation As String) As Object
            ' OverrideActionFilters keeps action filters declared at controller or global level
            ' from running here, so only the two filters on this action apply. The token is read
            ' as provisioning info rather than as a partner id.
            Dim tokenService As New authServices.TokenServices()
            Dim dataCenterProvisioningInfo = tokenService.GetDataCenterProvisioningInfo(Request.Headers.GetValues("Token").Single())

            ' The route code must match, without regard to case, the data center code carried in
            ' the token, so a token can write logs only for its own data center.
            If Not DataCenterCode.Equals(dataCenterProvisioningInfo.dataCenterProvisioningCode, StringComparison.InvariantCultureIgnoreCase) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center code is not valid for the current authentication token."))

            ' The same non-empty Operation rule as PostLog applies, checked after the token match.
            If String.IsNullOrWhiteSpace(Operation) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Operation value is required."))

            ' Calls the same helper as PostLog, so log entries from both routes are stored and
            ' returned alike.
            Dim dataCenterProvisioningLogId = Helpers.DataCenterProvisionings.postLog(DataCenterCode, Operation)

            Return Request.CreateResponse(HttpStatusCode.Created, dataCenterProvisioningLogId)
        End Function

#End Region

    End Class
End Namespace
