' Defines the data shapes that Newtonsoft.Json writes to and reads from a remote service's JSON.
' They cover tenant setup and pre-provisioning, status checks, token creation, virtual machine
' assets with performance statistics, acquisition units, data collector configuration, metric
' catalogues, and row and time-series query results. All types are plain property bags nested
' inside CloudInsights, so callers name them as CloudInsights.X, and none holds logic or shared
' state. Property names bind to JSON keys by name, with JsonProperty where a key is not a legal VB
' identifier. Several response types carry an error text beside the payload so one type serves
' both outcomes.
Namespace Models

    Public Class CloudInsights
        ''' <summary>
        ''' Shared by CITenant and ciPreProvisionTenant. Both flags are non-nullable Boolean, so an
        ''' instance built without setting them serializes false for each under default serializer
        ''' settings rather than omitting the choice.
        ''' </summary>
        Public Class ciTenantNotification
            Public Property emailOwner As Boolean
            Public Property registration As Boolean
        End Class

        ''' <summary>
        ''' Nested inside CITenantResult rather than flattened, so callers reach the identifier as
        ''' result.ciTenantInfo.id, and that path fails on Nothing when no info object was assigned.
        ''' </summary>
        Public Class CITenantInfo
            Public Property id As String
            Public Property self As String
        End Class

        ''' <summary>
        ''' Success and ErrorMessage are PascalCase, so they are written with capital letters when
        ''' serialized. On reading, Newtonsoft.Json falls back to case-insensitive matching, so
        ''' success and errorMessage keys still bind.
        ''' </summary>
        Public Class CITenantResult
            Public Property ciTenantInfo As CITenantInfo
            Public Property Success As Boolean
            Public Property ErrorMessage As String
        End Class

        ''' <summary>
        ''' Pairs an access token with notification flags; a notification left Nothing serializes as
        ''' null under default settings.
        ''' </summary>
        Public Class CITenant
            Public Property accessToken As String
            Public Property notification As ciTenantNotification
        End Class

        ''' <summary>
        ''' Unlike CITenant it carries no token; the owner's details travel in ciPreProvisionOwner,
        ''' which ciPreProvisionResult reuses so the returned owner binds to the same shape.
        ''' </summary>
        Public Class ciPreProvisionTenant
            Public Property notification As ciTenantNotification
            Public Property preProvisionOwner As ciPreProvisionOwner
        End Class

        Public Class ciPreProvisionOwner
            Public Property email As String
            Public Property name As String
            Public Property company As String
            Public Property phoneNumber As String
            Public Property countryCode As String
        End Class

        ''' <summary>
        ''' httpStatus and status are Short, which holds codes such as 201 or 409. A JSON null or a
        ''' number above 32767 in either key makes deserialization throw. success is a separate
        ''' Boolean that stays False when its key is absent.
        ''' </summary>
        Public Class ciPreProvisionResult
            'The Id of Tenant 
            Public Property id As String
            'The URI of Tenant result
            Public Property self As String
            Public Property preProvisionOwner As ciPreProvisionOwner
            Public Property success As Boolean
            Public Property httpStatus As Short
            Public Property status As Short
            Public Property message As String
            Public Property errorMessage As String
        End Class

        ''' <summary>
        ''' httpStatus is a String here, unlike the Short in ciPreProvisionResult and
        ''' ciCreateGreenTokenResult. A status of 404 therefore arrives as the text "404" and must
        ''' be parsed before any numeric comparison.
        ''' </summary>
        Public Class ciCheckStatusResult
            Public Property id As String
            Public Property hostname As String
            Public Property status As String
            Public Property serialNumber As String
            Public Property self As String
            Public Property httpStatus As String
            Public Property errorMessage As String
            Public Property rootCauseMessage As String
            ''' <summary>
            ''' The brackets escape the VB keyword Error, and the JSON key stays error. message,
            ''' errorMessage and rootCauseMessage are separate keys, so each is filled independently
            ''' and any may be Nothing.
            ''' </summary>
            Public Property [error] As String
            Public Property message As String
            Public Property success As Boolean
        End Class


        ''' <summary>
        ''' Serializes to a body with the single key role, whose text the caller chooses.
        ''' </summary>
        Public Class ciCreateGreenToken
            Public Property role As String
        End Class

        ''' <summary>
        ''' expiresAt is kept as text rather than a date, so any expiry check needs the caller to
        ''' parse it first.
        ''' </summary>
        Public Class ciCreateGreenTokenResult
            Public Property subject As String
            Public Property email As String
            Public Property token As String
            Public Property expiresAt As String
            Public Property self As String
            Public Property errorMessage As String
            Public Property rootCauseMessage As String
            Public Property httpStatus As Short
        End Class

        ''' <summary>
        ''' Memory, capacity, performance and dataStore are nested objects that stay Nothing when
        ''' their key is missing, so a path like vm.memory.value needs a null check at each level.
        ''' processors is Short: an absent key gives 0 and a null value throws.
        ''' </summary>
        Public Class CIAssetsVMResponse
            Public Property id As String
            Public Property self As String
            Public Property resourceType As String
            Public Property name As String
            Public Property simpleName As String
            Public Property guestState As String
            Public Property os As String
            Public Property powerState As String
            ''' <summary>
            ''' Times here (powerStateChangeTime, createTime, launchTimeString) are all strings and
            ''' get no date parsing in this type.
            ''' </summary>
            Public Property powerStateChangeTime As String
            Public Property createTime As String
            Public Property ip As String
            Public Property dnsName As String
            Public Property processors As Short
            Public Property memory As CIMemory
            Public Property capacity As CICapacity
            Public Property subscriptionId As String
            Public Property launchTimeString As String
            Public Property instanceType As String
            Public Property performance As CIPerformance
            Public Property dataStore As CIdataStore
            ''' <summary>
            ''' Each array element binds to CIdatasources. An empty JSON array gives an empty list,
            ''' while an absent key leaves the property Nothing.
            ''' </summary>
            Public Property datasources As List(Of CIdatasources)
            Public Property errorMessage As String
        End Class


        ''' <summary>
        ''' value is Long? so an absent or null amount stays Nothing instead of 0, which keeps an
        ''' unreported value distinct from a real zero.
        ''' </summary>
        Public Class CIMemory
            Public Property value As Long?
            Public Property unitType As String
        End Class

        ''' <summary>
        ''' Reused by CIAssetsVMResponse.capacity and CIdataStore.capacity, so a change here alters
        ''' both bindings. The amount sits one level deeper, in total.value.
        ''' </summary>
        Public Class CICapacity
            Public Property description As String
            Public Property unitType As String
            Public Property total As CICapacityTotal
        End Class

        Public Class CICapacityTotal
            Public Property value As Long?
        End Class

        ''' <summary>
        ''' Several metrics share one shape. diskThroughput, diskIops, diskLatency and ipThroughput
        ''' all bind to CIdiskStats, while the CPU percentages and memoryUtilization bind to
        ''' CIcpuSchedulingStats. A field present in one metric's JSON but not another's just stays
        ''' Nothing. capacity here is CIPerformanceCapacity, not the asset-level CICapacity.
        ''' </summary>
        Public Class CIPerformance
            Public Property self As String
            Public Property cpuUtilization As CIcpuUtilization
            Public Property diskThroughput As CIdiskStats
            Public Property cpuIdleTimePercent As CIcpuSchedulingStats
            Public Property diskIops As CIdiskStats
            Public Property diskLatency As CIdiskStats
            Public Property cpuCoSchedulingDelayTimePercent As CIcpuSchedulingStats
            Public Property cpuDemandToEntitlementPercent As CIcpuSchedulingStats
            Public Property capacity As CIPerformanceCapacity
            Public Property waitingToBeScheduledTimePercent As CIcpuSchedulingStats
            Public Property swapRate As CIswapRate
            Public Property cpuTotalWaitTimePercent As CIcpuSchedulingStats
            Public Property memoryUtilization As CIcpuSchedulingStats
            Public Property capacityRatio As CIcapacityRatio
            Public Property ipThroughput As CIdiskStats
        End Class

        Public Class CIcpuUtilization
            Public Property performanceCategory As String
            Public Property description As String
            Public Property total As CIDescribeStats
        End Class


        ''' <summary>
        ''' Common statistic block behind every performance metric, with all numbers Long? so
        ''' missing keys stay Nothing. For example, {"min":2,"max":9} fills min and max and leaves
        ''' start, end, current, avg and sum as Nothing. [end] escapes the VB keyword End.
        ''' </summary>
        Public Class CIDescribeStats
            Public Property description As String
            Public Property unitType As String
            Public Property start As Long?
            Public Property [end] As Long?
            Public Property current As Long?
            Public Property min As Long?
            Public Property max As Long?
            Public Property avg As Long?
            Public Property sum As Long?
        End Class


        ''' <summary>
        ''' Each of read, write, total and totalMax holds a full CIDescribeStats, so a disk figure
        ''' is reached as, for example, diskIops.read.avg.
        ''' </summary>
        Public Class CIdiskStats
            Public Property performanceCategory As String
            Public Property description As String
            Public Property read As CIDescribeStats
            Public Property write As CIDescribeStats
            Public Property totalMax As CIDescribeStats
            Public Property total As CIDescribeStats
        End Class


        Public Class CIcpuSchedulingStats
            Public Property performanceCategory As String
            Public Property description As String
            Public Property total As CIDescribeStats
        End Class


        ''' <summary>
        ''' used and total are separate statistic blocks, so any ratio between them is left for the
        ''' caller to compute from the two.
        ''' </summary>
        Public Class CIPerformanceCapacity
            Public Property performanceCategory As String
            Public Property description As String
            Public Property used As CIDescribeStats
            Public Property total As CIDescribeStats
        End Class


        ''' <summary>
        ''' Four independent rate blocks; any of them can be Nothing if the payload omits it.
        ''' </summary>
        Public Class CIswapRate
            Public Property performanceCategory As String
            Public Property description As String
            Public Property inRate As CIDescribeStats
            Public Property outRate As CIDescribeStats
            Public Property totalRate As CIDescribeStats
            Public Property totalMaxRate As CIDescribeStats
        End Class


        Public Class CIcapacityRatio
            Public Property performanceCategory As String
            Public Property description As String
            Public Property used As CIDescribeStats
        End Class


        ''' <summary>
        ''' Reuses CICapacity, so its size reads as dataStore.capacity.total.value, like the asset's
        ''' own capacity.
        ''' </summary>
        Public Class CIdataStore
            Public Property id As String
            Public Property self As String
            Public Property name As String
            Public Property simpleName As String
            Public Property virtualCenterIp As String
            Public Property capacity As CICapacity
            Public Property subscriptionId As String
        End Class


        Public Class CIdatasources
            Public Property id As String
            Public Property self As String
            ''' <summary>
            ''' impactIndex is Long? here, whereas CIDataCollectorResponse keeps it as String and
            ''' CIDataSourceResponse as Short. The same key thus binds with different null and range
            ''' behaviour depending on which type reads it.
            ''' </summary>
            Public Property impactIndex As Long?
            Public Property dsTypeId As String
            Public Property vendorModeId As String
            Public Property name As String
            Public Property status As String
            Public Property statusText As String
            Public Property pollStatus As String
            Public Property vendor As String
            Public Property model As String
            Public Property docLink As String
            Public Property foundationIp As String
            Public Property lastSuccessfullyAcquired As String
            Public Property resumeTime As String
            Public Property type As String
        End Class

        ''' <summary>
        ''' Carries commands and a URL as text, plus nested OS and requirement objects, with
        ''' errorMessage beside them so a failed call can return the same type.
        ''' </summary>
        Public Class CIAquisitonUnitAccessKey
            Public Property proxySettingCommand As String
            Public Property supportedOS As CIOSinfo
            Public Property requirements As CIRequirementsInfo
            Public Property installCommand As String
            Public Property imageZipUrl As String
            Public Property errorMessage As String
        End Class

        Public Class CIOSinfo
            ''' <summary>
            ''' JsonProperty maps the key containing a space, which cannot be a VB identifier, onto
            ''' WindowsServer. Windows needs no attribute because its name already matches.
            ''' </summary>
            <Newtonsoft.Json.JsonProperty("Windows Server")>
            Public Property WindowsServer As String
            Public Property Windows As String
        End Class

        Public Class CIRequirementsInfo
            Public Property CPU As RequirementInfo
            ''' <summary>
            ''' Same technique as CIOSinfo: the spaced key binds to DiskSpace, while CPU and RAM
            ''' match their keys directly.
            ''' </summary>
            <Newtonsoft.Json.JsonProperty("Disk Space")>
            Public Property DiskSpace As RequirementInfo
            Public Property RAM As RequirementInfo
        End Class

        ''' <summary>
        ''' Both values are text, so comparing a requirement against a machine's figures needs
        ''' parsing first.
        ''' </summary>
        Public Class RequirementInfo
            Public Property Minimum As String
            Public Property Recommended As String
        End Class

        ''' <summary>
        ''' Every field is a String, including counts and flags such as dataSourceCountForAu and
        ''' certRevoked. Newtonsoft.Json converts JSON numbers and booleans to text for string
        ''' targets, so callers parse before computing.
        ''' </summary>
        Public Class CIAquisitionUnit
            Public Property id As String
            Public Property self As String
            Public Property name As String
            Public Property uuid As String
            Public Property ip As String
            Public Property status As String
            Public Property type As String
            Public Property publicHashKey As String
            Public Property leasePeriod As String
            Public Property nextLeaseRenewal As String
            Public Property restartRequestTime As String
            Public Property restartTimeout As String
            Public Property lastReported As String
            Public Property os As String
            Public Property certRevoked As String
            Public Property certExpiredTime As String
            Public Property dataSourceCountForAu As String
            Public Property auVersion As String
            Public Property tenantId As String
            ''' <summary>
            ''' A list of typed name/value pairs; every part is text, including value.
            ''' </summary>
            Public Property attributes As List(Of AttributeInfo)
            Public Property errorMessage As String
        End Class

        Public Class AttributeInfo
            Public Property type As String
            Public Property subType As String
            Public Property name As String
            Public Property value As String
        End Class

        ''' <summary>
        ''' Request body for a collector: a name, its configuration in DataCollectorInfo, and the
        ''' target unit as an AUinfo holding only an id.
        ''' </summary>
        Public Class CIDataCollectorRequest
            Public Property name As String
            Public Property config As DataCollectorInfo
            Public Property acquisitionUnit As AUinfo
        End Class

        Public Class DataCollectorInfo
            Public Property dsTypeId As String
            Public Property vendorModelId As String
            Public Property packages As List(Of DataCollectorPackageInfo)
        End Class

        ''' <summary>
        ''' Shared by the request side (DataCollectorInfo.packages) and the response side
        ''' (DataCollectorConfigurationInfo.packages). Any change alters both what is sent and what
        ''' is read back.
        ''' </summary>
        Public Class DataCollectorPackageInfo
            Public Property id As String
            Public Property displayName As String
            Public Property isMandatory As Boolean
            Public Property attributes As DataCollectorAttributes
        End Class

        ''' <summary>
        ''' One flat attribute bag per package. Dotted keys such as metrics.request.period and
        ''' http.timeout need JsonProperty because dots are illegal in VB names. REQUIRES and
        ''' RELEASESTATUS serialize with exactly that upper-case spelling. Numeric settings are
        ''' Short, so each must stay within -32768 to 32767. Under default settings, unset numbers
        ''' serialize as 0 and unset Booleans as false.
        ''' </summary>
        Public Class DataCollectorAttributes
            Public Property REQUIRES As String
            Public Property enabled As Boolean
            <Newtonsoft.Json.JsonProperty("metrics.request.thread.count")>
            Public Property metricsRequestThreadCount As Short
            <Newtonsoft.Json.JsonProperty("metrics.request.period")>
            Public Property metricsRequestPeriod As Short
            Public Property leaseTime As Short
            <Newtonsoft.Json.JsonProperty("recording.samples")>
            Public Property recordingSamples As Short
            Public Property RELEASESTATUS As String
            Public Property user As String
            Public Property ip As String
            Public Property password As String
            Public Property eulaAccepted As Boolean
            Public Property poll As Short
            <Newtonsoft.Json.JsonProperty("http.timeout")>
            Public Property httpTO As Short
            Public Property retries As Short
            Public Property loginHostName As String
            Public Property queryHostName As String
            Public Property resourceHostName As String
            Public Property excludeincludetype As String
            ''' <summary>
            ''' A list left Nothing serializes as null under default settings, while an empty list
            ''' serializes as [].
            ''' </summary>
            Public Property tags As List(Of String)
            <Newtonsoft.Json.JsonProperty("report.tags")>
            Public Property reportTags As Boolean

        End Class

        ''' <summary>
        ''' Only the id is serialized, so the unit is referenced rather than described.
        ''' </summary>
        Public Class AUinfo
            Public Property id As String
        End Class

        Public Class CITestDataCollectorConfigResponse
            Public Property packageName As String
            Public Property result As String
            Public Property message As String
        End Class

        ''' <summary>
        ''' Here acquisitionUnit is a plain String, while CIDataSourceResponse nests a whole
        ''' CIAquisitionUnit, so the payload must match whichever shape the reading type declares.
        ''' packages, events and changes are lists of text, unlike the structured packages inside
        ''' config.
        ''' </summary>
        Public Class CIDataCollectorResponse
            Public Property id As String
            Public Property self As String
            Public Property impactIndex As String
            Public Property dsTypeId As String
            Public Property vendorModelId As String
            Public Property name As String
            Public Property status As String
            Public Property statusText As String
            Public Property pollStatus As String
            Public Property vendor As String
            Public Property model As String
            Public Property docLink As String
            Public Property foundationIp As String
            Public Property lastSuccessfullyAcquired As String
            Public Property resumeTime As String
            Public Property type As String
            Public Property acquisitionUnit As String
            Public Property packages As List(Of String)
            Public Property events As List(Of String)
            Public Property note As String
            Public Property changes As List(Of String)
            Public Property config As DataCollectorConfigurationInfo
            Public Property activePatch As String
        End Class

        ''' <summary>
        ''' Nested under CIDataCollectorResponse.config. Its packages reuse
        ''' DataCollectorPackageInfo, so attributes read back into the same DataCollectorAttributes
        ''' used for requests, with the same Short range limits.
        ''' </summary>
        Public Class DataCollectorConfigurationInfo
            Public Property dsTypeId As String
            Public Property self As String
            Public Property vendorModelId As String
            Public Property vendor As String
            Public Property model As String
            Public Property docLink As String
            Public Property packages As List(Of DataCollectorPackageInfo)
            Public Property message As String
        End Class


        Public Class CIDataSourceResponse
            Public Property id As String
            Public Property self As String
            ''' <summary>
            ''' impactIndex is Short: an absent key reads as 0 and a JSON null makes deserialization
            ''' throw.
            ''' </summary>
            Public Property impactIndex As Short
            Public Property dsTypeId As String
            Public Property vendorModelId As String
            Public Property name As String
            Public Property status As String
            Public Property statusText As String
            Public Property pollStatus As String
            Public Property vendor As String
            Public Property model As String
            Public Property docLink As String
            Public Property foundationIP As String
            Public Property lastSuccessfullyAcquired As String
            Public Property resumeTime As String
            Public Property type As String
            Public Property acquisitionUnit As CIAquisitionUnit
        End Class

        Public Class CIQueryParameters
            Public Property tenantId As String
            Public Property measurements As List(Of CIMeasurementsInfo)
            Public Property message As String
        End Class

        Public Class CIMeasurementsInfo
            Public Property category As String
            Public Property categoryId As String
            Public Property name As String
            Public Property measurementId As String
            Public Property displayId As String
            ''' <summary>
            ''' A JSON object deserializes into this dictionary with each property name as the key.
            ''' For example, {"cpu":{...},"mem":{...}} yields two CIMetricInfo entries keyed "cpu"
            ''' and "mem".
            ''' </summary>
            Public Property metricSet As Dictionary(Of String, CIMetricInfo)
        End Class

        Public Class CIMetricInfo
            ''' <summary>
            ''' aliases is Nothing when absent, and an empty list when sent as [].
            ''' </summary>
            Public Property aliases As List(Of String)
            Public Property timeAggregation As String
            Public Property columnId As String
            Public Property displayName As String
            Public Property isQueriable As Boolean
            Public Property lineSortAggregation As String
            Public Property displayUnit As String
            Public Property metricType As String
            Public Property unit As String
            Public Property unitLabel As String
            Public Property name As String
            Public Property displayUnitLabel As String
            Public Property rollupAggregation As String
            Public Property stability As String
        End Class

        ''' <summary>
        ''' Holds both row results and time series. Points sit at response.timeseries.timeseries
        ''' because CITimeSeriesQueryResponse wraps its own list. The counters are non-nullable
        ''' Long, so missing keys read as 0.
        ''' </summary>
        Public Class CIDataResponse
            Public Property count As Long
            Public Property objectCount As Long
            Public Property offset As Long
            Public Property limit As Long
            Public Property rows As List(Of rowInfo)
            Public Property timeseries As CITimeSeriesQueryResponse
        End Class

        Public Class rowInfo
            Public Property id As String
            ''' <summary>
            ''' Binds to the fixed MetricValue class rather than a dictionary. Only keys MetricValue
            ''' declares are kept; others are dropped under Newtonsoft.Json's default handling of
            ''' unknown members.
            ''' </summary>
            Public Property metricSet As MetricValue
            Public Property objectCount As Long
        End Class


        ''' <summary>
        ''' Dotted keys need JsonProperty, so win_cpu.Percent_User_Time binds to
        ''' win_cpu_Percent_User_Time. Names without an attribute, such as max_input_delay or reads,
        ''' must match their keys verbatim. Every value is non-nullable Long, so a missing metric
        ''' reads as 0, the same as a measured zero, and a JSON null makes deserialization throw.
        ''' </summary>
        Public Class MetricValue
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_Interrupt_Time")>
            Public Property win_cpu_Percent_Interrupt_Time As Long
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_DPC_Time")>
            Public Property win_cpu_Percent_DPC_Time As Long
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_User_Time")>
            Public Property win_cpu_Percent_User_Time As Long
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_Privileged_Time")>
            Public Property win_cpu_Percent_Privileged_Time As Long
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_Processor_Time")>
            Public Property win_cpu_Percent_Processor_Time As Long
            <Newtonsoft.Json.JsonProperty("win_cpu.Percent_Idle_Time")>
            Public Property win_cpu_Percent_Idle_Time As Long
            <Newtonsoft.Json.JsonProperty("win_system.Processes")>
            Public Property win_system_Processes As Long
            <Newtonsoft.Json.JsonProperty("win_system.Processor_Queue_Length")>
            Public Property win_system_Processor_Queue_Length As Long
            <Newtonsoft.Json.JsonProperty("win_system.System_Calls_persec")>
            Public Property win_system_System_Calls_persec As Long
            <Newtonsoft.Json.JsonProperty("win_system.Context_Switches_persec")>
            Public Property win_system_Context_Switches_persec As Long
            <Newtonsoft.Json.JsonProperty("win_system.System_Up_Time")>
            Public Property win_system_System_Up_Time As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Cache_Faults_persec")>
            Public Property win_mem_Cache_Faults_persec As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Standby_Cache_Core_Bytes")>
            Public Property win_mem_Standby_Cache_Core_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Pool_Paged_Bytes")>
            Public Property win_mem_Pool_Paged_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Transition_Faults_persec")>
            Public Property win_mem_Transition_Faults_persec As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Standby_Cache_Normal_Priority_Bytes")>
            Public Property win_mem_Standby_Cache_Normal_Priority_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Pool_Nonpaged_Bytes")>
            Public Property win_mem_Pool_Nonpaged_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Demand_Zero_Faults_persec")>
            Public Property win_mem_Demand_Zero_Faults_persec As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Page_Faults_persec")>
            Public Property win_mem_Page_Faults_persec As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Pages_persec")>
            Public Property win_mem_Pages_persec As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Available_Bytes")>
            Public Property win_mem_Available_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_mem.Standby_Cache_Reserve_Bytes")>
            Public Property win_mem_Standby_Cache_Reserve_Bytes As Long
            <Newtonsoft.Json.JsonProperty("win_swap.Percent_Usage")>
            Public Property win_swap_Percent_Usage As Long
            Public Property max_input_delay As Long
            Public Property frames_skipped_persecond___insufficient_client_resources As Long
            Public Property frames_skipped_persecond___insufficient_server_resources As Long
            Public Property inactive_sessions As Long
            Public Property frames_skipped_persecond___insufficient_network_resources As Long
            Public Property active_sessions As Long
            Public Property current_tcp_rtt As Long
            Public Property total_sessions As Long
            ''' <summary>
            ''' This group uses the prefix win. with no second segment, distinct from win_cpu.,
            ''' win_system., win_mem. and win_swap. above. Each key binds only when spelled exactly
            ''' as its attribute states.
            ''' </summary>
            <Newtonsoft.Json.JsonProperty("win.Percent_Disk_Read_Time")>
            Public Property win_Percent_Disk_Read_Time As Long
            <Newtonsoft.Json.JsonProperty("win.Percent_Disk_Write_Time")>
            Public Property win_Percent_Disk_Write_Time As Long
            Public Property write_bytes As Long
            Public Property reads As Long
            Public Property iops_in_progress As Long
            Public Property read_bytes As Long
            <Newtonsoft.Json.JsonProperty("win.Disk_Write_Bytes_persec")>
            Public Property win_Disk_Write_Bytes_persec As Long
            Public Property io_time As Long
            <Newtonsoft.Json.JsonProperty("win.Disk_Reads_persec")>
            Public Property win_Disk_Reads_persec As Long
            Public Property read_time As Long
            Public Property merged_writes As Long
            Public Property weighted_io_time As Long
            Public Property write_time As Long
            <Newtonsoft.Json.JsonProperty("win.Percent_Disk_Time")>
            Public Property win_Percent_Disk_Time As Long
            <Newtonsoft.Json.JsonProperty("win.Disk_Writes_persec")>
            Public Property win_Disk_Writes_persec As Long
            Public Property merged_reads As Long
            <Newtonsoft.Json.JsonProperty("win.Current_Disk_Queue_Length")>
            Public Property win_Current_Disk_Queue_Length As Long
            <Newtonsoft.Json.JsonProperty("win.Disk_Read_Bytes_persec")>
            Public Property win_Disk_Read_Bytes_persec As Long
            Public Property writes As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Received_persec")>
            Public Property win_Packets_Received_persec As Long
            <Newtonsoft.Json.JsonProperty("win.Bytes_Received_persec")>
            Public Property win_Bytes_Received_persec As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Received_Errors")>
            Public Property win_Packets_Received_Errors As Long
            <Newtonsoft.Json.JsonProperty("win.Bytes_Sent_persec")>
            Public Property win_Bytes_Sent_persec As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Outbound_Discarded")>
            Public Property win_Packets_Outbound_Discarded As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Sent_persec")>
            Public Property win_Packets_Sent_persec As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Outbound_Errors")>
            Public Property win_Packets_Outbound_Errors As Long
            <Newtonsoft.Json.JsonProperty("win.Packets_Received_Discarded")>
            Public Property win_Packets_Received_Discarded As Long
        End Class


        ''' <summary>
        ''' isDownsampled stays False when its key is absent, and message sits beside the list so
        ''' one type can carry both points and a text response.
        ''' </summary>
        Public Class CITimeSeriesQueryResponse
            Public Property id As String
            Public Property isDownsampled As Boolean
            Public Property timeseries As List(Of CITimeseries)
            Public Property message As String
        End Class

        ''' <summary>
        ''' Both fields are non-nullable Long, so a point whose value is null fails to bind instead
        ''' of staying empty.
        ''' </summary>
        Public Class CITimeseries
            Public Property time As Long
            Public Property value As Long
        End Class
    End Class
End Namespace
