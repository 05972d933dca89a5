' Exposes the backup-related operations of the QuadaRix SOAP contract through a WCF ClientBase
' proxy, as one partial slice of the QuadaRixSoapClient class. Most operations come as four
' methods: a message-level implementation of the interface member that hands a prebuilt request to
' MyBase.Channel, a flat-parameter overload that builds that request and unwraps the result, and
' asynchronous twins of both. Data goes from the caller's arguments into a freshly created request
' Body, through an interface-typed call to the channel, and back out of the response Body. Apart
' from the channel owned by the ClientBase base class, no state is kept between calls, so this
' code imposes no call order.
Imports System.ComponentModel
Imports System.Xml.Serialization


Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Message-level implementation of the contract member: it takes the whole wrapped request
        ''' and returns the whole wrapped response. The Advanced browsable state keeps it out of
        ''' default IntelliSense lists, which steers callers toward the flat overload below. It is
        ''' still Public, because VB makes class members without an access modifier Public.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetASAPActivityEventDetails(ByVal request As RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest) As RalmeVan.QuadaRix.GetASAPActivityEventDetailsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetASAPActivityEventDetails
            ' Forwards the request unchanged to the channel supplied by ClientBase. Nothing is
            ' validated here, so a service fault or a transport failure surfaces as a WCF
            ' exception thrown from this call.
            Return MyBase.Channel.GetASAPActivityEventDetails(request)
        End Function
        
        ''' <summary>
        ''' Flat overload that packs the token and event id into a request, sends it through the
        ''' contract and returns only the result array. Example: GetASAPActivityEventDetails("abc",
        ''' 7) sends a body with AuthToken "abc" and ASAPActivityEventId 7, then returns
        ''' Body.GetASAPActivityEventDetailsResult from the reply.
        ''' </summary>
        Public Function GetASAPActivityEventDetails(ByVal AuthToken As String, ByVal ASAPActivityEventId As Integer) As RalmeVan.QuadaRix.ASAPActivityEventDetail()
            Dim inValue As RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest = New RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest()
            ' The Body is created before any of its fields are set. Each call therefore fills its
            ' own body object and does not depend on whatever the request constructor leaves in
            ' place.
            inValue.Body = New RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityEventId = ASAPActivityEventId
            ' Calling through the QuadaRixSoap interface reaches whichever class member implements
            ' the contract, whatever that member is named. This overload therefore keeps working
            ' even when the implementing method has a different name, as
            ' GETDefaultBackupSchedules' implementation does.
            Dim retVal As RalmeVan.QuadaRix.GetASAPActivityEventDetailsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetASAPActivityEventDetails(inValue)
            ' If the response arrives with a Nothing Body, this line throws a
            ' NullReferenceException. A Nothing result inside a valid body is handed back to the
            ' caller as is.
            Return retVal.Body.GetASAPActivityEventDetailsResult
        End Function
        
        ''' <summary>
        ''' Task-returning twin of the message-level method, implementing the contract's Async
        ''' member. Like its synchronous partner, it is hidden from default IntelliSense.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetASAPActivityEventDetailsAsync(ByVal request As RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetASAPActivityEventDetailsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetASAPActivityEventDetailsAsync
            ' Returns the channel's task directly without awaiting it, so completion, cancellation
            ' and faults are seen by whoever awaits the returned task.
            Return MyBase.Channel.GetASAPActivityEventDetailsAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous overload, this returns the whole wrapped response inside the
        ''' task. After awaiting, callers must read Body.GetASAPActivityEventDetailsResult
        ''' themselves.
        ''' </summary>
        Public Function GetASAPActivityEventDetailsAsync(ByVal AuthToken As String, ByVal ASAPActivityEventId As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetASAPActivityEventDetailsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest = New RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetASAPActivityEventDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityEventId = ASAPActivityEventId
            ' Request construction runs synchronously on the calling thread before the task is
            ' obtained. Only the exchange with the service is represented by the returned task.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetASAPActivityEventDetailsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level Phase1 call. Its request and response types are separate from Phase3's
        ''' even though both carry the same two fields, so a request built for one cannot be passed
        ''' to the other.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function Phase1(ByVal request As RalmeVan.QuadaRix.Phase1Request) As RalmeVan.QuadaRix.Phase1Response Implements RalmeVan.QuadaRix.QuadaRixSoap.Phase1
            Return MyBase.Channel.Phase1(request)
        End Function
        
        ''' <summary>
        ''' Sends the token and a ProvisioningCollectionId and returns the Boolean from the response
        ''' body. Example: Phase1("abc", 42) returns whatever Body.Phase1Result holds, so a False
        ''' comes from the service and not from any check made in this method.
        ''' </summary>
        Public Function Phase1(ByVal AuthToken As String, ByVal ProvisioningCollectionId As Integer) As Boolean
            Dim inValue As RalmeVan.QuadaRix.Phase1Request = New RalmeVan.QuadaRix.Phase1Request()
            inValue.Body = New RalmeVan.QuadaRix.Phase1RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProvisioningCollectionId = ProvisioningCollectionId
            Dim retVal As RalmeVan.QuadaRix.Phase1Response = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).Phase1(inValue)
            ' Reading Phase1Result from a Nothing Body throws a NullReferenceException rather than
            ' quietly returning False.
            Return retVal.Body.Phase1Result
        End Function
        
        ''' <summary>
        ''' Async message-level Phase1, bound to the contract's Phase1Async through Implements.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function Phase1Async(ByVal request As RalmeVan.QuadaRix.Phase1Request) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.Phase1Response) Implements RalmeVan.QuadaRix.QuadaRixSoap.Phase1Async
            Return MyBase.Channel.Phase1Async(request)
        End Function
        
        ''' <summary>
        ''' Returns Task(Of Phase1Response), not Task(Of Boolean). The Boolean sits at
        ''' Body.Phase1Result once the task completes.
        ''' </summary>
        Public Function Phase1Async(ByVal AuthToken As String, ByVal ProvisioningCollectionId As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.Phase1Response)
            Dim inValue As RalmeVan.QuadaRix.Phase1Request = New RalmeVan.QuadaRix.Phase1Request()
            inValue.Body = New RalmeVan.QuadaRix.Phase1RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProvisioningCollectionId = ProvisioningCollectionId
            ' Builds the request exactly as the synchronous overload does, then hands it to the
            ' contract's async member.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).Phase1Async(inValue)
        End Function
        
        ''' <summary>
        ''' Phase3 mirrors Phase1 field for field but goes to its own contract member and request
        ''' type, so the two operations are never confused on the wire.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function Phase3(ByVal request As RalmeVan.QuadaRix.Phase3Request) As RalmeVan.QuadaRix.Phase3Response Implements RalmeVan.QuadaRix.QuadaRixSoap.Phase3
            Return MyBase.Channel.Phase3(request)
        End Function
        
        ''' <summary>
        ''' Same shape as Phase1: a token and a ProvisioningCollectionId go in, and the Boolean from
        ''' Body.Phase3Result comes back.
        ''' </summary>
        Public Function Phase3(ByVal AuthToken As String, ByVal ProvisioningCollectionId As Integer) As Boolean
            Dim inValue As RalmeVan.QuadaRix.Phase3Request = New RalmeVan.QuadaRix.Phase3Request()
            inValue.Body = New RalmeVan.QuadaRix.Phase3RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProvisioningCollectionId = ProvisioningCollectionId
            Dim retVal As RalmeVan.QuadaRix.Phase3Response = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).Phase3(inValue)
            ' A Nothing response Body throws here instead of yielding False.
            Return retVal.Body.Phase3Result
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function Phase3Async(ByVal request As RalmeVan.QuadaRix.Phase3Request) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.Phase3Response) Implements RalmeVan.QuadaRix.QuadaRixSoap.Phase3Async
            Return MyBase.Channel.Phase3Async(request)
        End Function
        
        ''' <summary>
        ''' Async Phase3 leaves unwrapping to the caller; the result is at Body.Phase3Result of the
        ''' awaited response.
        ''' </summary>
        Public Function Phase3Async(ByVal AuthToken As String, ByVal ProvisioningCollectionId As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.Phase3Response)
            Dim inValue As RalmeVan.QuadaRix.Phase3Request = New RalmeVan.QuadaRix.Phase3Request()
            inValue.Body = New RalmeVan.QuadaRix.Phase3RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProvisioningCollectionId = ProvisioningCollectionId
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).Phase3Async(inValue)
        End Function
        
        ''' <summary>
        ''' Implements the contract's GETDefaultBackupSchedules under a prefixed class-level name.
        ''' The Implements clause, not the method name, is what binds it to the contract, so the
        ''' prefixed name can change without affecting callers that use the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETDefaultBackupSchedules(ByVal request As RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest) As RalmeVan.QuadaRix.GETDefaultBackupSchedulesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETDefaultBackupSchedules
            ' The channel is typed as the contract interface, so the plain contract name is used
            ' here and reaches the service operation directly.
            Return MyBase.Channel.GETDefaultBackupSchedules(request)
        End Function
        
        ''' <summary>
        ''' Needs only the token. No company or server selector is sent, and the BackupSchedule
        ''' array from the response body is returned.
        ''' </summary>
        Public Function GETDefaultBackupSchedules(ByVal AuthToken As String) As RalmeVan.QuadaRix.BackupSchedule()
            Dim inValue As RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest = New RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The cast to the interface is needed here: the message-level implementation is named
            ' QuadaRix_QuadaRixSoap_GETDefaultBackupSchedules, so the class itself has no
            ' GETDefaultBackupSchedules that accepts a request object. Calling through the
            ' contract name is the only way to reach it from this overload.
            Dim retVal As RalmeVan.QuadaRix.GETDefaultBackupSchedulesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETDefaultBackupSchedules(inValue)
            ' Same unwrap rule as the other overloads: a Nothing Body throws, and a Nothing array
            ' is returned unchanged.
            Return retVal.Body.GETDefaultBackupSchedulesResult
        End Function
        
        ''' <summary>
        ''' Async counterpart, also living under a prefixed name and tied to
        ''' GETDefaultBackupSchedulesAsync only by its Implements clause.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETDefaultBackupSchedulesAsync(ByVal request As RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETDefaultBackupSchedulesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETDefaultBackupSchedulesAsync
            Return MyBase.Channel.GETDefaultBackupSchedulesAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole response in the task. After awaiting, the array is found at
        ''' Body.GETDefaultBackupSchedulesResult.
        ''' </summary>
        Public Function GETDefaultBackupSchedulesAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETDefaultBackupSchedulesResponse)
            Dim inValue As RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest = New RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETDefaultBackupSchedulesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The interface cast is needed here for the same reason as in the synchronous
            ' overload: the async implementation also carries a prefixed name.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETDefaultBackupSchedulesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level update of a default schedule, keyed by a server-type string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTDefaultBackupSchedule(ByVal request As RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest) As RalmeVan.QuadaRix.PUTDefaultBackupScheduleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTDefaultBackupSchedule
            Return MyBase.Channel.PUTDefaultBackupSchedule(request)
        End Function
        
        ''' <summary>
        ''' Sends the token, a ServerType string, an UpdatedBackupSchedule and a ModifiedBy name,
        ''' then returns the service's Boolean. None of the strings are checked or trimmed, so an
        ''' empty or Nothing ServerType is placed in the body unchanged.
        ''' </summary>
        Public Function PUTDefaultBackupSchedule(ByVal AuthToken As String, ByVal ServerType As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal ModifiedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest = New RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerType = ServerType
            ' The same UpdatedBackupSchedule type is also used by the per-server PUT and POST
            ' calls below, so a schedule built for one can be passed to the others.
            inValue.Body.BackupSchedule = BackupSchedule
            inValue.Body.ModifiedBy = ModifiedBy
            Dim retVal As RalmeVan.QuadaRix.PUTDefaultBackupScheduleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTDefaultBackupSchedule(inValue)
            ' A True or False here is decided by the service; this method adds no meaning of its
            ' own.
            Return retVal.Body.PUTDefaultBackupScheduleResult
        End Function
        
        ''' <summary>
        ''' Async message-level update, returning the channel's task untouched.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTDefaultBackupScheduleAsync(ByVal request As RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTDefaultBackupScheduleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTDefaultBackupScheduleAsync
            Return MyBase.Channel.PUTDefaultBackupScheduleAsync(request)
        End Function
        
        ''' <summary>
        ''' Mirrors the synchronous overload's arguments but returns Task(Of
        ''' PUTDefaultBackupScheduleResponse). The Boolean sits at
        ''' Body.PUTDefaultBackupScheduleResult.
        ''' </summary>
        Public Function PUTDefaultBackupScheduleAsync(ByVal AuthToken As String, ByVal ServerType As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal ModifiedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTDefaultBackupScheduleResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest = New RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTDefaultBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerType = ServerType
            inValue.Body.BackupSchedule = BackupSchedule
            inValue.Body.ModifiedBy = ModifiedBy
            ' Fields are copied in the same order as in the synchronous overload; that order
            ' carries no meaning, since each field is set by name.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTDefaultBackupScheduleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level read of one server's schedule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupSchedule(ByVal request As RalmeVan.QuadaRix.GETServerBackupScheduleRequest) As RalmeVan.QuadaRix.GETServerBackupScheduleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupSchedule
            Return MyBase.Channel.GETServerBackupSchedule(request)
        End Function
        
        ''' <summary>
        ''' Looks up a schedule by the pair CompanyCode and ServerName. It returns a single
        ''' ServerBackupSchedule, not an array like the defaults call.
        ''' </summary>
        Public Function GETServerBackupSchedule(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String) As RalmeVan.QuadaRix.ServerBackupSchedule
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupScheduleRequest = New RalmeVan.QuadaRix.GETServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            Dim retVal As RalmeVan.QuadaRix.GETServerBackupScheduleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupSchedule(inValue)
            ' A Nothing schedule inside a valid body is passed straight back, so callers should be
            ' ready for it.
            Return retVal.Body.GETServerBackupScheduleResult
        End Function
        
        ''' <summary>
        ''' Async message-level read, passing the task straight from the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupScheduleAsync(ByVal request As RalmeVan.QuadaRix.GETServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupScheduleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupScheduleAsync
            Return MyBase.Channel.GETServerBackupScheduleAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited response holds the schedule at Body.GETServerBackupScheduleResult; nothing
        ''' is unwrapped here.
        ''' </summary>
        Public Function GETServerBackupScheduleAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupScheduleResponse)
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupScheduleRequest = New RalmeVan.QuadaRix.GETServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupScheduleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level update of one server's schedule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTServerBackupSchedule(ByVal request As RalmeVan.QuadaRix.PUTServerBackupScheduleRequest) As RalmeVan.QuadaRix.PUTServerBackupScheduleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTServerBackupSchedule
            Return MyBase.Channel.PUTServerBackupSchedule(request)
        End Function
        
        ''' <summary>
        ''' Uses the same identifying pair as the read, plus the new schedule and a ModifiedBy name.
        ''' The Boolean comes straight from the response body.
        ''' </summary>
        Public Function PUTServerBackupSchedule(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal ModifiedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PUTServerBackupScheduleRequest = New RalmeVan.QuadaRix.PUTServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupSchedule = BackupSchedule
            ' ModifiedBy is the name sent with updates. The POST variant sends CreatedBy and the
            ' DELETE variant sends RemovedBy in the matching slot.
            inValue.Body.ModifiedBy = ModifiedBy
            Dim retVal As RalmeVan.QuadaRix.PUTServerBackupScheduleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTServerBackupSchedule(inValue)
            Return retVal.Body.PUTServerBackupScheduleResult
        End Function
        
        ''' <summary>
        ''' Async message-level update of one server's schedule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTServerBackupScheduleAsync(ByVal request As RalmeVan.QuadaRix.PUTServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTServerBackupScheduleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTServerBackupScheduleAsync
            Return MyBase.Channel.PUTServerBackupScheduleAsync(request)
        End Function
        
        ''' <summary>
        ''' Same five arguments as the synchronous update, but the caller receives the wrapped
        ''' response inside a task.
        ''' </summary>
        Public Function PUTServerBackupScheduleAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal ModifiedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTServerBackupScheduleResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTServerBackupScheduleRequest = New RalmeVan.QuadaRix.PUTServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupSchedule = BackupSchedule
            inValue.Body.ModifiedBy = ModifiedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTServerBackupScheduleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level create of a server schedule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function POSTServerBackupSchedule(ByVal request As RalmeVan.QuadaRix.POSTServerBackupScheduleRequest) As RalmeVan.QuadaRix.POSTServerBackupScheduleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.POSTServerBackupSchedule
            Return MyBase.Channel.POSTServerBackupSchedule(request)
        End Function
        
        ''' <summary>
        ''' Differs from PUTServerBackupSchedule only in its request type and in sending CreatedBy
        ''' instead of ModifiedBy. Choosing POST or PUT selects a different service operation, and
        ''' nothing here checks whether a schedule already exists.
        ''' </summary>
        Public Function POSTServerBackupSchedule(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal CreatedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.POSTServerBackupScheduleRequest = New RalmeVan.QuadaRix.POSTServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.POSTServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupSchedule = BackupSchedule
            inValue.Body.CreatedBy = CreatedBy
            Dim retVal As RalmeVan.QuadaRix.POSTServerBackupScheduleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).POSTServerBackupSchedule(inValue)
            ' The Boolean from Body.POSTServerBackupScheduleResult is returned without
            ' interpretation.
            Return retVal.Body.POSTServerBackupScheduleResult
        End Function
        
        ''' <summary>
        ''' Async message-level create, bound to POSTServerBackupScheduleAsync.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function POSTServerBackupScheduleAsync(ByVal request As RalmeVan.QuadaRix.POSTServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.POSTServerBackupScheduleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.POSTServerBackupScheduleAsync
            Return MyBase.Channel.POSTServerBackupScheduleAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the wrapped response in a task; the caller reads
        ''' Body.POSTServerBackupScheduleResult after awaiting.
        ''' </summary>
        Public Function POSTServerBackupScheduleAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As RalmeVan.QuadaRix.UpdatedBackupSchedule, ByVal CreatedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.POSTServerBackupScheduleResponse)
            Dim inValue As RalmeVan.QuadaRix.POSTServerBackupScheduleRequest = New RalmeVan.QuadaRix.POSTServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.POSTServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupSchedule = BackupSchedule
            inValue.Body.CreatedBy = CreatedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).POSTServerBackupScheduleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level removal of a server schedule.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DELETEServerBackupSchedule(ByVal request As RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest) As RalmeVan.QuadaRix.DELETEServerBackupScheduleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DELETEServerBackupSchedule
            Return MyBase.Channel.DELETEServerBackupSchedule(request)
        End Function
        
        ''' <summary>
        ''' Removal takes no schedule object, only the CompanyCode and ServerName pair and a
        ''' RemovedBy name. It returns the service's Boolean.
        ''' </summary>
        Public Function DELETEServerBackupSchedule(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RemovedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest = New RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.DELETEServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.RemovedBy = RemovedBy
            Dim retVal As RalmeVan.QuadaRix.DELETEServerBackupScheduleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DELETEServerBackupSchedule(inValue)
            ' A Nothing Body throws here, so a failed exchange is never reported as False.
            Return retVal.Body.DELETEServerBackupScheduleResult
        End Function
        
        ''' <summary>
        ''' Async message-level removal.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DELETEServerBackupScheduleAsync(ByVal request As RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DELETEServerBackupScheduleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DELETEServerBackupScheduleAsync
            Return MyBase.Channel.DELETEServerBackupScheduleAsync(request)
        End Function
        
        ''' <summary>
        ''' Takes the same four strings as the synchronous removal, and the Boolean is read from the
        ''' awaited response body.
        ''' </summary>
        Public Function DELETEServerBackupScheduleAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RemovedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DELETEServerBackupScheduleResponse)
            Dim inValue As RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest = New RalmeVan.QuadaRix.DELETEServerBackupScheduleRequest()
            inValue.Body = New RalmeVan.QuadaRix.DELETEServerBackupScheduleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.RemovedBy = RemovedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DELETEServerBackupScheduleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level listing of a server's backups.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupList(ByVal request As RalmeVan.QuadaRix.GETServerBackupListRequest) As RalmeVan.QuadaRix.GETServerBackupListResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupList
            Return MyBase.Channel.GETServerBackupList(request)
        End Function
        
        ''' <summary>
        ''' Selects by ServerName alone, with no CompanyCode, unlike the schedule and log calls. It
        ''' returns a ServerBackup array.
        ''' </summary>
        Public Function GETServerBackupList(ByVal AuthToken As String, ByVal ServerName As String) As RalmeVan.QuadaRix.ServerBackup()
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupListRequest = New RalmeVan.QuadaRix.GETServerBackupListRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupListRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            Dim retVal As RalmeVan.QuadaRix.GETServerBackupListResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupList(inValue)
            ' The array is returned exactly as deserialized; no sorting or filtering happens here.
            Return retVal.Body.GETServerBackupListResult
        End Function
        
        ''' <summary>
        ''' Async message-level listing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupListAsync(ByVal request As RalmeVan.QuadaRix.GETServerBackupListRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupListResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupListAsync
            Return MyBase.Channel.GETServerBackupListAsync(request)
        End Function
        
        ''' <summary>
        ''' The task carries the whole response, and the array is at Body.GETServerBackupListResult.
        ''' </summary>
        Public Function GETServerBackupListAsync(ByVal AuthToken As String, ByVal ServerName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupListResponse)
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupListRequest = New RalmeVan.QuadaRix.GETServerBackupListRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupListRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupListAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level log query.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupLogs(ByVal request As RalmeVan.QuadaRix.GETServerBackupLogsRequest) As RalmeVan.QuadaRix.GETServerBackupLogsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupLogs
            Return MyBase.Channel.GETServerBackupLogs(request)
        End Function
        
        ''' <summary>
        ''' Fetches Log entries for one server between two Date values. The dates are copied
        ''' unchanged: nothing here converts them to UTC or checks that the start comes before the
        ''' end, so local times or a reversed range are sent exactly as given.
        ''' </summary>
        Public Function GETServerBackupLogs(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date) As RalmeVan.QuadaRix.Log()
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupLogsRequest = New RalmeVan.QuadaRix.GETServerBackupLogsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupLogsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            ' EndDateTimeUTC is set independently of StartDateTimeUTC, so equal values are
            ' accepted and passed on.
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            Dim retVal As RalmeVan.QuadaRix.GETServerBackupLogsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupLogs(inValue)
            ' The Log array from the response body is returned without any further filtering
            ' against the requested range.
            Return retVal.Body.GETServerBackupLogsResult
        End Function
        
        ''' <summary>
        ''' Async message-level log query.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETServerBackupLogsAsync(ByVal request As RalmeVan.QuadaRix.GETServerBackupLogsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupLogsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServerBackupLogsAsync
            Return MyBase.Channel.GETServerBackupLogsAsync(request)
        End Function
        
        ''' <summary>
        ''' Same five arguments as the synchronous query. The Log array sits at
        ''' Body.GETServerBackupLogsResult of the awaited response.
        ''' </summary>
        Public Function GETServerBackupLogsAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServerBackupLogsResponse)
            Dim inValue As RalmeVan.QuadaRix.GETServerBackupLogsRequest = New RalmeVan.QuadaRix.GETServerBackupLogsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServerBackupLogsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServerBackupLogsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level PUTBackupServerRequest call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTBackupServerRequest(ByVal request As RalmeVan.QuadaRix.PUTBackupServerRequestRequest) As RalmeVan.QuadaRix.PUTBackupServerRequestResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTBackupServerRequest
            Return MyBase.Channel.PUTBackupServerRequest(request)
        End Function
        
        ''' <summary>
        ''' Sends the token, the server identity pair and a RequestedBy name, and returns the
        ''' service's Boolean. What the service does with the request is not visible from this
        ''' client.
        ''' </summary>
        Public Function PUTBackupServerRequest(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PUTBackupServerRequestRequest = New RalmeVan.QuadaRix.PUTBackupServerRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTBackupServerRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.PUTBackupServerRequestResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTBackupServerRequest(inValue)
            ' A Nothing Body throws rather than reporting False.
            Return retVal.Body.PUTBackupServerRequestResult
        End Function
        
        ''' <summary>
        ''' Async message-level PUTBackupServerRequest.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTBackupServerRequestAsync(ByVal request As RalmeVan.QuadaRix.PUTBackupServerRequestRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTBackupServerRequestResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTBackupServerRequestAsync
            Return MyBase.Channel.PUTBackupServerRequestAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller gets the wrapped response and reads Body.PUTBackupServerRequestResult after
        ''' awaiting.
        ''' </summary>
        Public Function PUTBackupServerRequestAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTBackupServerRequestResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTBackupServerRequestRequest = New RalmeVan.QuadaRix.PUTBackupServerRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTBackupServerRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTBackupServerRequestAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level restore-to-drive call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTBackupsRestoreToDriveRequest(ByVal request As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest) As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTBackupsRestoreToDriveRequest
            Return MyBase.Channel.PUTBackupsRestoreToDriveRequest(request)
        End Function
        
        ''' <summary>
        ''' backupCreationDateUTC travels as a String, not a Date as in the log query. Its format is
        ''' whatever the caller supplies, and no parsing or validation happens here.
        ''' </summary>
        Public Function PUTBackupsRestoreToDriveRequest(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal backupCreationDateUTC As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest = New RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            ' The string is placed in the body untouched, so any mismatch with the format the
            ' service expects only shows up in the service's answer.
            inValue.Body.backupCreationDateUTC = backupCreationDateUTC
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTBackupsRestoreToDriveRequest(inValue)
            ' Returns the Boolean from Body.PUTBackupsRestoreToDriveRequestResult.
            Return retVal.Body.PUTBackupsRestoreToDriveRequestResult
        End Function
        
        ''' <summary>
        ''' Async message-level restore-to-drive.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTBackupsRestoreToDriveRequestAsync(ByVal request As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTBackupsRestoreToDriveRequestAsync
            Return MyBase.Channel.PUTBackupsRestoreToDriveRequestAsync(request)
        End Function
        
        ''' <summary>
        ''' Takes the same five strings, and the Boolean is read from the awaited response.
        ''' </summary>
        Public Function PUTBackupsRestoreToDriveRequestAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal backupCreationDateUTC As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest = New RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTBackupsRestoreToDriveRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.backupCreationDateUTC = backupCreationDateUTC
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTBackupsRestoreToDriveRequestAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level restore-to-server call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTClientBackupsRestoreToServerRequest(ByVal request As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest) As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTClientBackupsRestoreToServerRequest
            Return MyBase.Channel.PUTClientBackupsRestoreToServerRequest(request)
        End Function
        
        ''' <summary>
        ''' The widest request in this slice: besides the server identity and a creation-date
        ''' string, it carries RestoreToNewServer and ServerType. Example: passing
        ''' RestoreToNewServer False with a ServerType still sends both fields, so any decision to
        ''' ignore ServerType is made by the service.
        ''' </summary>
        Public Function PUTClientBackupsRestoreToServerRequest(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As String, ByVal RestoreToNewServer As Boolean, ByVal ServerType As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest = New RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupCreationDateUTC = BackupCreationDateUTC
            ' The Boolean flag is sent as given; no other field is adjusted to match its value.
            inValue.Body.RestoreToNewServer = RestoreToNewServer
            inValue.Body.ServerType = ServerType
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTClientBackupsRestoreToServerRequest(inValue)
            ' A True or False return is the service's answer for the whole restore request.
            Return retVal.Body.PUTClientBackupsRestoreToServerRequestResult
        End Function
        
        ''' <summary>
        ''' Async message-level restore-to-server.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTClientBackupsRestoreToServerRequestAsync(ByVal request As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTClientBackupsRestoreToServerRequestAsync
            Return MyBase.Channel.PUTClientBackupsRestoreToServerRequestAsync(request)
        End Function
        
        ''' <summary>
        ''' Takes the same seven arguments as the synchronous overload but leaves unwrapping of
        ''' Body.PUTClientBackupsRestoreToServerRequestResult to the caller.
        ''' </summary>
        Public Function PUTClientBackupsRestoreToServerRequestAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As String, ByVal RestoreToNewServer As Boolean, ByVal ServerType As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest = New RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTClientBackupsRestoreToServerRequestRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupCreationDateUTC = BackupCreationDateUTC
            inValue.Body.RestoreToNewServer = RestoreToNewServer
            inValue.Body.ServerType = ServerType
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTClientBackupsRestoreToServerRequestAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level query for a server's backup disks.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETBackupDiskForServer(ByVal request As RalmeVan.QuadaRix.GETBackupDiskForServerRequest) As RalmeVan.QuadaRix.GETBackupDiskForServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETBackupDiskForServer
            Return MyBase.Channel.GETBackupDiskForServer(request)
        End Function
        
        ''' <summary>
        ''' Selects by ServerName alone, with no CompanyCode, and returns a ServerBackupDisk array.
        ''' </summary>
        Public Function GETBackupDiskForServer(ByVal AuthToken As String, ByVal ServerName As String) As RalmeVan.QuadaRix.ServerBackupDisk()
            Dim inValue As RalmeVan.QuadaRix.GETBackupDiskForServerRequest = New RalmeVan.QuadaRix.GETBackupDiskForServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETBackupDiskForServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            Dim retVal As RalmeVan.QuadaRix.GETBackupDiskForServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETBackupDiskForServer(inValue)
            ' The array is returned as deserialized, and a Nothing value is passed through.
            Return retVal.Body.GETBackupDiskForServerResult
        End Function
        
        ''' <summary>
        ''' Async message-level disk query.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GETBackupDiskForServerAsync(ByVal request As RalmeVan.QuadaRix.GETBackupDiskForServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETBackupDiskForServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETBackupDiskForServerAsync
            Return MyBase.Channel.GETBackupDiskForServerAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited response holds the disks at Body.GETBackupDiskForServerResult.
        ''' </summary>
        Public Function GETBackupDiskForServerAsync(ByVal AuthToken As String, ByVal ServerName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETBackupDiskForServerResponse)
            Dim inValue As RalmeVan.QuadaRix.GETBackupDiskForServerRequest = New RalmeVan.QuadaRix.GETBackupDiskForServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETBackupDiskForServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETBackupDiskForServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level removal of a backup disk.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTDeleteBackupDiskFromServer(ByVal request As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest) As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTDeleteBackupDiskFromServer
            Return MyBase.Channel.PUTDeleteBackupDiskFromServer(request)
        End Function
        
        ''' <summary>
        ''' The one flat overload here that returns a String instead of a Boolean or a typed object.
        ''' It identifies the disk by CompanyCode, ServerName and DiskName and records RemovedBy.
        ''' </summary>
        Public Function PUTDeleteBackupDiskFromServer(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal DiskName As String, ByVal RemovedBy As String) As String
            Dim inValue As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest = New RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.DiskName = DiskName
            inValue.Body.RemovedBy = RemovedBy
            Dim retVal As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTDeleteBackupDiskFromServer(inValue)
            ' The text comes from the response body unchanged, so callers must interpret it
            ' themselves; no success test is applied here.
            Return retVal.Body.PUTDeleteBackupDiskFromServerResult
        End Function
        
        ''' <summary>
        ''' Async message-level disk removal.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTDeleteBackupDiskFromServerAsync(ByVal request As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTDeleteBackupDiskFromServerAsync
            Return MyBase.Channel.PUTDeleteBackupDiskFromServerAsync(request)
        End Function
        
        ''' <summary>
        ''' The task carries the wrapped response, and the String result is at
        ''' Body.PUTDeleteBackupDiskFromServerResult.
        ''' </summary>
        Public Function PUTDeleteBackupDiskFromServerAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal DiskName As String, ByVal RemovedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerResponse)
            Dim inValue As RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest = New RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.PUTDeleteBackupDiskFromServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.DiskName = DiskName
            inValue.Body.RemovedBy = RemovedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PUTDeleteBackupDiskFromServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level implementation of the PUTDeleteServerBackup contract member. Callers pass
        ''' a fully built PUTDeleteServerBackupRequest and get the response back wrapped, with
        ''' nothing unpacked here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PUTDeleteServerBackup(ByVal request As RalmeVan.QuadaRix.PUTDeleteServerBackupRequest) As RalmeVan.QuadaRix.PUTDeleteServerBackupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PUTDeleteServerBackup
            ' A direct pass-through to the channel, like the other message-level methods, so
            ' service faults propagate as WCF exceptions.
            Return MyBase.Channel.PUTDeleteServerBackup(request)
        End Function
        
    End Class
    
End Namespace
