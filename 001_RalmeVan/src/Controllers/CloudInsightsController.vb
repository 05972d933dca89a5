Imports System.Web.Http
Imports System.Web.Http.Controllers
Imports System.Web.Http.Description
Imports System.Net
Imports System.Net.Http
Imports RalmeVan.Models
Imports RalmeVan.WebApi.ActionFilters
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Web.Http.Filters

Namespace Controllers

    ''' <summary>
    ''' Allows for communication with CloudInsights
    ''' </summary>
    ''' 
    ''' <remarks>
    ''' CloudInsights integration with BradeZa Automation Suite enables access to performance, capacity, and configuration data related to your VMWare based systems.
    ''' 
    ''' To get to CloudInsights Acquisition unit, your data center must be provisioned and mapped correctly in CloudInsights. A data center is mapped to AUS when GET/Acquisition unit endpoint returns a response. 
    ''' You will not get a response till your data center is provisioned. Mapping must be successful before proceeding to any other endpoints
    ''' 
    ''' Two main steps to set up the correct Volume Mapping include:
    ''' a.	Create a Volume/Backup disk for each compute node in the appropriate datacenter and mount it to the correct path
    ''' b.	Configure Mapping
    '''
    ''' Note
    ''' a.	All data center names are in lower case
    ''' b.	Access levels require adminstator privilages
    ''' c.	Query syntax follows Apache Lucene standard, 
    ''' </remarks>
    <AuthorizationRequired>
    <RoutePrefix("CloudInsights")>
    Public Class CloudInsightsController
        Inherits System.Web.Http.ApiController

#Region "ENUMS"

        ''' <summary>
        ''' GetCITimeseriesMetrics reads each member's Description by reflection and sends it as the
        ''' category. Every member needs one, because a member without it leaves an empty attribute
        ''' array and metrics(0) throws.
        ''' </summary>
        Public Enum CIQuery
            <Description("all")> all
            <Description("win_cpu")> win_cpu
            <Description("win_system")> win_system
            <Description("win_mem")> win_mem
            <Description("win_swap")> win_swap
            <Description("win_rds")> win_rds
            <Description("node_net")> node_net
            <Description("node_disk_io")> node_disk_io
        End Enum
