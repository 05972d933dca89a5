' Exposes resource-management operations over HTTP under the ResourceManagement route prefix:
' schedules, live scaling, default resource pool settings, compute estimates and resource pool
' reads. Every action first resolves a partner id from the Token request header. Actions keyed by
' a company or application service code then check that code against the partner, open a QuadaRix
' SOAP client for that code, call it, and close the client. Values are translated between the
' ResourceManagment request and response models and the QuadaRix types, for example TimeSpan
' schedule fields to and from strings. Actions keyed by a data center use the CWManager2 and
' GetAuthToken2 helpers and also read the data center's allocation mode from the database.
' Resource pool reads are delegated to Helpers.ResourceManagement.GetResourcePools.
Imports System.Net.Http
Imports System.Net
Imports RalmeVan.WebApi
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http.Description
Imports System.Web.Http
Imports Swashbuckle.Swagger.Annotations
Imports System.Threading.Tasks
Imports RalmeVan.Helpers

Namespace Controllers
    ''' <summary>
    ''' Contains endpoints related to resource management.
    ''' </summary>
    <AuthorizationRequired>
    <RoutePrefix("ResourceManagement")>
    Public Class ResourceManagementController
        Inherits ApiController

        ''' <summary>
        ''' Set the resource schedule on this CW Manage Application Service instance
        ''' </summary>
        <Route("Schedule/{CompanyCodeOrApplicationServiceCode}")>
        <ReadWriteAccess()>
        Public Function PutSchedule(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                     <FromBody()> ByVal Schedule As ResourceManagment.Schedule)
            ' Partner id comes from the Token header; HttpHeaders.GetValues throws when the header
            ' is absent, and Single throws when the header carries more than one value, so either
            ' case ends the request before any validation.
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' The code is accepted if it names either one of the partner's application services or
            ' one of its companies. Because `Or` is not short-circuiting, both validators run
            ' every time. A code that passes neither check is answered with 404 rather than a
            ' permission error.
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            ' Each TimeSpan boundary is sent as its ToString text, so 8 hours 30 minutes becomes
            ' "08:30:00". GetSchedule reads these strings back with TimeSpan.TryParse, so the two
            ' actions must keep using the same text format.
            Dim temp = New QuadaRix.Schedule
            temp.FridayStartTime = Schedule.FridayStartTime.ToString
            temp.FridayStopTime = Schedule.FridayStopTime.ToString
            temp.MondayStartTime = Schedule.MondayStartTime.ToString
            temp.MondayStopTime = Schedule.MondayStopTime.ToString
            temp.SaturdayStartTime = Schedule.SaturdayStartTime.ToString
            temp.SaturdayStopTime = Schedule.SaturdayStopTime.ToString
            temp.SundayStartTime = Schedule.SundayStartTime.ToString
            temp.SundayStopTime = Schedule.SundayStopTime.ToString
            temp.ThursdayStartTime = Schedule.ThursdayStartTime.ToString
            temp.ThursdayStopTime = Schedule.ThursdayStopTime.ToString
            temp.TuesdayStartTime = Schedule.TuesdayStartTime.ToString
            temp.TuesdayStopTime = Schedule.TuesdayStopTime.ToString
            temp.WednesdayStartTime = Schedule.WednesdayStartTime.ToString
            temp.WednesdayStopTime = Schedule.WednesdayStopTime.ToString
            temp.Enabled = Schedule.Enabled

            ' The client is created per request. Each path must end by closing the client or, on
            ' failure, aborting it so it is not left open.
            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim result As Boolean
            Try
                ' A new auth token is requested for the same code as the client, and the converted
                ' schedule is sent as a whole; Close runs only if the remote call returned
                ' normally.
                result = cwmanager.ConfigureResourceScheduling(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), CompanyCodeOrApplicationServiceCode, temp)
                cwmanager.Close()
            Catch
                ' On any exception the client is aborted, and the bare Throw rethrows the original
                ' exception with its stack trace intact, so the caller sees the remote failure and
                ' not a cleanup error.
                cwmanager?.Abort()
                Throw
            End Try

            ' A False result from the remote service becomes 400 with a plain message. On success
            ' the submitted body is echoed back as given; the stored schedule is not read again.
            If result Then
                Return Request.CreateResponse(HttpStatusCode.OK, Schedule)
            Else
                Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to set schedule.")
            End If
        End Function

        ''' <summary>
        ''' Set the schedule of a resource pool on this CW Manage Application Service instance
        ''' </summary>
        ''' <param name="CompanyCodeOrApplicationServiceCode">The ApplicationService the resource pool belongs to.</param>
        ''' <param name="ResourcePoolName">The name of the Resource Pool to schedule.</param>
        <Route("Schedule/{CompanyCodeOrApplicationServiceCode}/{ResourcePoolName}")>
        <ReadWriteAccess()>
        Public Function PutResourcePoolSchedule(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                                    <FromUri()> ByVal ResourcePoolName As String,
                                                    <FromBody()> ByVal Schedule As ResourceManagment.ScheduleResourcePool)
            ' Same partner resolution and code check as PutSchedule: a missing or repeated Token
            ' header throws, and a code that belongs to neither an application service nor a
            ' company of the partner gets 404.
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                    Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            ' The auth token fetched here is used only for the pool lookup; the configure call
            ' further down requests its own token through GetAuthToken.
            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim authtoken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            Dim resourcepools As List(Of QuadaRix.ResourcePool)
            Try
                ' The full pool list is fetched so the named pool can be confirmed to exist before
                ' anything is written; a failure aborts the client and rethrows.
                resourcepools = cwmanager.GetResourcePools(authtoken, CompanyCodeOrApplicationServiceCode).ToList
            Catch
                cwmanager?.Abort()
                Throw
            End Try
            ' The match ignores case and culture, so a URI name of "shared pool" finds a stored
            ' "Shared Pool". Find returns the first match, or Nothing when there is none.
            Dim resourcepool As QuadaRix.ResourcePool = resourcepools.Find(Function(f) f.ResourcePoolName.Equals(ResourcePoolName, StringComparison.InvariantCultureIgnoreCase))
            ' The client is closed before the early 404 return, because the later Close calls are
            ' never reached on this path.
            If resourcepool Is Nothing Then
                cwmanager.Close()
                Return Request.CreateResponse(HttpStatusCode.NotFound, New HttpError("Resource pool not found."))
            End If

            ' Pool schedules carry UseDefaultConfig in addition to Enabled and the fourteen day
            ' boundaries used by the service-wide schedule; the times are converted with ToString
            ' as in PutSchedule.
            Dim temp = New QuadaRix.Schedule
            temp.Enabled = Schedule.Enabled
            temp.UseDefaultConfig = Schedule.UseDefaultConfig
            temp.FridayStartTime = Schedule.FridayStartTime.ToString
            temp.FridayStopTime = Schedule.FridayStopTime.ToString
            temp.MondayStartTime = Schedule.MondayStartTime.ToString
            temp.MondayStopTime = Schedule.MondayStopTime.ToString
            temp.SaturdayStartTime = Schedule.SaturdayStartTime.ToString
            temp.SaturdayStopTime = Schedule.SaturdayStopTime.ToString
            temp.SundayStartTime = Schedule.SundayStartTime.ToString
            temp.SundayStopTime = Schedule.SundayStopTime.ToString
            temp.ThursdayStartTime = Schedule.ThursdayStartTime.ToString
            temp.ThursdayStopTime = Schedule.ThursdayStopTime.ToString
            temp.TuesdayStartTime = Schedule.TuesdayStartTime.ToString
            temp.TuesdayStopTime = Schedule.TuesdayStopTime.ToString
            temp.WednesdayStartTime = Schedule.WednesdayStartTime.ToString
            temp.WednesdayStopTime = Schedule.WednesdayStopTime.ToString

            Dim result As Boolean
            Try
                ' The name sent is the one from the URI, not the matched pool's stored name, so it
                ' may differ from the stored name in letter case.
                result = cwmanager.ConfigureResourcePoolScheduling(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), CompanyCodeOrApplicationServiceCode, ResourcePoolName, temp)
                cwmanager.Close()
            Catch
                cwmanager?.Abort()
                Throw
            End Try

            ' Same result mapping as PutSchedule: True echoes the submitted body with 200, and
            ' False gives 400.
            If result Then
                Return Request.CreateResponse(HttpStatusCode.OK, Schedule)
            Else
                Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to set schedule.")
            End If
        End Function

        ''' <summary>
        ''' Reads the service-wide schedule. Unlike the Put actions, this action carries no
        ''' ReadWriteAccess attribute.
        ''' </summary>
        <Route("Schedule/{CompanyCodeOrApplicationServiceCode}")>
        Public Function GetSchedule(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String) As ResourceManagment.Schedule
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            Dim authtoken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            ' When no auth token is available for the code, the action returns Nothing and never
            ' contacts the remote service.
            If String.IsNullOrWhiteSpace(authtoken) Then Return Nothing

            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            ' The schedule comes back as strings, one per day boundary, in the format PutSchedule
            ' writes.
            Dim result As QuadaRix.Schedule = cwmanager.GetResourceScheduling(authtoken, CompanyCodeOrApplicationServiceCode)
            cwmanager.Close()

            Dim response As New ResourceManagment.Schedule
            response.Enabled = result.Enabled
            ' Each boundary is parsed on its own. Text that TryParse rejects, such as an empty
            ' string or Nothing, leaves that response property at the value a new Schedule starts
            ' with, so one unreadable field does not fail the whole read.
            Dim fst As TimeSpan
            If (TimeSpan.TryParse(result.FridayStartTime, fst)) Then response.FridayStartTime = fst
            Dim fsp As TimeSpan
            If (TimeSpan.TryParse(result.FridayStopTime, fsp)) Then response.FridayStopTime = fsp
            Dim mst As TimeSpan
            If (TimeSpan.TryParse(result.MondayStartTime, mst)) Then response.MondayStartTime = mst
            Dim msp As TimeSpan
            If (TimeSpan.TryParse(result.MondayStopTime, msp)) Then response.MondayStopTime = msp
            Dim sat As TimeSpan
            If (TimeSpan.TryParse(result.SaturdayStartTime, sat)) Then response.SaturdayStartTime = sat
            Dim sap As TimeSpan
            If (TimeSpan.TryParse(result.SaturdayStopTime, sap)) Then response.SaturdayStopTime = sap
            Dim sut As TimeSpan
            If (TimeSpan.TryParse(result.SundayStartTime, sut)) Then response.SundayStartTime = sut
            Dim sup As TimeSpan
            If (TimeSpan.TryParse(result.SundayStopTime, sup)) Then response.SundayStopTime = sup
            Dim tht As TimeSpan
            If (TimeSpan.TryParse(result.ThursdayStartTime, tht)) Then response.ThursdayStartTime = tht
            Dim thp As TimeSpan
            If (TimeSpan.TryParse(result.ThursdayStopTime, thp)) Then response.ThursdayStopTime = thp
            Dim tst As TimeSpan
            If (TimeSpan.TryParse(result.TuesdayStartTime, tst)) Then response.TuesdayStartTime = tst
            Dim tsp As TimeSpan
            If (TimeSpan.TryParse(result.TuesdayStopTime, tsp)) Then response.TuesdayStopTime = tsp
            Dim wst As TimeSpan
            If (TimeSpan.TryParse(result.WednesdayStartTime, wst)) Then response.WednesdayStartTime = wst
            Dim wsp As TimeSpan
            If (TimeSpan.TryParse(result.WednesdayStopTime, wsp)) Then response.WednesdayStopTime = wsp
            Return response
        End Function

        ''' <summary>
        ''' Reads the service-wide live scaling settings; it has the same code check and the same
        ''' early return of Nothing when no auth token is available as GetSchedule.
        ''' </summary>
        <Route("LiveScaling/{CompanyCodeOrApplicationServiceCode}")>
        Public Function GetLiveScaling(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String) As ResourceManagment.LiveScalingSettings
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                    Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            Dim authtoken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            If String.IsNullOrWhiteSpace(authtoken) Then Return Nothing

            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            ' The remote call is not wrapped in Try, unlike in the Put actions, so an exception
            ' goes straight to the caller and Close is not reached.
            Dim result As QuadaRix.LiveScalingSettings = cwmanager.GetLiveScaling(authtoken, CompanyCodeOrApplicationServiceCode)
            cwmanager.Close()

            ' Four settings are copied one for one: Enabled, ExtraPoweredOnServers,
            ' MaxSharedUsersPerServer and SharedUsersPerServer.
            Dim response As New ResourceManagment.LiveScalingSettings
            response.Enabled = result.Enabled
            response.ExtraPoweredOnServers = result.ExtraPoweredOnServers
            response.MaxSharedUsersPerServer = result.MaxSharedUsersPerServer
            response.SharedUsersPerServer = result.SharedUsersPerServer
            Return response
        End Function

        ''' <summary>
        ''' Returns a fixed list that does not depend on the partner; reading the token still
        ''' requires exactly one Token header. These three labels are the values
        ''' GetDefaultResourcePoolSettings accepts for its ResourcePoolType segment.
        ''' </summary>
        <Route("Types")>
        Public Function GetResourcePoolType() As List(Of String)
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim result As New List(Of String)
            result.Add("Data")
            result.Add("VDI User")
            result.Add("Shared")
            Return result
        End Function


        ''' <summary>
        ''' Returns a fixed list of four labels; these are the same strings both default-settings
        ''' actions produce from the QuadaRix allocation type enum.
        ''' </summary>
        <Route("ResourceAllocationTypes")>
        Public Function GetResourceAllocationTypes() As List(Of String)
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim result As New List(Of String)
            result.Add("Active Users")
            result.Add("Fixed")
            result.Add("Server Load")
            result.Add("User Count")
            Return result
        End Function

        ''' <summary>
        ''' This action is keyed by data center, not by company code, so it checks that the data
        ''' center belongs to the partner.
        ''' </summary>
        <Route("Default/{DataCenter}/{ResourcePoolType}")>
        Public Function GetDefaultResourcePoolSettings(<FromUri()> ByVal DataCenter As String, <FromUri()> ByVal ResourcePoolType As String) As ResourceManagment.DefaultResourcePool
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenter) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center is not valid."))
            Dim managementRPT As QuadaRix.ResourcePoolTypes
            ' Both sides are lower-cased, so "VDI USER", "vdi user" and "VDI User" all map to
            ' VDIUserServer. Only these three pool types can be requested here; any other value
            ' gets 404.
            Dim r2 = ResourcePoolType.ToLower
            Select Case r2
                Case "Shared".ToLower
                    managementRPT = QuadaRix.ResourcePoolTypes.SharedServer
                Case "Data".ToLower
                    managementRPT = QuadaRix.ResourcePoolTypes.DataServer
                Case "VDI User".ToLower
                    managementRPT = QuadaRix.ResourcePoolTypes.VDIUserServer
                Case Else
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "An invalid ResourcePoolType was provided."))
            End Select
            Dim rp As QuadaRix.ResourcePool
            ' The client and the auth token are obtained from the data center (CWManager2 and
            ' GetAuthToken2) rather than from a company or service code.
            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)
            rp = cwmanager.GetDefaultResourcePoolSettings(QuadaRixWS.GetAuthToken2(DataCenter), managementRPT)
            cwmanager.Close()

            Dim result As New ResourceManagment.DefaultResourcePool
            ' The enum is mapped back to its label, so the response always uses the listed
            ' spelling; a request for "data" returns "Data".
            Select Case managementRPT
                Case QuadaRix.ResourcePoolTypes.DataServer
                    result.ResourcePoolType = "Data"
                Case QuadaRix.ResourcePoolTypes.VDIUserServer
                    result.ResourcePoolType = "VDI User"
                Case QuadaRix.ResourcePoolTypes.SharedServer
                    result.ResourcePoolType = "Shared"
            End Select
            ' An allocation type outside these four leaves ResourceAllocationType unset on the
            ' result.
            Select Case rp.ResourceAllocationType
                Case QuadaRix.ResourceAllocationTypes.ActiveUsers : result.ResourceAllocationType = "Active Users"
                Case QuadaRix.ResourceAllocationTypes.Fixed : result.ResourceAllocationType = "Fixed"
                Case QuadaRix.ResourceAllocationTypes.ServerLoad : result.ResourceAllocationType = "Server Load"
                Case QuadaRix.ResourceAllocationTypes.UserCount : result.ResourceAllocationType = "User Count"
            End Select

            ' The query reads the data center's allocation mode without change tracking. Single
            ' throws if no row, or more than one row, has this data center code.
            Using sqldb As New Data.RalmeVanDbContext
                Dim at As String = (From t In sqldb.dradario_DataCenters.AsNoTracking() Where t.DataCenterCode.Equals(DataCenter) Select t.ResourceAllocationType).Single()
                ' "MachineSize" sets FixedMachineSizeSupport to True and "Incremental" sets it to
                ' False; any other text leaves the property at its initial value.
                Select Case at
                    Case "MachineSize" : result.FixedMachineSizeSupport = True
                    Case "Incremental" : result.FixedMachineSizeSupport = False
                End Select
            End Using

            result.Enabled = rp.Enabled
            ' Only the settings block that matches the allocation type is created and filled; the
            ' other blocks stay unset. ActiveUsers and UserCount share the per-user block, so
            ' CpuPerUser and RamPerUser apply to both.
            Select Case rp.ResourceAllocationType
                Case QuadaRix.ResourceAllocationTypes.ActiveUsers, QuadaRix.ResourceAllocationTypes.UserCount
                    result.UserResourceAllocationTypeSettings = New ResourceManagment.UserResourceAllocationType
                    result.UserResourceAllocationTypeSettings.CpuPerUser = rp.UserResourceAllocationTypeSettings.CpuPerUser
                    result.UserResourceAllocationTypeSettings.MaxCpuPerServer = rp.UserResourceAllocationTypeSettings.MaxCpuPerServer
                    result.UserResourceAllocationTypeSettings.MaxRamPerServer = rp.UserResourceAllocationTypeSettings.MaxRamPerServer
                    result.UserResourceAllocationTypeSettings.MinCpuPerServer = rp.UserResourceAllocationTypeSettings.MinCpuPerServer
                    result.UserResourceAllocationTypeSettings.MinRamPerServer = rp.UserResourceAllocationTypeSettings.MinRamPerServer
                    result.UserResourceAllocationTypeSettings.RamPerUser = rp.UserResourceAllocationTypeSettings.RamPerUser
                    result.UserResourceAllocationTypeSettings.MachineSeries = rp.UserResourceAllocationTypeSettings.MachineSeries
                Case QuadaRix.ResourceAllocationTypes.Fixed
                    result.FixedResourceAllocationTypeSettings = New ResourceManagment.FixedResourceAllocationTypeSettings
                    result.FixedResourceAllocationTypeSettings.Cpu = rp.FixedResourceAllocationTypeSettings.Cpu
                    result.FixedResourceAllocationTypeSettings.Ram = rp.FixedResourceAllocationTypeSettings.Ram
                    result.FixedResourceAllocationTypeSettings.MachineSize = rp.FixedResourceAllocationTypeSettings.MachineSize
                    result.FixedResourceAllocationTypeSettings.MachineSeries = rp.FixedResourceAllocationTypeSettings.MachineSeries
                Case QuadaRix.ResourceAllocationTypes.ServerLoad
                    result.ServerLoadAllocationTypeSettings = New ResourceManagment.ServerLoadAllocationTypeSettings
                    result.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage = rp.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage
                    result.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage = rp.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage
                    result.ServerLoadAllocationTypeSettings.MaxCpuPercent = rp.ServerLoadAllocationTypeSettings.MaxCpuPercent
                    result.ServerLoadAllocationTypeSettings.MaxCpuPerServer = rp.ServerLoadAllocationTypeSettings.MaxCpuPerServer
                    result.ServerLoadAllocationTypeSettings.MaxRamPercent = rp.ServerLoadAllocationTypeSettings.MaxRamPercent
                    result.ServerLoadAllocationTypeSettings.MaxRamPerServer = rp.ServerLoadAllocationTypeSettings.MaxRamPerServer
                    result.ServerLoadAllocationTypeSettings.MinCpuPercent = rp.ServerLoadAllocationTypeSettings.MinCpuPercent
                    result.ServerLoadAllocationTypeSettings.MinCpuPerServer = rp.ServerLoadAllocationTypeSettings.MinCpuPerServer
                    result.ServerLoadAllocationTypeSettings.MinRamPercent = rp.ServerLoadAllocationTypeSettings.MinRamPercent
                    result.ServerLoadAllocationTypeSettings.MinRamPerServer = rp.ServerLoadAllocationTypeSettings.MinRamPerServer
                    result.ServerLoadAllocationTypeSettings.MachineSeries = rp.ServerLoadAllocationTypeSettings.MachineSeries
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Returns the defaults for every pool type the remote service reports for the data center,
        ''' including types that GetDefaultResourcePoolSettings cannot request one at a time, such
        ''' as Domain Controller and RD Gateway.
        ''' </summary>
        <Route("Default/{DataCenter}")>
        Public Function GetAllDefaultResourcePoolSettings(<FromUri()> ByVal DataCenter As String) As List(Of ResourceManagment.DefaultResourcePool)
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenter) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center is not valid."))
            Dim result As New List(Of ResourceManagment.DefaultResourcePool)
            Dim rps As QuadaRix.ResourcePool()
            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)
            rps = cwmanager.GetAllDefaultResourcePoolSettings(QuadaRixWS.GetAuthToken2(DataCenter))
            cwmanager.Close()

            ' Computed once and copied into every item. As a local Boolean it starts False, so a
            ' mode other than "MachineSize" yields False.
            Dim FixedMachineSizeSupport As Boolean

            ' Same single-row lookup as in GetDefaultResourcePoolSettings; it throws unless
            ' exactly one data center row matches.
            Using sqldb As New Data.RalmeVanDbContext
                Dim at As String = (From t In sqldb.dradario_DataCenters.AsNoTracking() Where t.DataCenterCode.Equals(DataCenter) Select t.ResourceAllocationType).Single()
                Select Case at
                    Case "MachineSize" : FixedMachineSizeSupport = True
                    Case "Incremental" : FixedMachineSizeSupport = False
                End Select
            End Using

            ' One DefaultResourcePool is built per returned pool, in the order the service gives
            ' them; an empty array yields an empty list.
            For Each rp In rps
                Dim temp As New ResourceManagment.DefaultResourcePool
                temp.FixedMachineSizeSupport = FixedMachineSizeSupport
                temp.Enabled = rp.Enabled
                ' Seven pool types have labels; a type not listed here leaves ResourcePoolType
                ' unset on that item.
                Select Case rp.ResourcePoolType
                    Case QuadaRix.ResourcePoolTypes.DataServer
                        temp.ResourcePoolType = "Data"
                    Case QuadaRix.ResourcePoolTypes.VDIUserServer
                        temp.ResourcePoolType = "VDI User"
                    Case QuadaRix.ResourcePoolTypes.SharedServer
                        temp.ResourcePoolType = "Shared"
                    Case QuadaRix.ResourcePoolTypes.DomainController
                        temp.ResourcePoolType = "Domain Controller"
                    Case QuadaRix.ResourcePoolTypes.H5Portal
                        temp.ResourcePoolType = "H5 Portal"
                    Case QuadaRix.ResourcePoolTypes.Infrastructure
                        temp.ResourcePoolType = "Infrastructure"
                    Case QuadaRix.ResourcePoolTypes.RdpGateway
                        temp.ResourcePoolType = "RD Gateway"
                End Select
                Select Case rp.ResourceAllocationType
                    Case QuadaRix.ResourceAllocationTypes.ActiveUsers : temp.ResourceAllocationType = "Active Users"
                    Case QuadaRix.ResourceAllocationTypes.Fixed : temp.ResourceAllocationType = "Fixed"
                    Case QuadaRix.ResourceAllocationTypes.ServerLoad : temp.ResourceAllocationType = "Server Load"
                    Case QuadaRix.ResourceAllocationTypes.UserCount : temp.ResourceAllocationType = "User Count"
                End Select
                ' Same per-type settings mapping as GetDefaultResourcePoolSettings; only the block
                ' matching the allocation type is filled.
                Select Case rp.ResourceAllocationType
                    Case QuadaRix.ResourceAllocationTypes.ActiveUsers, QuadaRix.ResourceAllocationTypes.UserCount
                        temp.UserResourceAllocationTypeSettings = New ResourceManagment.UserResourceAllocationType
                        temp.UserResourceAllocationTypeSettings.CpuPerUser = rp.UserResourceAllocationTypeSettings.CpuPerUser
                        temp.UserResourceAllocationTypeSettings.MaxCpuPerServer = rp.UserResourceAllocationTypeSettings.MaxCpuPerServer
                        temp.UserResourceAllocationTypeSettings.MaxRamPerServer = rp.UserResourceAllocationTypeSettings.MaxRamPerServer
                        temp.UserResourceAllocationTypeSettings.MinCpuPerServer = rp.UserResourceAllocationTypeSettings.MinCpuPerServer
                        temp.UserResourceAllocationTypeSettings.MinRamPerServer = rp.UserResourceAllocationTypeSettings.MinRamPerServer
                        temp.UserResourceAllocationTypeSettings.RamPerUser = rp.UserResourceAllocationTypeSettings.RamPerUser
                        temp.UserResourceAllocationTypeSettings.MachineSeries = rp.UserResourceAllocationTypeSettings.MachineSeries
                    Case QuadaRix.ResourceAllocationTypes.Fixed
                        temp.FixedResourceAllocationTypeSettings = New ResourceManagment.FixedResourceAllocationTypeSettings
                        temp.FixedResourceAllocationTypeSettings.Cpu = rp.FixedResourceAllocationTypeSettings.Cpu
                        temp.FixedResourceAllocationTypeSettings.Ram = rp.FixedResourceAllocationTypeSettings.Ram
                        temp.FixedResourceAllocationTypeSettings.MachineSize = rp.FixedResourceAllocationTypeSettings.MachineSize
                        temp.FixedResourceAllocationTypeSettings.MachineSeries = rp.FixedResourceAllocationTypeSettings.MachineSeries
                    Case QuadaRix.ResourceAllocationTypes.ServerLoad
                        temp.ServerLoadAllocationTypeSettings = New ResourceManagment.ServerLoadAllocationTypeSettings
                        temp.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage = rp.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage
                        temp.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage = rp.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage
                        temp.ServerLoadAllocationTypeSettings.MaxCpuPercent = rp.ServerLoadAllocationTypeSettings.MaxCpuPercent
                        temp.ServerLoadAllocationTypeSettings.MaxCpuPerServer = rp.ServerLoadAllocationTypeSettings.MaxCpuPerServer
                        temp.ServerLoadAllocationTypeSettings.MaxRamPercent = rp.ServerLoadAllocationTypeSettings.MaxRamPercent
                        temp.ServerLoadAllocationTypeSettings.MaxRamPerServer = rp.ServerLoadAllocationTypeSettings.MaxRamPerServer
                        temp.ServerLoadAllocationTypeSettings.MinCpuPercent = rp.ServerLoadAllocationTypeSettings.MinCpuPercent
                        temp.ServerLoadAllocationTypeSettings.MinCpuPerServer = rp.ServerLoadAllocationTypeSettings.MinCpuPerServer
                        temp.ServerLoadAllocationTypeSettings.MinRamPercent = rp.ServerLoadAllocationTypeSettings.MinRamPercent
                        temp.ServerLoadAllocationTypeSettings.MinRamPerServer = rp.ServerLoadAllocationTypeSettings.MinRamPerServer
                        temp.ServerLoadAllocationTypeSettings.MachineSeries = rp.ServerLoadAllocationTypeSettings.MachineSeries
                End Select
                result.Add(temp)
            Next

            Return result
        End Function

        ''' <summary>
        ''' Forwards the caller's sizing parameters to the remote compute calculation and returns
        ''' the QuadaRix ComputeResult unchanged. This action has no ReadWriteAccess attribute and
        ''' writes nothing through this controller.
        ''' </summary>
        <Route("Compute/{CompanyCodeOrApplicationServiceCode}/{ResourcePoolName}")>
        Public Function PutCompute(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                            <FromUri()> ByVal ResourcePoolName As String,
                                            <FromBody()> ByVal ComputeValues As ResourceManagment.ComputeValues) As QuadaRix.ComputeResult
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            Dim temp = New QuadaRix.ComputeValues
            temp.additionalCpuPerServer = ComputeValues.additionalCpuPerServer
            temp.additionalRamGBPerServer = ComputeValues.additionalRamGBPerServer
            ' The URI code is always sent as CompanyCode, even when it names an application
            ' service; isApplicationService below tells the remote side which kind it is.
            temp.CompanyCode = CompanyCodeOrApplicationServiceCode
            temp.cpuPerUser = ComputeValues.cpuPerUser
            temp.fixedCpu = ComputeValues.fixedCpu
            temp.fixedRamGB = ComputeValues.fixedRamGB
            ' The application-service validator is called a second time. True means the code names
            ' one of the partner's application services; False means it passed the earlier check
            ' only as a company code.
            temp.isApplicationService = Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode)
            temp.maxCpuPerServer = ComputeValues.maxCpuPerServer
            temp.maxRamGBPerServer = ComputeValues.maxRamGBPerServer
            temp.minCpuPerServer = ComputeValues.minCpuPerServer
            temp.minRamGBPerServer = ComputeValues.minRamGBPerServer
            temp.numActiveUsers = ComputeValues.numActiveUsers
            temp.numConfiguredUsers = ComputeValues.numConfiguredUsers
            temp.ramGBPerUser = ComputeValues.ramGBPerUser
            temp.resourceAllocationType = ComputeValues.resourceAllocationType
            temp.ResourcePoolName = ResourcePoolName
            temp.series = ComputeValues.series
            temp.StorageType = ComputeValues.storageType

            ' No Try block surrounds this call; an exception propagates directly and Close is not
            ' reached.
            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim result As QuadaRix.ComputeResult = cwmanager.GetComputeValues(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), temp)
            cwmanager.Close()

            Return result
        End Function

        ''' <summary>
        ''' Sets LiveScaling configuration and powers on/off servers if applicable.
        ''' </summary>
        <Route("LiveScaling/{CompanyCodeOrApplicationServiceCode}")>
        <ReadWriteAccess()>
        Public Async Function PutLiveScaling(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                             <FromBody()> ByVal LiveScalingSettings As ResourceManagment.LiveScalingSettings) As Task(Of HttpResponseMessage)
            ' The function is declared Async but contains no Await, so its whole body runs
            ' synchronously before the returned task completes.
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim token As String = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)

            'Save the live-scaling settings, then perform live-scaling server spin-up
            Dim liveScalingConfigured As Boolean = cwmanager.ConfigureLiveScaling(token, CompanyCodeOrApplicationServiceCode, LiveScalingSettings.Enabled, LiveScalingSettings.ExtraPoweredOnServers, LiveScalingSettings.SharedUsersPerServer, LiveScalingSettings.MaxSharedUsersPerServer)
            ' AndAlso runs spin-up only after the settings were saved. A failed save and a failed
            ' spin-up both end in the same 400 response, so the caller cannot tell which step
            ' failed.
            Dim liveScalingSpinUp As Boolean = liveScalingConfigured AndAlso cwmanager.PerformLiveScalingServerSpinup(token, CompanyCodeOrApplicationServiceCode)
            cwmanager.Close() 'Release the configuration object on the CWMService
            'Return the result.
            If liveScalingSpinUp Then
                Return Request.CreateResponse(HttpStatusCode.OK, LiveScalingSettings)
            Else
                Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to scale application service capacity.")
            End If
        End Function

        ''' <summary>
        ''' Set metric triggers for live scaling on this CW Manage Application Service instance
        ''' </summary>
        ''' <param name="CompanyCodeOrApplicationServiceCode">The ApplicationService to enable live-scaling on.</param>
        ''' <param name="ResourcePoolName">The name of the Resource Pool to set to use Live Scaling.</param>
        <Route("LiveScaling/{CompanyCodeOrApplicationServiceCode}/{ResourcePoolName}")>
        <ReadWriteAccess()>
        Public Async Function PutResourcePoolLiveScaling(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                                         <FromUri()> ByVal ResourcePoolName As String,
                                                         <FromBody()> ByVal LiveScalingSettings As ResourceManagment.LiveScalingSettingsResourcePool) As Task(Of HttpResponseMessage)
            ' Pool-level counterpart of PutLiveScaling. In addition to the service-wide settings,
            ' it sends UseDefaultConfig and targets one named pool; the pool name is not checked
            ' against the pool list here.
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))

            Dim cwmanager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim token As String = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)


            ' The pool's settings are saved first. Spin-up for the pool is requested only when
            ' Enabled is True.
            If Not cwmanager.ConfigureResourcePoolLiveScaling(token, CompanyCodeOrApplicationServiceCode, ResourcePoolName, LiveScalingSettings.Enabled, LiveScalingSettings.ExtraPoweredOnServers, LiveScalingSettings.SharedUsersPerServer, LiveScalingSettings.MaxSharedUsersPerServer, LiveScalingSettings.UseDefaultConfig) Then
                ' The client must be closed on each of the three return paths; this one covers a
                ' failed save.
                cwmanager.Close()
                Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to configure resource pool live scaling.")
            End If
            If LiveScalingSettings.Enabled = True Then
                'Spin up some more servers
                Dim liveScalingSpinUp As Boolean = cwmanager.PerformLiveScalingServerSpinupSAN(token, CompanyCodeOrApplicationServiceCode, ResourcePoolName)
                cwmanager.Close()
                'Return the result.
                If liveScalingSpinUp Then
                    Return Request.CreateResponse(HttpStatusCode.OK, LiveScalingSettings)
                Else
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to scale application service capacity.")
                End If
            End If
            ' Reached only when Enabled is False. The settings were saved and no spin-up was
            ' requested, so the response is 200.
            cwmanager.Close()
            Return Request.CreateResponse(HttpStatusCode.OK, LiveScalingSettings)
        End Function

        ''' <summary>
        ''' Attribute routing ranks literal segments ahead of parameters, so paths such as
        ''' Schedule/X or Default/X reach their own actions instead of this one.
        ''' </summary>
        <Route("{CompanyCodeOrApplicationServiceCode}/{ResourcePoolName}")>
        Public Async Function GetResourcePool(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String,
                                              <FromUri()> ByVal ResourcePoolName As String) As Task(Of ResourceManagment.ResourcePool)
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            ' The helper is given the pool name to select on; any further filtering it does is not
            ' shown here.
            Dim rps As List(Of ResourceManagment.ResourcePool) = Await Helpers.ResourceManagement.GetResourcePools(CompanyCodeOrApplicationServiceCode, ResourcePoolName, partnerId, True)
            ' The pool is returned only when exactly one pool comes back; zero or several matches
            ' yield Nothing.
            If rps.Count = 1 Then
                Return rps.Single
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Lists the pools for the code by calling the same helper with an empty pool name, while
        ''' GetResourcePool passes the requested name; the list is returned without further
        ''' processing.
        ''' </summary>
        <Route("{CompanyCodeOrApplicationServiceCode}")>
        Public Async Function GetResourcePools(<FromUri()> ByVal CompanyCodeOrApplicationServiceCode As String) As Task(Of List(Of ResourceManagment.ResourcePool))
            Dim tokenServices As New authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            If Not (Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationServiceCode) Or _
                Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationServiceCode, False)) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            Return Await Helpers.ResourceManagement.GetResourcePools(CompanyCodeOrApplicationServiceCode, "", partnerId, True)
        End Function

    End Class
End Namespace
