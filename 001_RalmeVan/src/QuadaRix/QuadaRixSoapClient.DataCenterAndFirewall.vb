' Wraps the data-center, live-scaling, site, log and firewall operations of the QuadaRixSoap
' contract in a WCF client built on ClientBase. Most operations come in two forms: a
' request-object form that implements the contract member and forwards to MyBase.Channel, and a
' flattened-parameter form that builds a fresh request and Body, copies its arguments in, and
' calls back through the contract interface. Synchronous flattened forms return only the result
' field of the response Body, and Sub forms discard the response. Asynchronous flattened forms
' return the whole response task. The only state shared between calls is the channel that
' ClientBase owns; each call builds its own request, so no request object is reused.
Option Strict On
Option Explicit On


Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        '''<remarks/>
        Public Function GetResourceScheduling(ByVal AuthToken As String, ByVal CompanyCode As String) As RalmeVan.QuadaRix.Schedule
            ' A new request is built and a new Body is assigned before any field is set. The field
            ' assignments below therefore have a target, whatever the request constructor leaves
            ' in Body.
            Dim inValue As RalmeVan.QuadaRix.GetResourceSchedulingRequest = New RalmeVan.QuadaRix.GetResourceSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourceSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' Casting Me to QuadaRixSoap dispatches to the request-based implementation, which
            ' sends the message over MyBase.Channel. Any fault or communication error raised by
            ' the channel reaches the caller as an exception, not as a return value.
            Dim retVal As RalmeVan.QuadaRix.GetResourceSchedulingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourceScheduling(inValue)
            ' Only the result field of the response Body is returned. If the response arrives with
            ' no Body, this line throws a NullReferenceException rather than returning Nothing.
            Return retVal.Body.GetResourceSchedulingResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetResourceSchedulingAsync(ByVal request As RalmeVan.QuadaRix.GetResourceSchedulingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourceSchedulingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourceSchedulingAsync
            ' The channel's task is returned unchanged, so completion, faults and cancellation are
            ' exactly those of the underlying channel call.
            Return MyBase.Channel.GetResourceSchedulingAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetResourceSchedulingAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourceSchedulingResponse)
            ' The request is built field by field in the same way as in the synchronous wrapper,
            ' so both forms send identical bodies for the same AuthToken and CompanyCode.
            Dim inValue As RalmeVan.QuadaRix.GetResourceSchedulingRequest = New RalmeVan.QuadaRix.GetResourceSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourceSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' The task is returned without awaiting it, and the response is not unwrapped. The
            ' caller must read Body.GetResourceSchedulingResult from the completed response
            ' itself.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourceSchedulingAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConfigureLiveScaling(ByVal request As RalmeVan.QuadaRix.ConfigureLiveScalingRequest) As RalmeVan.QuadaRix.ConfigureLiveScalingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureLiveScaling
            ' The caller-built request is forwarded as it stands. Nothing here checks that its
            ' Body or fields are set before it goes to the channel.
            Return MyBase.Channel.ConfigureLiveScaling(request)
        End Function
        
        '''<remarks/>
        Public Function ConfigureLiveScaling(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Enabled As Boolean, ByVal ExtraPoweredOnServers As System.Nullable(Of Integer), ByVal SharedUsersPerServer As System.Nullable(Of Integer), ByVal MaxSharedUsersPerServer As System.Nullable(Of Integer)) As Boolean
            ' Each call builds its own request object, so concurrent callers sharing this client
            ' never write into the same request.
            Dim inValue As RalmeVan.QuadaRix.ConfigureLiveScalingRequest = New RalmeVan.QuadaRix.ConfigureLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' Enabled is a plain Boolean, so it is always sent, as True or False, even when every
            ' count below is Nothing.
            inValue.Body.Enabled = Enabled
            ' The three Nullable counts are copied as given, with no default substituted. For
            ' example, ConfigureLiveScaling(token, "ABC", True, Nothing, 4, 8) leaves
            ' ExtraPoweredOnServers as Nothing and sets SharedUsersPerServer to 4 and
            ' MaxSharedUsersPerServer to 8.
            inValue.Body.ExtraPoweredOnServers = ExtraPoweredOnServers
            inValue.Body.SharedUsersPerServer = SharedUsersPerServer
            ' This wrapper does not compare SharedUsersPerServer with MaxSharedUsersPerServer. A
            ' value of 10 with a maximum of 8 is copied into the body just as it is.
            inValue.Body.MaxSharedUsersPerServer = MaxSharedUsersPerServer
            ' Dispatch goes through the interface to the request-based ConfigureLiveScaling above,
            ' which is the only place the channel is touched for this operation.
            Dim retVal As RalmeVan.QuadaRix.ConfigureLiveScalingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureLiveScaling(inValue)
            ' The Boolean result field of the response Body becomes the return value. A missing
            ' Body makes this line throw instead of returning False.
            Return retVal.Body.ConfigureLiveScalingResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConfigureLiveScalingAsync(ByVal request As RalmeVan.QuadaRix.ConfigureLiveScalingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureLiveScalingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureLiveScalingAsync
            ' The task is passed through untouched, so its completion and any fault belong to the
            ' channel call.
            Return MyBase.Channel.ConfigureLiveScalingAsync(request)
        End Function
        
        '''<remarks/>
        Public Function ConfigureLiveScalingAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Enabled As Boolean, ByVal ExtraPoweredOnServers As System.Nullable(Of Integer), ByVal SharedUsersPerServer As System.Nullable(Of Integer), ByVal MaxSharedUsersPerServer As System.Nullable(Of Integer)) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureLiveScalingResponse)
            ' The request is built with the same six assignments as the synchronous wrapper, so
            ' either form sends the same body for the same arguments.
            Dim inValue As RalmeVan.QuadaRix.ConfigureLiveScalingRequest = New RalmeVan.QuadaRix.ConfigureLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Enabled = Enabled
            inValue.Body.ExtraPoweredOnServers = ExtraPoweredOnServers
            inValue.Body.SharedUsersPerServer = SharedUsersPerServer
            inValue.Body.MaxSharedUsersPerServer = MaxSharedUsersPerServer
            ' The whole response task is returned. The Boolean outcome sits in
            ' Body.ConfigureLiveScalingResult of the awaited response, which this wrapper does not
            ' unwrap.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureLiveScalingAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConfigureResourcePoolLiveScaling(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest) As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePoolLiveScaling
            ' The request is forwarded to the channel unchanged; any missing Body or pool name
            ' goes out as supplied.
            Return MyBase.Channel.ConfigureResourcePoolLiveScaling(request)
        End Function
        
        '''<remarks/>
        Public Function ConfigureResourcePoolLiveScaling(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal Enabled As Boolean, ByVal ExtraPoweredOnServers As System.Nullable(Of Integer), ByVal SharedUsersPerServer As System.Nullable(Of Integer), ByVal MaxSharedUsersPerServer As System.Nullable(Of Integer), ByVal UseDefaultConfig As Boolean) As Boolean
            ' This request carries two fields beyond those of ConfigureLiveScaling,
            ' ResourcePoolName and UseDefaultConfig. The rest are filled the same way.
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' ResourcePoolName is copied as given, so Nothing or an empty string reaches the body
            ' unchanged; no lookup or validation happens here.
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.Enabled = Enabled
            inValue.Body.ExtraPoweredOnServers = ExtraPoweredOnServers
            inValue.Body.SharedUsersPerServer = SharedUsersPerServer
            inValue.Body.MaxSharedUsersPerServer = MaxSharedUsersPerServer
            ' UseDefaultConfig is sent alongside the explicit counts, not instead of them. The
            ' three Nullable values are copied whatever UseDefaultConfig holds, so (True, Nothing,
            ' 4, 8) still carries 4 and 8 in the body.
            inValue.Body.UseDefaultConfig = UseDefaultConfig
            ' The interface cast routes this call to the request-based implementation of
            ' ConfigureResourcePoolLiveScaling, which sends it over MyBase.Channel.
            Dim retVal As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePoolLiveScaling(inValue)
            ' Only the Boolean result field is returned. The rest of the response Body, if any, is
            ' dropped.
            Return retVal.Body.ConfigureResourcePoolLiveScalingResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConfigureResourcePoolLiveScalingAsync(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePoolLiveScalingAsync
            ' The channel's task is returned directly, with no continuation attached here.
            Return MyBase.Channel.ConfigureResourcePoolLiveScalingAsync(request)
        End Function
        
        '''<remarks/>
        Public Function ConfigureResourcePoolLiveScalingAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal Enabled As Boolean, ByVal ExtraPoweredOnServers As System.Nullable(Of Integer), ByVal SharedUsersPerServer As System.Nullable(Of Integer), ByVal MaxSharedUsersPerServer As System.Nullable(Of Integer), ByVal UseDefaultConfig As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingResponse)
            ' The body is filled in the same order and with the same eight values as the
            ' synchronous wrapper above.
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.Enabled = Enabled
            inValue.Body.ExtraPoweredOnServers = ExtraPoweredOnServers
            inValue.Body.SharedUsersPerServer = SharedUsersPerServer
            inValue.Body.MaxSharedUsersPerServer = MaxSharedUsersPerServer
            inValue.Body.UseDefaultConfig = UseDefaultConfig
            ' Callers get the raw response task and must read
            ' Body.ConfigureResourcePoolLiveScalingResult after awaiting it.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePoolLiveScalingAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetLiveScaling(ByVal request As RalmeVan.QuadaRix.GetLiveScalingRequest) As RalmeVan.QuadaRix.GetLiveScalingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetLiveScaling
            ' Forwards the caller's request straight to the channel.
            Return MyBase.Channel.GetLiveScaling(request)
        End Function
        
        '''<remarks/>
        Public Function GetLiveScaling(ByVal AuthToken As String, ByVal CompanyCode As String) As RalmeVan.QuadaRix.LiveScalingSettings
            ' Only AuthToken and CompanyCode are sent. No pool name is included, unlike
            ' ConfigureResourcePoolLiveScaling.
            Dim inValue As RalmeVan.QuadaRix.GetLiveScalingRequest = New RalmeVan.QuadaRix.GetLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' Dispatches through the contract interface to the request-based GetLiveScaling, which
            ' performs the channel call.
            Dim retVal As RalmeVan.QuadaRix.GetLiveScalingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetLiveScaling(inValue)
            ' The LiveScalingSettings object from the response Body is returned as received. This
            ' wrapper does not check it for Nothing.
            Return retVal.Body.GetLiveScalingResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetLiveScalingAsync(ByVal request As RalmeVan.QuadaRix.GetLiveScalingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetLiveScalingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetLiveScalingAsync
            ' The task comes straight from the channel.
            Return MyBase.Channel.GetLiveScalingAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetLiveScalingAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetLiveScalingResponse)
            ' The request is built the same way as in the synchronous GetLiveScaling, with a fresh
            ' Body per call.
            Dim inValue As RalmeVan.QuadaRix.GetLiveScalingRequest = New RalmeVan.QuadaRix.GetLiveScalingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetLiveScalingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' The response task is not unwrapped; the settings are in Body.GetLiveScalingResult of
            ' the completed response.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetLiveScalingAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetResourcePoolSiteName(ByVal request As RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest) As RalmeVan.QuadaRix.GetResourcePoolSiteNameResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolSiteName
            ' The caller-built request goes to the channel unchanged.
            Return MyBase.Channel.GetResourcePoolSiteName(request)
        End Function
        
        '''<remarks/>
        Public Function GetResourcePoolSiteName(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String) As String
            ' Three fields are sent: AuthToken, CompanyCode and ResourcePoolName, each copied as
            ' given.
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest = New RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolSiteNameRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' ResourcePoolName is not trimmed or validated. A value such as " Pool1 " is sent with
            ' its spaces.
            inValue.Body.ResourcePoolName = ResourcePoolName
            ' The interface cast selects the request-based GetResourcePoolSiteName implementation,
            ' the one that reaches MyBase.Channel.
            Dim retVal As RalmeVan.QuadaRix.GetResourcePoolSiteNameResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolSiteName(inValue)
            ' The String result is returned as received. No check for Nothing or an empty string
            ' is made here, so callers must handle both.
            Return retVal.Body.GetResourcePoolSiteNameResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetResourcePoolSiteNameAsync(ByVal request As RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolSiteNameResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolSiteNameAsync
            ' The channel's task is handed back unchanged.
            Return MyBase.Channel.GetResourcePoolSiteNameAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetResourcePoolSiteNameAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolSiteNameResponse)
            ' The request is built the same way as in the synchronous form, so both send the same
            ' three fields.
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest = New RalmeVan.QuadaRix.GetResourcePoolSiteNameRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolSiteNameRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            ' The whole response task is returned; the site name sits in
            ' Body.GetResourcePoolSiteNameResult of the awaited response.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolSiteNameAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetComputeValues(ByVal request As RalmeVan.QuadaRix.GetComputeValuesRequest) As RalmeVan.QuadaRix.GetComputeValuesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetComputeValues
            ' Forwards the request object to the channel as given.
            Return MyBase.Channel.GetComputeValues(request)
        End Function
        
        '''<remarks/>
        Public Function GetComputeValues(ByVal AuthToken As String, ByVal ComputeValues As RalmeVan.QuadaRix.ComputeValues) As RalmeVan.QuadaRix.ComputeResult
            ' Unlike most operations here, this one sends no CompanyCode. The body carries
            ' AuthToken and the ComputeValues argument only.
            Dim inValue As RalmeVan.QuadaRix.GetComputeValuesRequest = New RalmeVan.QuadaRix.GetComputeValuesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetComputeValuesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The ComputeValues argument is assigned directly to the body field, with no
            ' validation or transformation in this wrapper.
            inValue.Body.ComputeValues = ComputeValues
            ' Dispatch goes through the contract interface to the request-based GetComputeValues,
            ' which sends the message.
            Dim retVal As RalmeVan.QuadaRix.GetComputeValuesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetComputeValues(inValue)
            ' The ComputeResult from the response Body is returned as received, or this line
            ' throws if the Body is missing.
            Return retVal.Body.GetComputeValuesResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetComputeValuesAsync(ByVal request As RalmeVan.QuadaRix.GetComputeValuesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetComputeValuesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetComputeValuesAsync
            ' The channel's task passes through unchanged.
            Return MyBase.Channel.GetComputeValuesAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetComputeValuesAsync(ByVal AuthToken As String, ByVal ComputeValues As RalmeVan.QuadaRix.ComputeValues) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetComputeValuesResponse)
            ' The body is filled with the same two fields as in the synchronous wrapper.
            Dim inValue As RalmeVan.QuadaRix.GetComputeValuesRequest = New RalmeVan.QuadaRix.GetComputeValuesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetComputeValuesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ComputeValues = ComputeValues
            ' Returns the undigested response task; the ComputeResult is read from its Body by the
            ' caller.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetComputeValuesAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateSiteResources(ByVal request As RalmeVan.QuadaRix.CreateSiteResourcesRequest) As RalmeVan.QuadaRix.CreateSiteResourcesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateSiteResources
            ' The caller's request is forwarded to the channel with no checks on its Body.
            Return MyBase.Channel.CreateSiteResources(request)
        End Function
        
        '''<remarks/>
        Public Function CreateSiteResources(ByVal AuthToken As String, ByVal dataCenterId As Integer, ByVal siteName As String, ByVal addressRange As String, ByVal peerToDataCenterSite As String) As RalmeVan.QuadaRix.ActionResult
            ' Site creation sends five fields. The identifier is an Integer and the other three
            ' are strings, each copied as given.
            Dim inValue As RalmeVan.QuadaRix.CreateSiteResourcesRequest = New RalmeVan.QuadaRix.CreateSiteResourcesRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateSiteResourcesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' dataCenterId is a value type, so it is always sent; a value of 0 is copied like any
            ' other number, with no range check here.
            inValue.Body.dataCenterId = dataCenterId
            inValue.Body.siteName = siteName
            ' addressRange and peerToDataCenterSite are passed as plain strings. This wrapper does
            ' not parse or validate their format, so Nothing or an empty string goes out
            ' unchanged.
            inValue.Body.addressRange = addressRange
            inValue.Body.peerToDataCenterSite = peerToDataCenterSite
            ' The interface cast routes to the request-based CreateSiteResources implementation,
            ' which performs the channel call.
            Dim retVal As RalmeVan.QuadaRix.CreateSiteResourcesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateSiteResources(inValue)
            ' Returns the ActionResult from the response Body. The channel signals failure through
            ' exceptions, so this value is what the service itself reported.
            Return retVal.Body.CreateSiteResourcesResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateSiteResourcesAsync(ByVal request As RalmeVan.QuadaRix.CreateSiteResourcesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateSiteResourcesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateSiteResourcesAsync
            ' The task is the channel's own, returned unchanged.
            Return MyBase.Channel.CreateSiteResourcesAsync(request)
        End Function
        
        '''<remarks/>
        Public Function CreateSiteResourcesAsync(ByVal AuthToken As String, ByVal dataCenterId As Integer, ByVal siteName As String, ByVal addressRange As String, ByVal peerToDataCenterSite As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateSiteResourcesResponse)
            ' The request is assembled with the same five assignments as the synchronous
            ' CreateSiteResources.
            Dim inValue As RalmeVan.QuadaRix.CreateSiteResourcesRequest = New RalmeVan.QuadaRix.CreateSiteResourcesRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateSiteResourcesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.dataCenterId = dataCenterId
            inValue.Body.siteName = siteName
            inValue.Body.addressRange = addressRange
            inValue.Body.peerToDataCenterSite = peerToDataCenterSite
            ' Callers receive the raw response task and read Body.CreateSiteResourcesResult from
            ' it themselves.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateSiteResourcesAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function LoadHypervisorConfigOptions(ByVal request As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest) As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.LoadHypervisorConfigOptions
            ' Forwards the request to the channel unchanged.
            Return MyBase.Channel.LoadHypervisorConfigOptions(request)
        End Function
        
        '''<remarks/>
        Public Function LoadHypervisorConfigOptions(ByVal AuthToken As String, ByVal siteConfig As RalmeVan.QuadaRix.siteConfig) As RalmeVan.QuadaRix.HypervisorConfiguration
            ' Only AuthToken and the siteConfig object are sent; there is no company code for this
            ' operation.
            Dim inValue As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest = New RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The siteConfig argument is assigned to the body field as given. This wrapper does
            ' not inspect it or check it for Nothing.
            inValue.Body.siteConfig = siteConfig
            ' Dispatch goes through the interface to the request-based LoadHypervisorConfigOptions
            ' implementation.
            Dim retVal As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).LoadHypervisorConfigOptions(inValue)
            ' The HypervisorConfiguration from the response Body is returned without checks.
            Return retVal.Body.LoadHypervisorConfigOptionsResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function LoadHypervisorConfigOptionsAsync(ByVal request As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.LoadHypervisorConfigOptionsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.LoadHypervisorConfigOptionsAsync
            ' The channel's task is returned as is.
            Return MyBase.Channel.LoadHypervisorConfigOptionsAsync(request)
        End Function
        
        '''<remarks/>
        Public Function LoadHypervisorConfigOptionsAsync(ByVal AuthToken As String, ByVal siteConfig As RalmeVan.QuadaRix.siteConfig) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.LoadHypervisorConfigOptionsResponse)
            ' The body is filled the same way as in the synchronous wrapper.
            Dim inValue As RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest = New RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.LoadHypervisorConfigOptionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.siteConfig = siteConfig
            ' The response task is returned unwrapped; its Body holds
            ' LoadHypervisorConfigOptionsResult.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).LoadHypervisorConfigOptionsAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_ReloadConfiguration(ByVal request As RalmeVan.QuadaRix.ReloadConfigurationRequest) As RalmeVan.QuadaRix.ReloadConfigurationResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ReloadConfiguration
            ' Implements the contract's ReloadConfiguration under a prefixed name, so the public
            ' name ReloadConfiguration belongs to the token-only Sub below. Callers holding a
            ' request object reach this form through the interface or by this prefixed name.
            Return MyBase.Channel.ReloadConfiguration(request)
        End Function
        
        '''<remarks/>
        Public Sub ReloadConfiguration(ByVal AuthToken As String)
            ' The request carries AuthToken alone; the operation takes no other input.
            Dim inValue As RalmeVan.QuadaRix.ReloadConfigurationRequest = New RalmeVan.QuadaRix.ReloadConfigurationRequest()
            inValue.Body = New RalmeVan.QuadaRix.ReloadConfigurationRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The interface cast is what reaches the prefixed implementation above, since the
            ' public ReloadConfiguration is this Sub. The response is kept only to complete the
            ' call and is then discarded, so the only failure a caller can see is an exception
            ' from the channel.
            Dim retVal As RalmeVan.QuadaRix.ReloadConfigurationResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ReloadConfiguration(inValue)
        End Sub
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_ReloadConfigurationAsync(ByVal request As RalmeVan.QuadaRix.ReloadConfigurationRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ReloadConfigurationResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ReloadConfigurationAsync
            ' Implements the contract's async member under a prefixed name and returns the
            ' channel's task unchanged.
            Return MyBase.Channel.ReloadConfigurationAsync(request)
        End Function
        
        '''<remarks/>
        Public Function ReloadConfigurationAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ReloadConfigurationResponse)
            ' The request is built with the token only, matching the synchronous Sub.
            Dim inValue As RalmeVan.QuadaRix.ReloadConfigurationRequest = New RalmeVan.QuadaRix.ReloadConfigurationRequest()
            inValue.Body = New RalmeVan.QuadaRix.ReloadConfigurationRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Unlike the Sub, this returns the response task, so the caller can await completion
            ' and observe faults.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ReloadConfigurationAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_RemoveAllSoftware(ByVal request As RalmeVan.QuadaRix.RemoveAllSoftwareRequest) As RalmeVan.QuadaRix.RemoveAllSoftwareResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.RemoveAllSoftware
            ' Implements the contract's RemoveAllSoftware under a prefixed name. The public
            ' RemoveAllSoftware below is a Sub taking only the token.
            Return MyBase.Channel.RemoveAllSoftware(request)
        End Function
        
        '''<remarks/>
        Public Sub RemoveAllSoftware(ByVal AuthToken As String)
            ' Only AuthToken is sent; no company, site or pool narrows this request.
            Dim inValue As RalmeVan.QuadaRix.RemoveAllSoftwareRequest = New RalmeVan.QuadaRix.RemoveAllSoftwareRequest()
            inValue.Body = New RalmeVan.QuadaRix.RemoveAllSoftwareRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The interface cast dispatches to the prefixed implementation above. The response is
            ' discarded, and success is shown only by the call returning without an exception.
            Dim retVal As RalmeVan.QuadaRix.RemoveAllSoftwareResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RemoveAllSoftware(inValue)
        End Sub
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_RemoveAllSoftwareAsync(ByVal request As RalmeVan.QuadaRix.RemoveAllSoftwareRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RemoveAllSoftwareResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.RemoveAllSoftwareAsync
            ' The channel's task is returned through the prefixed implementation of the contract's
            ' async member.
            Return MyBase.Channel.RemoveAllSoftwareAsync(request)
        End Function
        
        '''<remarks/>
        Public Function RemoveAllSoftwareAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RemoveAllSoftwareResponse)
            ' The token-only request is built the same way as in the Sub form.
            Dim inValue As RalmeVan.QuadaRix.RemoveAllSoftwareRequest = New RalmeVan.QuadaRix.RemoveAllSoftwareRequest()
            inValue.Body = New RalmeVan.QuadaRix.RemoveAllSoftwareRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Returns the response task so the caller can await it; no result field is unwrapped.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RemoveAllSoftwareAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteDataCenterSite(ByVal request As RalmeVan.QuadaRix.DeleteDataCenterSiteRequest) As RalmeVan.QuadaRix.DeleteDataCenterSiteResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteDataCenterSite
            ' Forwards the caller's request to the channel unchanged.
            Return MyBase.Channel.DeleteDataCenterSite(request)
        End Function
        
        '''<remarks/>
        Public Function DeleteDataCenterSite(ByVal AuthToken As String, ByVal siteName As String) As String
            ' Deletion is keyed by siteName alone, alongside the token. No data-center identifier
            ' is sent, unlike CreateSiteResources.
            Dim inValue As RalmeVan.QuadaRix.DeleteDataCenterSiteRequest = New RalmeVan.QuadaRix.DeleteDataCenterSiteRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteDataCenterSiteRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' siteName is copied as given, so its case and whitespace are not normalized here.
            inValue.Body.siteName = siteName
            ' Dispatch goes through the interface to the request-based DeleteDataCenterSite
            ' implementation.
            Dim retVal As RalmeVan.QuadaRix.DeleteDataCenterSiteResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteDataCenterSite(inValue)
            ' The String result is returned as received, and this wrapper does not interpret its
            ' content. Callers must handle Nothing or empty themselves.
            Return retVal.Body.DeleteDataCenterSiteResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteDataCenterSiteAsync(ByVal request As RalmeVan.QuadaRix.DeleteDataCenterSiteRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteDataCenterSiteResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteDataCenterSiteAsync
            ' The task comes straight from the channel.
            Return MyBase.Channel.DeleteDataCenterSiteAsync(request)
        End Function
        
        '''<remarks/>
        Public Function DeleteDataCenterSiteAsync(ByVal AuthToken As String, ByVal siteName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteDataCenterSiteResponse)
            ' The request is built the same way as in the synchronous form.
            Dim inValue As RalmeVan.QuadaRix.DeleteDataCenterSiteRequest = New RalmeVan.QuadaRix.DeleteDataCenterSiteRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteDataCenterSiteRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.siteName = siteName
            ' The whole response task is returned; the string result is in its Body.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteDataCenterSiteAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_StopDataCenter(ByVal request As RalmeVan.QuadaRix.StopDataCenterRequest) As RalmeVan.QuadaRix.StopDataCenterResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.StopDataCenter
            ' Implements the contract's StopDataCenter under a prefixed name, leaving
            ' StopDataCenter free for the token-only wrapper below.
            Return MyBase.Channel.StopDataCenter(request)
        End Function
        
        '''<remarks/>
        Public Function StopDataCenter(ByVal AuthToken As String) As Boolean
            ' Only AuthToken is sent. Nothing in the request names which data center, so any
            ' scoping comes from the token or the service.
            Dim inValue As RalmeVan.QuadaRix.StopDataCenterRequest = New RalmeVan.QuadaRix.StopDataCenterRequest()
            inValue.Body = New RalmeVan.QuadaRix.StopDataCenterRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The interface cast reaches the prefixed implementation above, which sends the
            ' request over MyBase.Channel.
            Dim retVal As RalmeVan.QuadaRix.StopDataCenterResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).StopDataCenter(inValue)
            ' Returns the Boolean result field. A missing Body throws here rather than yielding
            ' False.
            Return retVal.Body.StopDataCenterResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_StopDataCenterAsync(ByVal request As RalmeVan.QuadaRix.StopDataCenterRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.StopDataCenterResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.StopDataCenterAsync
            ' The channel's task is passed through via the prefixed implementation of the async
            ' contract member.
            Return MyBase.Channel.StopDataCenterAsync(request)
        End Function
        
        '''<remarks/>
        Public Function StopDataCenterAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.StopDataCenterResponse)
            ' The request is built with the token only, as in the synchronous form.
            Dim inValue As RalmeVan.QuadaRix.StopDataCenterRequest = New RalmeVan.QuadaRix.StopDataCenterRequest()
            inValue.Body = New RalmeVan.QuadaRix.StopDataCenterRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Returns the response task; the Boolean is in Body.StopDataCenterResult once it
            ' completes.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).StopDataCenterAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetDataCenterStatus(ByVal request As RalmeVan.QuadaRix.GetDataCenterStatusRequest) As RalmeVan.QuadaRix.GetDataCenterStatusResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterStatus
            ' Implements the contract's GetDataCenterStatus under a prefixed name and forwards
            ' straight to the channel.
            Return MyBase.Channel.GetDataCenterStatus(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterStatus(ByVal AuthToken As String) As RalmeVan.QuadaRix.GetDataCenterStatusReturnValues
            ' The token is the only input, as with StopDataCenter.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterStatusRequest = New RalmeVan.QuadaRix.GetDataCenterStatusRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterStatusRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Dispatch through the interface reaches the prefixed implementation, since the public
            ' GetDataCenterStatus takes a String.
            Dim retVal As RalmeVan.QuadaRix.GetDataCenterStatusResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterStatus(inValue)
            ' The GetDataCenterStatusReturnValues object is returned as received.
            Return retVal.Body.GetDataCenterStatusResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetDataCenterStatusAsync(ByVal request As RalmeVan.QuadaRix.GetDataCenterStatusRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterStatusResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterStatusAsync
            ' The channel's task is returned unchanged.
            Return MyBase.Channel.GetDataCenterStatusAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterStatusAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterStatusResponse)
            ' The request is built with the token only.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterStatusRequest = New RalmeVan.QuadaRix.GetDataCenterStatusRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterStatusRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Returns the response task without unwrapping GetDataCenterStatusResult.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterStatusAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetProcessingStatus(ByVal request As RalmeVan.QuadaRix.SetProcessingStatusRequest) As RalmeVan.QuadaRix.SetProcessingStatusResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.SetProcessingStatus
            ' Forwards the caller's request to the channel.
            Return MyBase.Channel.SetProcessingStatus(request)
        End Function
        
        '''<remarks/>
        Public Function SetProcessingStatus(ByVal AuthToken As String, ByVal StatusThread As RalmeVan.QuadaRix.StatusThread, ByVal Status As RalmeVan.QuadaRix.Status, ByVal RequestedBy As String) As Boolean
            ' Four fields are sent: the token, the StatusThread and Status values, and the
            ' RequestedBy string.
            Dim inValue As RalmeVan.QuadaRix.SetProcessingStatusRequest = New RalmeVan.QuadaRix.SetProcessingStatusRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetProcessingStatusRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' StatusThread and Status are assigned as passed, so this wrapper places no limit on
            ' which combinations may be sent together.
            inValue.Body.StatusThread = StatusThread
            inValue.Body.Status = Status
            ' RequestedBy is copied as given; Nothing or an empty string is not replaced here.
            inValue.Body.RequestedBy = RequestedBy
            ' The interface cast routes to the request-based SetProcessingStatus, which performs
            ' the channel call.
            Dim retVal As RalmeVan.QuadaRix.SetProcessingStatusResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetProcessingStatus(inValue)
            ' Returns the Boolean result field from the response Body.
            Return retVal.Body.SetProcessingStatusResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetProcessingStatusAsync(ByVal request As RalmeVan.QuadaRix.SetProcessingStatusRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetProcessingStatusResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.SetProcessingStatusAsync
            ' The channel's task is handed back unchanged.
            Return MyBase.Channel.SetProcessingStatusAsync(request)
        End Function
        
        '''<remarks/>
        Public Function SetProcessingStatusAsync(ByVal AuthToken As String, ByVal StatusThread As RalmeVan.QuadaRix.StatusThread, ByVal Status As RalmeVan.QuadaRix.Status, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetProcessingStatusResponse)
            ' The body is filled with the same four fields as in the synchronous wrapper.
            Dim inValue As RalmeVan.QuadaRix.SetProcessingStatusRequest = New RalmeVan.QuadaRix.SetProcessingStatusRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetProcessingStatusRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StatusThread = StatusThread
            inValue.Body.Status = Status
            inValue.Body.RequestedBy = RequestedBy
            ' Returns the response task; the caller reads Body.SetProcessingStatusResult after
            ' awaiting it.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetProcessingStatusAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDataCenterLogs(ByVal request As RalmeVan.QuadaRix.GetDataCenterLogsRequest) As RalmeVan.QuadaRix.GetDataCenterLogsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterLogs
            ' Forwards the request to the channel as given.
            Return MyBase.Channel.GetDataCenterLogs(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterLogs(ByVal AuthToken As String, ByVal StartDate As Date, ByVal EndDate As Date) As RalmeVan.QuadaRix.DataCenterLog()
            ' The log query is bounded by StartDate and EndDate, sent alongside the token.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterLogsRequest = New RalmeVan.QuadaRix.GetDataCenterLogsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterLogsRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Both dates are copied as given. No check is made here that StartDate is not after
            ' EndDate, so a reversed range such as 10 March to 1 March is sent unchanged.
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            ' Dispatch goes through the interface to the request-based GetDataCenterLogs
            ' implementation.
            Dim retVal As RalmeVan.QuadaRix.GetDataCenterLogsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterLogs(inValue)
            ' The DataCenterLog array is returned as received, with no check for Nothing. Callers
            ' that loop over it must handle Nothing as well as a zero-length array.
            Return retVal.Body.GetDataCenterLogsResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDataCenterLogsAsync(ByVal request As RalmeVan.QuadaRix.GetDataCenterLogsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterLogsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterLogsAsync
            ' The channel's task is returned directly.
            Return MyBase.Channel.GetDataCenterLogsAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterLogsAsync(ByVal AuthToken As String, ByVal StartDate As Date, ByVal EndDate As Date) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterLogsResponse)
            ' The request is built with the same three fields as the synchronous form.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterLogsRequest = New RalmeVan.QuadaRix.GetDataCenterLogsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterLogsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            ' The response task is returned; the log array is in Body.GetDataCenterLogsResult.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterLogsAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDataCenterLogDetail(ByVal request As RalmeVan.QuadaRix.GetDataCenterLogDetailRequest) As RalmeVan.QuadaRix.GetDataCenterLogDetailResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterLogDetail
            ' Forwards the caller's request unchanged.
            Return MyBase.Channel.GetDataCenterLogDetail(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterLogDetail(ByVal AuthToken As String, ByVal LogID As String) As RalmeVan.QuadaRix.DataCenterLogDetail()
            ' Detail is fetched by LogID, which is a String here, not a number.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterLogDetailRequest = New RalmeVan.QuadaRix.GetDataCenterLogDetailRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterLogDetailRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' LogID is copied as given, with no parsing or format check in this wrapper.
            inValue.Body.LogID = LogID
            ' The interface cast selects the request-based GetDataCenterLogDetail, which performs
            ' the channel call.
            Dim retVal As RalmeVan.QuadaRix.GetDataCenterLogDetailResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterLogDetail(inValue)
            ' Returns the DataCenterLogDetail array as received. No check for Nothing is made, so
            ' callers should handle it as well as an empty array.
            Return retVal.Body.GetDataCenterLogDetailResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDataCenterLogDetailAsync(ByVal request As RalmeVan.QuadaRix.GetDataCenterLogDetailRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterLogDetailResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterLogDetailAsync
            ' The task passes through from the channel.
            Return MyBase.Channel.GetDataCenterLogDetailAsync(request)
        End Function
        
        '''<remarks/>
        Public Function GetDataCenterLogDetailAsync(ByVal AuthToken As String, ByVal LogID As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterLogDetailResponse)
            ' The request is built the same way as in the synchronous form.
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterLogDetailRequest = New RalmeVan.QuadaRix.GetDataCenterLogDetailRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterLogDetailRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.LogID = LogID
            ' Returns the response task without unwrapping the detail array.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterLogDetailAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListClientFirewallRules(ByVal request As RalmeVan.QuadaRix.ListClientFirewallRulesRequest) As RalmeVan.QuadaRix.ListClientFirewallRulesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListClientFirewallRules
            ' Forwards the request object to the channel.
            Return MyBase.Channel.ListClientFirewallRules(request)
        End Function
        
        '''<remarks/>
        Public Function ListClientFirewallRules(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ClientFirewallRuleReturnValues
            ' This request carries ClientCompanyCode rather than CompanyCode, alongside the token.
            Dim inValue As RalmeVan.QuadaRix.ListClientFirewallRulesRequest = New RalmeVan.QuadaRix.ListClientFirewallRulesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListClientFirewallRulesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' ClientCompanyCode is copied as given, and Nothing reaches the body unchanged.
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' Dispatch through the interface reaches the request-based ListClientFirewallRules,
            ' which sends the message.
            Dim retVal As RalmeVan.QuadaRix.ListClientFirewallRulesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListClientFirewallRules(inValue)
            ' Returns the ClientFirewallRuleReturnValues object from the response Body as
            ' received.
            Return retVal.Body.ListClientFirewallRulesResult
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListClientFirewallRulesAsync(ByVal request As RalmeVan.QuadaRix.ListClientFirewallRulesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListClientFirewallRulesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListClientFirewallRulesAsync
            ' The channel's task is returned unchanged.
            Return MyBase.Channel.ListClientFirewallRulesAsync(request)
        End Function
        
        '''<remarks/>
        Public Function ListClientFirewallRulesAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListClientFirewallRulesResponse)
            ' The request is built with the same two fields as the synchronous form.
            Dim inValue As RalmeVan.QuadaRix.ListClientFirewallRulesRequest = New RalmeVan.QuadaRix.ListClientFirewallRulesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListClientFirewallRulesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' Returns the response task; the rules are in Body.ListClientFirewallRulesResult.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListClientFirewallRulesAsync(inValue)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateClientFirewallRule(ByVal request As RalmeVan.QuadaRix.CreateClientFirewallRuleRequest) As RalmeVan.QuadaRix.CreateClientFirewallRuleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateClientFirewallRule
            ' Request-based form of the firewall-rule creation call. It forwards the caller's
            ' request to MyBase.Channel unchanged, so the caller must build the request and fill
            ' its Body before calling.
            Return MyBase.Channel.CreateClientFirewallRule(request)
        End Function
        
    End Class
    
End Namespace