#End Region

        ''' <summary>
        ''' Creates a CloudInsights pre-provisioned tenant for the given company
        ''' </summary>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{CompanyCode}")>
        Public Async Function PostCIPreProvisionTenant(<FromUri> CompanyCode As String, <FromBody> CompanyName As String, <FromUri> Email As String) As Task(Of HttpResponseMessage)
            Dim ts As New authServices.TokenServices()
            ' The partner comes from the Token header. GetValues throws when the header is absent,
            ' and Single throws when the header is sent more than once.
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' The partner must own the company before anything is created remotely. An invalid
            ' code gets 400 here, while GetVirtualMachineStats answers 404 for the same case.
            If Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))
            End If

            Dim result As New RalmeVan.Models.CloudInsights.ciPreProvisionResult
            Dim insights As New Helpers.CloudInsights()
            ' Replaces the instance created above. The remote tenant is created before anything is
            ' written locally, so if the save below throws, the tenant exists remotely with no
            ' local record.
            result = Await insights.CreatePreProvisionCITenant(Email, CompanyName, CompanyCode)

            If result.success Then
                Using db As New Data.RalmeVanDbContext
                    'write into database
                    Dim companyDataCenterCode As String = RalmeVan.Utilities.GetCompanyDataCenter(CompanyCode)
                    ' This is a tracked query, unlike the read endpoints, because the row is
                    ' changed and saved. Single throws if the company's data center has no row or
                    ' has more than one.
                    Dim datacenter = db.dradario_DataCenters.Single(Function(t) t.DataCenterCode.Equals(companyDataCenterCode, StringComparison.InvariantCultureIgnoreCase))
                    ' The tenant id is stored on the shared data center row and replaces any
                    ' earlier value. The data center endpoints take their tenant from this row.
                    ' GetVirtualMachineStats also falls back to it for clients that have no tenant
                    ' of their own.
                    datacenter.CloudInsightsTenantId = result.id
                    db.SaveChanges()
                End Using
            Else
                ' The service-level status and message take precedence over httpStatus and
                ' errorMessage.
                If result.status <> Nothing Then
                    Return Request.CreateErrorResponse(result.status, result.message)
                ElseIf result.httpStatus <> Nothing Then
                    Return Request.CreateErrorResponse(result.httpStatus, result.errorMessage)
                End If
            End If
            Return Request.CreateResponse(HttpStatusCode.OK, "CloudInsights Pre-Provision tenant created")
        End Function

        ''' <summary>
        ''' Gets CI VM statistical data
        ''' </summary>
        ''' <param name="companyCode">Customer code identifier</param> 
        ''' <param name="limit">	how many item will be return in the response (between 1 to 100) </param> 
        ''' <param name="offset">  skip this amount of results from the beginning of the also sorted array</param> 
        ''' <param name="sort">sorting pattern</param> 
        ''' <param name="fromDate">Start date Epoch millseconds</param> 
        ''' <param name="toDate">End date epoch milliseconds</param> 
        ''' <returns>Customer and CloudInsights node entities</returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <Route("{CompanyCode}")>
        Public Async Function GetVirtualMachineStats(<FromUri> companyCode As String, <FromUri> Optional fromDate As Long = 0, <FromUri> Optional toDate As Long = Long.MaxValue, <FromUri> Optional sort As String = "processors", <FromUri> Optional limit As Int16 = 100, <FromUri> Optional offset As Int16 = 0) As Task(Of List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse))
            ' Every endpoint in this class follows the same order: partner check, tenant lookup,
            ' tenant status, token, then the remote call. Each step ends the request with an error
            ' before the next one runs.
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' Answers 404, not 400, for an unknown company code or one that belongs to another
            ' partner.
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim tenantId As String = Nothing
            Dim longerCodes As List(Of String)

            Dim db As New Data.RalmeVanDbContext
            Using db
                ' Codes that begin with this company's code, whose servers' names begin with it too.
                longerCodes = db.CompanyCodes.AsNoTracking.Where(Function(t) t.CompanyCode1.Length > companyCode.Length And t.CompanyCode1.Substring(0, companyCode.Length) = companyCode).Select(Function(t) t.CompanyCode1.ToLower).ToList
                ' The client's own tenant takes precedence. Single throws when no client row, or
                ' more than one, matches the code, which surfaces as a server error rather than
                ' the 404 below.
                tenantId = db.dradario_ResellerClients.AsNoTracking.Single(Function(t) t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
                If tenantId Is Nothing Then
                    'get data centercode from client name and secondary data center.
                    Dim companyDataCenterCode As String = Utilities.GetCompanyDataCenter(companyCode)
                    ' Falls back to the tenant of the company's data center. Single throws the
                    ' same way if that row is missing.
                    tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(companyDataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
                End If
            End Using

            ' Reached only when neither the client nor its data center has a tenant.
            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)
            ' A failed status check returns 400 with the helper's error message.
            If Not ciStatus.success Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, ciStatus.errorMessage))
            End If

            ' Only the exact string "RUNNING" lets the request continue. The 120-second hint is
            ' message text only; nothing here waits or retries.
            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))


            ' The read endpoints ask for a "USER" token. Acquisition-unit, data-collector and
            ' metric endpoints ask for "ADMIN".
            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "USER")
            If greenToken.errorMessage IsNot Nothing Then
                ' Reuses the helper's HTTP status as the response status. The error and root-cause
                ' messages are joined by a single space.
                Throw New HttpResponseException(Request.CreateErrorResponse(CType(greenToken.httpStatus, HttpStatusCode), String.Concat(greenToken.errorMessage, " ", greenToken.rootCauseMessage)))
            End If

            Dim accessToken As String = greenToken.token

            ' Long.MaxValue means no end date was given. It is replaced by the current UTC time as
            ' milliseconds since 1970-01-01. TotalMilliseconds is a Double, and
            ' assigning it to Long rounds it to a whole number; for example, one day after the
            ' epoch gives 86,400,000.
            If toDate = Long.MaxValue Then toDate = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds

            Dim response As New List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse)

            ' The remote listing applies limit and offset before the company filter below. The
            ' response can therefore hold fewer than limit entries, or none, even when more
            ' matching VMs exist further on. For example, limit 10 may return 10 VMs of which 3
            ' start with the company code, and only those 3 come back.
            Dim result As List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse) = Await insights.GETciVirtualMachines(accessToken, ciStatus.hostname, fromDate, toDate, limit, sort, offset)

            For Each virtualmachine In result
                ' Ownership is decided by name prefix, compared in lower case: a VM whose name
                ' begins with the company code is returned, unless it begins with a longer code
                ' too. A VM with a null name throws here.
                If virtualmachine.name.ToLower.StartsWith(companyCode.ToLower) AndAlso Not longerCodes.Any(Function(c) virtualmachine.name.ToLower.StartsWith(c)) Then
                    response.Add(virtualmachine)
                End If
            Next

            Return response
        End Function

        ''' <summary>
        ''' Gets CI Performance data for given Virtual Machine name
        ''' </summary>
        ''' <param name="virtualMachineName">Tenant identifier for Virtual Machine as part of CloudInsights Assets</param> 
        ''' <param name="DataCenterCode">Datacenter associated with VM</param> 
        ''' <param name="toDate">End date Epoch millseconds</param> 
        ''' <param name="fromDate">Start date epoch milliseconds</param> 
        ''' <param name="sort">sorting pattern</param> 
        ''' <param name="limit">	how many item will be return in the response (between 1 to 100) </param> 
        ''' <param name="offset">  skip this amount of results from the beginning of the also sorted array</param> 
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <Route("{DataCenterCode}/{VirtualMachineName}/Performance")>
        Public Async Function GetCIVirtualMachinePerformanceStats(<FromUri> virtualMachineName As String, <FromUri> DataCenterCode As String, <FromUri> Optional fromDate As Long = 0, <FromUri> Optional toDate As Long = Long.MaxValue, <FromUri> Optional sort As String = "processors", <FromUri> Optional limit As Int16 = 100, <FromUri> Optional offset As Int16 = 0) As Task(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse)

            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' Access is checked against the data center, not a company, and a failure answers 400.
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                ' The tenant comes only from the data center row, with no client-level lookup.
                ' Single throws when the code matches no row.
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            ' Same rule as elsewhere: only "RUNNING" proceeds, otherwise 500.
            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "USER")
            Dim accessToken As String = greenToken.token

            ' Same end-date default as GetVirtualMachineStats: Long.MaxValue becomes the current
            ' UTC time in epoch milliseconds.
            If toDate = Long.MaxValue Then toDate = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds

            ' The name lookup only sees the page chosen by limit, offset and sort. A VM that
            ' exists in the tenant but falls outside that page is reported as not existing. With
            ' limit 100 and offset 0, only the first 100 VMs in sort order are searched.
            Dim vmList As List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse) = Await insights.GETciVirtualMachines(accessToken, ciStatus.hostname, fromDate, toDate, limit, sort, offset)

            Dim virtualMachineId As String = Nothing
            For Each virtualMachine In vmList
                ' The match is exact but case-insensitive. If several VMs in the page match, the
                ' last one wins.
                If virtualMachine.name.ToLower = virtualMachineName.ToLower Then
                    virtualMachineId = virtualMachine.id
                End If
            Next

            If virtualMachineId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Virtual Machine name doesn't exist."))

            ' The stat type string picks which detail the helper fetches. The three detail
            ' endpoints differ only in "performance", "dataStore" and "datasources", passed with
            ' that casing.
            Return Await insights.GETciVirtualMachinesDetailedStat(virtualMachineId, "performance", accessToken, ciStatus.hostname, fromDate, toDate, sort, limit, offset)
        End Function

        ''' <summary>
        ''' Gets CI Datastore information for given Virtual Machine name
        ''' </summary>
        ''' <param name="virtualMachineName">Tenant identifier for Virtual Machine as part of CloudInsights Assets</param> 
        ''' <param name="DataCenterCode">Datacenter associated with VM</param> 
        ''' <param name="toDate">End date Epoch millseconds</param> 
        ''' <param name="fromDate">Start date epoch milliseconds</param> 
        ''' <param name="sort">sorting pattern</param> 
        ''' <param name="limit">	how many item will be return in the response (between 1 to 100) </param> 
        ''' <param name="offset">  skip this amount of results from the beginning of the also sorted array</param> 
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <Route("{DataCenterCode}/{VirtualMachineName}/DataStore")>
        Public Async Function GetCIVirtualMachineDataStoreStats(<FromUri> virtualMachineName As String, <FromUri> DataCenterCode As String, <FromUri> Optional fromDate As Long = 0, <FromUri> Optional toDate As Long = Long.MaxValue, <FromUri> Optional sort As String = "processors", <FromUri> Optional limit As Int16 = 100, <FromUri> Optional offset As Int16 = 0) As Task(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse)
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "USER")
            Dim accessToken As String = greenToken.token

            ' Same end-date default as GetVirtualMachineStats: Long.MaxValue becomes the current
            ' UTC time in epoch milliseconds.
            If toDate = Long.MaxValue Then toDate = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds

            ' As in the performance endpoint, only the page chosen by limit, offset and sort is
            ' searched for the name.
            Dim VMs As List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse) = Await insights.GETciVirtualMachines(accessToken, ciStatus.hostname, fromDate, toDate, limit, sort, offset)

            Dim virtualMachineId As String = Nothing
            For Each virtualMachine In VMs
                ' This match is case-sensitive, so the name must be given with its exact casing.
                ' If several VMs match, the last one wins.
                If virtualMachine.name = virtualMachineName Then
                    virtualMachineId = virtualMachine.id
                End If
            Next

            If virtualMachineId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Virtual Machine name doesn't exist."))

            Return Await insights.GETciVirtualMachinesDetailedStat(virtualMachineId, "dataStore", accessToken, ciStatus.hostname, fromDate, toDate, sort, limit, offset)
        End Function

        ''' <summary>
        ''' Gets CI Datasources information for given Virtual Machine
        ''' </summary>
        ''' <param name="virtualMachineName">Tenant identifier for Virtual Machine as part of CloudInsights Assets</param> 
        ''' <param name="DataCenterCode">Datacenter associated with VM</param> 
        ''' <param name="toDate">End date Epoch millseconds</param> 
        ''' <param name="fromDate">Start date epoch milliseconds</param> 
        ''' <param name="sort">sorting pattern</param> 
        ''' <param name="limit">	how many item will be return in the response (between 1 to 100) </param> 
        ''' <param name="offset">  skip this amount of results from the beginning of the also sorted array</param> 
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <Route("{DataCenterCode}/{VirtualMachineName}/DataSources")>
        Public Async Function GetCIVirtualMachineDataSourcesStats(<FromUri> virtualMachineName As String, <FromUri> DataCenterCode As String, <FromUri> Optional fromDate As Long = 0, <FromUri> Optional toDate As Long = Long.MaxValue, <FromUri> Optional sort As String = "processors", <FromUri> Optional limit As Int16 = 100, <FromUri> Optional offset As Int16 = 0) As Task(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse)
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "USER")
            Dim accessToken As String = greenToken.token

            ' Same end-date default as GetVirtualMachineStats: Long.MaxValue becomes the current
            ' UTC time in epoch milliseconds.
            If toDate = Long.MaxValue Then toDate = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds

            ' As in the performance endpoint, only the page chosen by limit, offset and sort is
            ' searched for the name.
            Dim VMs As List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse) = Await insights.GETciVirtualMachines(accessToken, ciStatus.hostname, fromDate, toDate, limit, sort, offset)

            Dim virtualMachineId As String = Nothing
            For Each virtualMachine In VMs
                ' This match is case-sensitive, so the name must be given with its exact casing.
                ' If several VMs match, the last one wins.
                If virtualMachine.name = virtualMachineName Then
                    virtualMachineId = virtualMachine.id
                End If
            Next

            If virtualMachineId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Virtual Machine name doesn't exist."))

            Return Await insights.GETciVirtualMachinesDetailedStat(virtualMachineId, "datasources", accessToken, ciStatus.hostname, fromDate, toDate, sort, limit, offset)
        End Function


        ''' <summary>
        ''' Get a new access key that will serve as the token for Acquisition unit. 
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param> 
        ''' <remarks>
        ''' GET/AcquisitionUnit/AccessToken?dataCenterCode={dataCenterCode}serverName={serverName}&azureClientId={azureClientId}&azureApplicationKey={azureApplicationKey}  
        '''
        ''' DataCenterCode: The data center where this new data collector will be added. 
        ''' Server name: A friendly name that will show up in the list of data collectors as shown in the CloudInsight UI under Admin / AcquisitionUnits
        ''' Azure ClientId and Azure App Key are information given for the datacenter and will be provided
        '''
        ''' </remarks>
        ''' 
        ''' <returns>
        ''' 
        ''' Request Body JSON format
        ''' [
        '''	{
        '''		"id": "string",
        '''		"name": "string"
        '''	}
        ''']
        ''' </returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/AcquisitionUnit/AccessKey")>
        Public Async Function GetCIAcquisitionUnitAccessKey(<FromUri> DataCenterCode As String) As Task(Of RalmeVan.Models.CloudInsights.CIAquisitonUnitAccessKey)
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            ' Issuing an access key needs an ADMIN-role token. The helper's key is returned to the
            ' caller as is.
            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")

            Dim accessToken As String = greenToken.token

            Dim result As RalmeVan.Models.CloudInsights.CIAquisitonUnitAccessKey = Await insights.GETCIAUAccessKey(accessToken, ciStatus.hostname)

            Return result
        End Function

        ''' <summary>
        ''' With this you can find some data collector information such as, what Data Collector types are supported and what are their vendorModelIds 
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param> 
        ''' <remarks>
        ''' GET/AcquisitionUnit/
        ''' </remarks>
        ''' 
        ''' <returns>
        '''Response 200 (application/json) 
        '''[
        '''	{
        '''		"id": "string",
        '''		"name": "string"
        '''	}
        ''']
        ''' </returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/AcquisitionUnit/")>
        Public Async Function GetCIAcquisitionUnit(<FromUri> DataCenterCode As String) As Task(Of List(Of RalmeVan.Models.CloudInsights.CIAquisitionUnit))
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            ' Listing acquisition units needs an ADMIN-role token.
            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")

            Dim accessToken As String = greenToken.token

            Dim result As List(Of RalmeVan.Models.CloudInsights.CIAquisitionUnit) = Await insights.GETCIAU(accessToken, ciStatus.hostname)


            Return result
        End Function

        ''' <summary>
        '''  Endpoint is intended to test a data collector This endpoint creates a temporary data collector with the DataCenterCode/CI Datasources tenant with the configured Azure cloud and deletes it.
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param>
        ''' <param name="AzureAuthenticationKey">Key use for authentication, specific to the data center. Provided by the care ops team</param>
        ''' <param name="AzureClientID">Client Id specific to the data center.Provided by the care ops team</param>
        ''' <param name="ServerName">Name  representing the server</param>
        ''' <remarks>
        ''' POST/Azure/DataCollector/Test?serverName={serverName}&azureClientId={azureClientId}&azureApplicationKey={azureApplicationKey}  
        ''' 
        ''' DataCenterCode: The data center where this new data collector will be added. 
        ''' Server name: A friendly name that will show up in the list of data collectors as shown in the CloudInsight UI under Admin / AcquisitionUnits
        ''' Azure ClientId and Azure App Key are information given for the datacenter and will be provided
        ''' </remarks>
        ''' 
        ''' <returns>
        ''' Request Body JSON format
        ''' [
        '''	{
        '''		"id": "string",
        '''		"attributes": {
        '''			"AZURE CLOUD ENVIRONMENT": "string",
        '''			"AUTHENTICATION KEY": "string",
        '''			"CLIENT ID": "string",
        '''			"TENANT": "string",
        '''			"SECRET KEY": "string",
        '''			"USERNAME": "string",
        '''			"PASSWORD": "string"
        '''		},
        '''		"packages": [
        '''			{
        '''				"id": "string",
        '''				"displayName": "string",
        '''				"isMandatory": 0,
        '''				"attributes": {
        '''					"REQUIRES": "string",
        '''					"REGIONS": "string",
        '''					"INSTANCES": "string",
        '''					"PRICES": "string",
        '''					"WINDOWS MEMORY OBJECTS": "string",
        '''					"EXCLUDE PACKAGES": "string"
        '''				}
        '''			}
        '''		]
        '''	}
        ''']
        ''' </returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/Azure/DataCollector/Test")>
        Public Async Function PostCITestDataCollector(<FromUri> DataCenterCode As String, <FromUri> ServerName As String, <FromUri> AzureClientID As String, <FromUri> AzureAuthenticationKey As String) As Task(Of List(Of RalmeVan.Models.CloudInsights.CITestDataCollectorConfigResponse))
            ' Builds the same collector request as PostCIDataCollector but sends it to the test
            ' call. It returns the service's view of the configuration instead of a created
            ' collector.
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)


            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")
            Dim accessToken As String = greenToken.token

            ''retrieve source name and version
            Dim DataSources As List(Of RalmeVan.Models.CloudInsights.CIDataSourceResponse) = Await insights.GetCIDataSourceInfo(accessToken, ciStatus.hostname)

            ' Guards the ElementAt(0) calls below, which would otherwise throw on an empty list.
            If DataSources.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "No data source found"))

            ''retreive datacollector name
            Dim DataCollectorAttributes As New RalmeVan.Models.CloudInsights.DataCollectorAttributes
            ' This payload is built the same way as in PostCIDataCollector. Keep the two in step,
            ' or a passing test says nothing about the collector that is actually created.
            DataCollectorAttributes.RELEASESTATUS = "OFFICIAL"
            ' The Azure client ID travels as the user name, and the authentication key as the
            ' password below.
            DataCollectorAttributes.user = AzureClientID
            ' Only the first data source is used. Its foundation IP, type, vendor model and
            ' acquisition unit all go into the request, so the order in which the service returns
            ' data sources decides what gets configured.
            DataCollectorAttributes.ip = DataSources.ElementAt(0).foundationIP
            DataCollectorAttributes.password = AzureAuthenticationKey
            DataCollectorAttributes.eulaAccepted = True
            DataCollectorAttributes.poll = 60
            DataCollectorAttributes.httpTO = 300
            DataCollectorAttributes.retries = 3
            ' These three host names are the Azure public cloud's sign-in, Resource Manager and
            ' classic service management endpoints. A collector for another Azure cloud would need
            ' different hosts.
            DataCollectorAttributes.loginHostName = "login.microsoftonline.com"
            DataCollectorAttributes.queryHostName = "management.azure.com"
            DataCollectorAttributes.resourceHostName = "management.core.windows.net"
            DataCollectorAttributes.excludeincludetype = "Exclude"
            ' An empty list, not Nothing, so no tag is set.
            DataCollectorAttributes.tags = New List(Of String)
            DataCollectorAttributes.reportTags = True

            ''retrieve packages
            Dim vmperformanceDataCollectorAttributes As New RalmeVan.Models.CloudInsights.DataCollectorAttributes
            ' Must equal the Inventory package id set below ("foundation"). It makes VM
            ' Performance depend on Inventory, so renaming one without the other breaks that link.
            vmperformanceDataCollectorAttributes.REQUIRES = "foundation"
            vmperformanceDataCollectorAttributes.RELEASESTATUS = "OFFICIAL"
            vmperformanceDataCollectorAttributes.enabled = True
            vmperformanceDataCollectorAttributes.poll = 300
            vmperformanceDataCollectorAttributes.metricsRequestThreadCount = 6
            vmperformanceDataCollectorAttributes.metricsRequestPeriod = 5
            vmperformanceDataCollectorAttributes.leaseTime = 450
            vmperformanceDataCollectorAttributes.recordingSamples = 5

            Dim dataCollectorPackageInfo As New RalmeVan.Models.CloudInsights.DataCollectorPackageInfo
            dataCollectorPackageInfo.id = "foundation"
            dataCollectorPackageInfo.displayName = "Inventory"
            ' Inventory is mandatory, while VM Performance, which requires it, is optional.
            dataCollectorPackageInfo.isMandatory = True
            ' Credentials and Azure endpoints are carried only on the Inventory package. The VM
            ' Performance attributes hold no credentials.
            dataCollectorPackageInfo.attributes = DataCollectorAttributes

            Dim hostvirtualizationDataCollectorPackageInfo As New RalmeVan.Models.CloudInsights.DataCollectorPackageInfo
            hostvirtualizationDataCollectorPackageInfo.id = "hostvirtualization"
            hostvirtualizationDataCollectorPackageInfo.displayName = "VM Performance"
            hostvirtualizationDataCollectorPackageInfo.isMandatory = False
            hostvirtualizationDataCollectorPackageInfo.attributes = vmperformanceDataCollectorAttributes

            Dim DataCollectorPackageList As New List(Of RalmeVan.Models.CloudInsights.DataCollectorPackageInfo)
            ' The list holds exactly two packages, Inventory first and then VM Performance.
            DataCollectorPackageList.Add(dataCollectorPackageInfo)
            DataCollectorPackageList.Add(hostvirtualizationDataCollectorPackageInfo)

            Dim Config As New RalmeVan.Models.CloudInsights.DataCollectorInfo
            Config.dsTypeId = DataSources.ElementAt(0).dsTypeId
            Config.vendorModelId = DataSources.ElementAt(0).vendorModelId
            Config.packages = DataCollectorPackageList

            ''prepare post request
            Dim postRequest As New RalmeVan.Models.CloudInsights.CIDataCollectorRequest
            ' ServerName is the friendly name shown in the collector list. Nothing here checks it
            ' for empty or duplicate values.
            postRequest.name = ServerName
            ' The collector is attached to the acquisition unit of the first data source.
            postRequest.acquisitionUnit = New RalmeVan.Models.CloudInsights.AUinfo With {.id = DataSources.ElementAt(0).acquisitionUnit.id}
            postRequest.config = Config

            ''request API to test a dataCollector
            Dim result As List(Of RalmeVan.Models.CloudInsights.CITestDataCollectorConfigResponse) = Await insights.POSTCIDataCollectorConfigTest(postRequest, accessToken, ciStatus.hostname)

            Return result
        End Function

        ''' <summary>
        ''' Adds a new data collector and send instructions on the data sources specified in Data collector Config. 
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param>
        ''' <param name="AzureAuthenticationKey">Key use for authentication, specific to the data center. Provided by the care ops team</param>
        ''' <param name="AzureClientID">Client Id specific to the data center.Provided by the care ops team</param>
        ''' <param name="ServerName">a friendly name that will show up in the list of data collectors as shown in the CloudInsight UI under Admin / AcquisitionUnits</param>
        ''' <remarks>
        ''' POST/Azure/DataCollector?serverName={serverName}&azureClientId={azureClientId}&azureApplicationKey={azureApplicationKey}  
        ''' 
        ''' DataCenterCode: The data center where this new data collector will be added. 
        ''' Server name: A friendly name that will show up in the list of data collectors as shown in the CloudInsight UI under Admin / AcquisitionUnits
        ''' Azure ClientId and Azure App Key are information given for the datacenter and will be provided
        ''' </remarks>
        ''' <returns>
        ''' Request Body JSON format
        ''' {
        '''	"collectionStatus": "Present",
        '''	"enabled": "true",
        '''	"name": "string",
        '''	"id": "string",
        '''	"vendorModelId": "string",
        '''	"tags": [
        '''		"string"
        '''		],
        '''	"collectionTimeTaken": "0",
        '''	"lastCollectionTime": "1970-01-01T00:00-07:00",
        '''	"collectionMessages": [
        '''	{
        '''		"level": "string",
        '''		"message": "string"
        '''		}
        '''	]
        '''}
        ''' </returns>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/Azure/DataCollector")>
        Public Async Function PostCIDataCollector(<FromUri> DataCenterCode As String, <FromUri> ServerName As String, <FromUri> AzureClientID As String, <FromUri> AzureAuthenticationKey As String) As Task(Of RalmeVan.Models.CloudInsights.CIDataCollectorResponse)
            ' Creates a collector for the data center's tenant from the first data source the
            ' service reports, using the Azure credentials given in the query.
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")
            Dim accessToken As String = greenToken.token

            ''retrieve source name and version
            Dim DataSources As List(Of RalmeVan.Models.CloudInsights.CIDataSourceResponse) = Await insights.GetCIDataSourceInfo(accessToken, ciStatus.hostname)

            ' Guards the ElementAt(0) calls below, which would otherwise throw on an empty list.
            If DataSources.Count = 0 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "No data source found"))

            ''retreive datacollector name
            Dim DataCollectorAttributes As New RalmeVan.Models.CloudInsights.DataCollectorAttributes
            ' This payload is built the same way as in PostCITestDataCollector. Keep the two in
            ' step, or that test no longer covers what is created here.
            DataCollectorAttributes.RELEASESTATUS = "OFFICIAL"
            DataCollectorAttributes.user = AzureClientID
            ' Only the first data source is used, as for type, vendor model and acquisition unit
            ' below.
            DataCollectorAttributes.ip = DataSources.ElementAt(0).foundationIP
            DataCollectorAttributes.password = AzureAuthenticationKey
            DataCollectorAttributes.eulaAccepted = True
            DataCollectorAttributes.poll = 60
            DataCollectorAttributes.httpTO = 300
            DataCollectorAttributes.retries = 3
            ' These are the Azure public cloud's sign-in, Resource Manager and classic service
            ' management endpoints.
            DataCollectorAttributes.loginHostName = "login.microsoftonline.com"
            DataCollectorAttributes.queryHostName = "management.azure.com"
            DataCollectorAttributes.resourceHostName = "management.core.windows.net"
            DataCollectorAttributes.excludeincludetype = "Exclude"
            DataCollectorAttributes.tags = New List(Of String)
            DataCollectorAttributes.reportTags = True

            ''retrieve packages
            Dim vmperformanceDataCollectorAttributes As New RalmeVan.Models.CloudInsights.DataCollectorAttributes
            ' Must equal the Inventory package id set below ("foundation"), which VM Performance
            ' depends on.
            vmperformanceDataCollectorAttributes.REQUIRES = "foundation"
            vmperformanceDataCollectorAttributes.RELEASESTATUS = "OFFICIAL"
            vmperformanceDataCollectorAttributes.enabled = True
            vmperformanceDataCollectorAttributes.poll = 300
            vmperformanceDataCollectorAttributes.metricsRequestThreadCount = 6
            vmperformanceDataCollectorAttributes.metricsRequestPeriod = 5
            vmperformanceDataCollectorAttributes.leaseTime = 450
            vmperformanceDataCollectorAttributes.recordingSamples = 5

            Dim dataCollectorPackageInfo As New RalmeVan.Models.CloudInsights.DataCollectorPackageInfo
            dataCollectorPackageInfo.id = "foundation"
            dataCollectorPackageInfo.displayName = "Inventory"
            dataCollectorPackageInfo.isMandatory = True
            dataCollectorPackageInfo.attributes = DataCollectorAttributes

            Dim hostvirtualizationDataCollectorPackageInfo As New RalmeVan.Models.CloudInsights.DataCollectorPackageInfo
            hostvirtualizationDataCollectorPackageInfo.id = "hostvirtualization"
            hostvirtualizationDataCollectorPackageInfo.displayName = "VM Performance"
            hostvirtualizationDataCollectorPackageInfo.isMandatory = False
            hostvirtualizationDataCollectorPackageInfo.attributes = vmperformanceDataCollectorAttributes

            Dim DataCollectorPackageList As New List(Of RalmeVan.Models.CloudInsights.DataCollectorPackageInfo)
            DataCollectorPackageList.Add(dataCollectorPackageInfo)
            DataCollectorPackageList.Add(hostvirtualizationDataCollectorPackageInfo)

            Dim Config As New RalmeVan.Models.CloudInsights.DataCollectorInfo
            Config.dsTypeId = DataSources.ElementAt(0).dsTypeId
            Config.vendorModelId = DataSources.ElementAt(0).vendorModelId
            Config.packages = DataCollectorPackageList

            ''prepare post request
            Dim postRequest As New RalmeVan.Models.CloudInsights.CIDataCollectorRequest
            postRequest.name = ServerName
            postRequest.acquisitionUnit = New RalmeVan.Models.CloudInsights.AUinfo With {.id = DataSources.ElementAt(0).acquisitionUnit.id}
            postRequest.config = Config

            ''request API to create a dataCollector
            Return Await insights.POSTCIDataCollectorConfig(postRequest, accessToken, ciStatus.hostname)
        End Function

        ''' <summary>
        ''' Gets a list of ITIL timeseries metric associated with your account
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param> 
        ''' <param name="category">Options or categories include: win_cpu | win_system | win_mem | win_swap | win_rds | node_net | node_disk_io</param> 
        ''' <remarks>
        '''GET/TimeSeriesMetricsMetrics/?category=win_cpu  
        '''category - identifies the category <win_cpu | win_system | win_mem | win_swap | win_rds | node_net | node_disk_io>
        ''' </remarks>
        ''' <returns>
        ''' {
        '''	"response": [
        '''		“win_cpu:cpu.averageExcludingSteal”,
        '''     “win_system:cpu.queueLength”
        ''' 	“win_mem:memory.pagesPerSeconds”, 
        '''     “win_swap:memory.swap.used”,		
        '''	“win_rds:diskIO.freeSpacePercent”, 
        ''' “node_net:network.transmitBytesPerSecond”, 
        ''' “node_net:network.receiveBytesPerSecond”, 
        ''' “node_net:network.totalBytesPerSecond”, 
        '''	“node_disk_io:disk.systemDiskFreeUtilization”
        '''	]
        '''}
        ''' </returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/TimeSeriesMetrics/")>
        Public Async Function GetCITimeseriesMetrics(<FromUri> DataCenterCode As String, <FromUri> Optional category As CIQuery = CIQuery.all) As Task(Of List(Of String))
            ' Lists metric names for one category, or for every category when category is left as
            ' all.
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")
            Dim accessToken As String = greenToken.token

            ' Maps the bound enum value to its Description text. For example, CIQuery.win_mem
            ' gives "win_mem" and the default CIQuery.all gives "all". A value that is not a named
            ' member yields no field, and this line throws.
            Dim metrics As DescriptionAttribute() = category.GetType().GetField(category.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False)

            ' Index 0 exists only because every CIQuery member carries a Description.
            Dim result As List(Of String) = Await insights.GETCIQueryMetrics(accessToken, ciStatus.hostname, metrics(0).Description)

            Return result
        End Function

        ''' <summary>
        ''' Gets a list of ITIL timeseries metric associated with your account
        ''' </summary>
        ''' <param name="DataCenterCode">Datacenter identifier that host the Foxtrot instances</param> 
        ''' <param name="IsTimeSeries">true or flase describing if the query will be time series. Time series plots a graph with the resulting data. false, returns the data in plain JSON as shown below</param> 
        ''' <param name="Query">This identifies the categories of metrics.Options or categories include: win_cpu | win_system | win_mem | win_swap | win_rds | node_net | node_disk_io</param> 
        ''' <param name="filter">filter results by some given criteria</param> 
        ''' <param name="fromDate">Start date Epoch millseconds</param> 
        ''' <param name="ToDate">End date epoch milliseconds</param> 
        ''' <param name="timeAggregationInterval">is a summarization of the metric. Given that five minutes is the minimum interval for which data can be gathered, any interval of 5 or more minutes will work. Valid units for this interval are : S for second, M for minute, H for hour and D for day. For instance, to define a 6 hour interval, use 6H, or a 3 day interval 3D. If left blank if will default to 3 hours.</param> 
        ''' <param name="isSortAsc">This identifies if the results will be sorted in ascending (asc) or descending (desc) order.</param> 
        ''' <remarks>
        '''GET/TimeSeriesMetricsMetrics/?category=win_cpu  
        '''category - identifies the category <win_cpu | win_system | win_mem | win_swap | win_rds | node_net | node_disk_io>
        ''' </remarks>
        ''' <returns>
        ''' {
        '''	"response": [
        '''		“win_cpu:cpu.averageExcludingSteal”,
        '''     “win_system:cpu.queueLength”
        ''' 	“win_mem:memory.pagesPerSeconds”, 
        '''     “win_swap:memory.swap.used”,		
        '''	“win_rds:diskIO.freeSpacePercent”, 
        ''' “node_net:network.transmitBytesPerSecond”, 
        ''' “node_net:network.receiveBytesPerSecond”, 
        ''' “node_net:network.totalBytesPerSecond”, 
        '''	“node_disk_io:disk.systemDiskFreeUtilization”
        '''	]
        '''}
        ''' </returns>
        ''' <exception cref="System.Web.Http.HttpResponseException"></exception>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("{DataCenterCode}/{Query}")>
        Public Async Function GetCITimeseriesCPUUtilization(<FromUri> DataCenterCode As String, <FromUri> IsTimeSeries As Boolean, <FromUri> Query As String, Optional filter As String = Nothing, <FromUri> Optional fromDate As Long = 0, <FromUri> Optional toDate As Long = Long.MaxValue, <FromUri> Optional timeAggregationInterval As String = "3H", <FromUri> Optional isSortAsc As Boolean = False) As Task(Of RalmeVan.Models.CloudInsights.CIDataResponse)
            Dim ts As New authServices.TokenServices()
            Dim partnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenterCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied data center is not valid."))

            Dim tenantId As String = Nothing
            Dim db As New Data.RalmeVanDbContext
            Using db
                tenantId = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).CloudInsightsTenantId
            End Using

            If tenantId Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "No CloudInsights tenant installed."))

            Dim insights As New Helpers.CloudInsights()
            Dim ciStatus As RalmeVan.Models.CloudInsights.ciCheckStatusResult = Await insights.CheckTenantStatus(tenantId)

            If ciStatus.status <> "RUNNING" Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Tenant is not running, retry after 120 seconds."))

            Dim greenToken As RalmeVan.Models.CloudInsights.ciCreateGreenTokenResult = Await insights.CreateGreenToken(tenantId, "ADMIN")
            Dim accessToken As String = greenToken.token

            ' Same end-date default as GetVirtualMachineStats: Long.MaxValue becomes the current
            ' UTC time in epoch milliseconds.
            If toDate = Long.MaxValue Then toDate = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds

            ' Uses a fixed page of at most 10 VMs, sorted by processors from offset 0, whatever
            ' the caller passed.
            Dim VMs As List(Of RalmeVan.Models.CloudInsights.CIAssetsVMResponse) = Await insights.GETciVirtualMachines(accessToken, ciStatus.hostname, fromDate, toDate, 10, "processors", 0)

            Dim VMlist As New Dictionary(Of String, String)

            For Each virtualMachine In VMs
                ' Filters by data center code prefix, whereas GetVirtualMachineStats filters by
                ' company code.
                If virtualMachine.name.ToLower.StartsWith(DataCenterCode.ToLower) Then
                    ' Dictionary.Add throws ArgumentException if the same VM id appears twice.
                    VMlist.Add(virtualMachine.id, virtualMachine.name)
                End If
            Next

            Dim result As New List(Of RalmeVan.Models.CloudInsights.CITimeSeriesQueryResponse)
            For Each vm In VMlist
                result.AddRange(Await insights.GETciTimeSeries(accessToken, ciStatus.hostname, vm.Value, Query, fromDate, toDate))
            Next

            ' One row a series (its id and number of points); the series' points together under the query.
            Return New RalmeVan.Models.CloudInsights.CIDataResponse() With {.count = result.Count, .objectCount = VMlist.Count,
                .rows = result.Select(Function(r) New RalmeVan.Models.CloudInsights.rowInfo With {.id = r.id, .objectCount = If(r.timeseries, New List(Of RalmeVan.Models.CloudInsights.CITimeseries)).Count}).ToList(),
                .timeseries = New RalmeVan.Models.CloudInsights.CITimeSeriesQueryResponse With {.id = Query, .isDownsampled = result.Any(Function(r) r.isDownsampled),
                    .timeseries = result.Where(Function(r) r.timeseries IsNot Nothing).SelectMany(Function(r) r.timeseries).ToList()}}
        End Function


    End Class

End Namespace
