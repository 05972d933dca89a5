' Declares the client-side SOAP contract that a Windows Communication Foundation channel or
' generated client uses to call the remote QuadaRix service. Each remote operation appears twice:
' a blocking method and a Task-returning method that share one Action URI, one request wrapper
' type and one response wrapper type, so both send the same message. A caller builds a request
' object, passes it to either method, and receives the matching response object. The contract
' declares no session requirements and no initiating or terminating operations, so it enforces no
' order between calls. Any order a workflow needs, such as reading settings before changing them,
' must be kept by the calling code.
Namespace QuadaRix
    
    ''' <summary>
    ''' The generated-code marker names System.ServiceModel as the producing tool, so regenerating
    ''' the service reference rewrites this interface; changes made by hand here must be carried
    ''' into the regeneration or they are lost. The Namespace argument fixes the XML namespace of
    ''' the contract, and every Action below is that same namespace followed by the operation name.
    ''' ConfigurationName is the key an endpoint's contract setting in the application configuration
    ''' must use for the channel factory to bind to this interface; renaming it without editing the
    ''' configuration makes endpoint lookup fail at startup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://quadaRix.service.example/", ConfigurationName:="QuadaRix.QuadaRixSoap")>  _
    Public Interface QuadaRixSoap
        
        ''' <summary>
        ''' The Action is sent as the SOAP action of the outgoing request, so it must match the
        ''' service's expectation exactly, including case. For example, the namespace joined with
        ''' "GetDataCenterDetails" gives the Action shown here. ReplyAction "*" means the client
        ''' does not check the action header on the reply, so any reply that deserializes into the
        ''' response type is accepted. The blocking form holds the calling thread until the reply
        ''' arrives, a fault is returned, or the binding's send timeout expires.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterDetails", ReplyAction:="*")>  _
        Function GetDataCenterDetails(ByVal request As GetDataCenterDetailsRequest) As GetDataCenterDetailsResponse
        
        ''' <summary>
        ''' The framework pairs this method with the blocking one because the names differ only by
        ''' the Async suffix; they then form one operation, and both must carry the identical Action
        ''' or channel creation throws when the contract is loaded. The returned task completes with
        ''' the response, or fails with the communication or fault exception the blocking call would
        ''' have thrown, so callers must await it to see errors.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterDetails", ReplyAction:="*")>  _
        Function GetDataCenterDetailsAsync(ByVal request As GetDataCenterDetailsRequest) As System.Threading.Tasks.Task(Of GetDataCenterDetailsResponse)
        
        ''' <summary>
        ''' Follows the same wrapper pattern: the request type's name is the operation name plus
        ''' "Request", and the response type's name is the operation name plus "Response". Keeping
        ''' that naming is what lets regeneration line the types up with this method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetMFAPath", ReplyAction:="*")>  _
        Function GetMFAPath(ByVal request As GetMFAPathRequest) As GetMFAPathResponse
        
        ''' <summary>
        ''' Sends the same message as GetMFAPath; only how the caller waits differs. Choosing this
        ''' form changes nothing on the service side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetMFAPath", ReplyAction:="*")>  _
        Function GetMFAPathAsync(ByVal request As GetMFAPathRequest) As System.Threading.Tasks.Task(Of GetMFAPathResponse)
        
        ''' <summary>
        ''' Like every operation here, takes a single request object instead of separate parameters,
        ''' so adding a field to the request type does not change this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetApplicationShortcutDetails", ReplyAction:="*")>  _
        Function GetApplicationShortcutDetails(ByVal request As GetApplicationShortcutDetailsRequest) As GetApplicationShortcutDetailsResponse
        
        ''' <summary>
        ''' Shares its Action with GetApplicationShortcutDetails; editing the Action on only one of
        ''' the two breaks contract loading for the whole interface, not just this operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetApplicationShortcutDetails", ReplyAction:="*")>  _
        Function GetApplicationShortcutDetailsAsync(ByVal request As GetApplicationShortcutDetailsRequest) As System.Threading.Tasks.Task(Of GetApplicationShortcutDetailsResponse)
        
        ''' <summary>
        ''' The Action is built from the operation name spelled as it stands, with "CWS" in
        ''' capitals, and is compared exactly; changing the case of the method name without changing
        ''' the Action string leaves the wire name as it is.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureCWSAdmin", ReplyAction:="*")>  _
        Function ConfigureCWSAdmin(ByVal request As ConfigureCWSAdminRequest) As ConfigureCWSAdminResponse
        
        ''' <summary>
        ''' The request argument must not be reused across overlapping calls if it is changed
        ''' between them, because each call serializes the object's state at send time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureCWSAdmin", ReplyAction:="*")>  _
        Function ConfigureCWSAdminAsync(ByVal request As ConfigureCWSAdminRequest) As System.Threading.Tasks.Task(Of ConfigureCWSAdminResponse)
        
        ''' <summary>
        ''' Takes a request wrapper even though the operation's name suggests a simple trigger; the
        ''' wrapper type, not this signature, decides whether any data is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ReloadMonitoredApplications", ReplyAction:="*")>  _
        Function ReloadMonitoredApplications(ByVal request As ReloadMonitoredApplicationsRequest) As ReloadMonitoredApplicationsResponse
        
        ''' <summary>
        ''' As with the other Task forms, cancelling the surrounding work does not stop the message
        ''' once it is sent; the service may still process it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ReloadMonitoredApplications", ReplyAction:="*")>  _
        Function ReloadMonitoredApplicationsAsync(ByVal request As ReloadMonitoredApplicationsRequest) As System.Threading.Tasks.Task(Of ReloadMonitoredApplicationsResponse)
        
        ''' <summary>
        ''' RemoveAppLockerApplication, AddAppLockerApplication and EditAppLockerApplication each
        ''' have their own Action and wrapper types, so a request object built for one cannot be
        ''' passed to another; the compiler rejects it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RemoveAppLockerApplication", ReplyAction:="*")>  _
        Function RemoveAppLockerApplication(ByVal request As RemoveAppLockerApplicationRequest) As RemoveAppLockerApplicationResponse
        
        ''' <summary>
        ''' The asynchronous form of RemoveAppLockerApplication; a failed call surfaces only when
        ''' the task is awaited or its result is read.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RemoveAppLockerApplication", ReplyAction:="*")>  _
        Function RemoveAppLockerApplicationAsync(ByVal request As RemoveAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of RemoveAppLockerApplicationResponse)
        
        ''' <summary>
        ''' The Action ends in /AddAppLockerApplication. A caller that reaches a different service
        ''' where that name is absent gets a SOAP fault, which appears here as an exception rather
        ''' than as an empty response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AddAppLockerApplication", ReplyAction:="*")>  _
        Function AddAppLockerApplication(ByVal request As AddAppLockerApplicationRequest) As AddAppLockerApplicationResponse
        
        ''' <summary>
        ''' Returns a task of AddAppLockerApplicationResponse; the type parameter must stay
        ''' identical to the blocking method's return type for the two to pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AddAppLockerApplication", ReplyAction:="*")>  _
        Function AddAppLockerApplicationAsync(ByVal request As AddAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of AddAppLockerApplicationResponse)
        
        ''' <summary>
        ''' Separate from AddAppLockerApplication even though both change AppLocker entries; the
        ''' contract itself gives no sign that Edit requires an earlier Add, so any such ordering is
        ''' the caller's responsibility.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/EditAppLockerApplication", ReplyAction:="*")>  _
        Function EditAppLockerApplication(ByVal request As EditAppLockerApplicationRequest) As EditAppLockerApplicationResponse
        
        ''' <summary>
        ''' Pairs with EditAppLockerApplication through the shared operation name and Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/EditAppLockerApplication", ReplyAction:="*")>  _
        Function EditAppLockerApplicationAsync(ByVal request As EditAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of EditAppLockerApplicationResponse)
        
        ''' <summary>
        ''' The response wrapper type carries whatever list is returned; an empty result is
        ''' represented by that type, not by a null return from this method, provided the service
        ''' replies normally.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListAppLockerAppPaths", ReplyAction:="*")>  _
        Function ListAppLockerAppPaths(ByVal request As ListAppLockerAppPathsRequest) As ListAppLockerAppPathsResponse
        
        ''' <summary>
        ''' Asynchronous form of ListAppLockerAppPaths with the same Action and types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListAppLockerAppPaths", ReplyAction:="*")>  _
        Function ListAppLockerAppPathsAsync(ByVal request As ListAppLockerAppPathsRequest) As System.Threading.Tasks.Task(Of ListAppLockerAppPathsResponse)
        
        ''' <summary>
        ''' UpdateAppLockerPaths and ListAppLockerAppPaths are independent operations; nothing here
        ''' ties an update to a preceding list call, so a caller working from an old list may send
        ''' stale paths.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateAppLockerPaths", ReplyAction:="*")>  _
        Function UpdateAppLockerPaths(ByVal request As UpdateAppLockerPathsRequest) As UpdateAppLockerPathsResponse
        
        ''' <summary>
        ''' Sends the same UpdateAppLockerPaths message as the blocking form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateAppLockerPaths", ReplyAction:="*")>  _
        Function UpdateAppLockerPathsAsync(ByVal request As UpdateAppLockerPathsRequest) As System.Threading.Tasks.Task(Of UpdateAppLockerPathsResponse)
        
        ''' <summary>
        ''' UpdateApplicationServiceMembers and UpdateApplicationServiceApplicationMembers differ
        ''' only by the word Application in the middle; both the Action and the wrapper types
        ''' differ, so choosing the wrong method changes which operation runs on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateApplicationServiceMembers", ReplyAction:="*")>  _
        Function UpdateApplicationServiceMembers(ByVal request As UpdateApplicationServiceMembersRequest) As UpdateApplicationServiceMembersResponse
        
        ''' <summary>
        ''' Task form of UpdateApplicationServiceMembers; same Action, same wrappers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateApplicationServiceMembers", ReplyAction:="*")>  _
        Function UpdateApplicationServiceMembersAsync(ByVal request As UpdateApplicationServiceMembersRequest) As System.Threading.Tasks.Task(Of UpdateApplicationServiceMembersResponse)
        
        ''' <summary>
        ''' The longer of the two similar names; its request type is
        ''' UpdateApplicationServiceApplicationMembersRequest, which cannot be passed to
        ''' UpdateApplicationServiceMembers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateApplicationServiceApplicationMembers", ReplyAction:="*")>  _
        Function UpdateApplicationServiceApplicationMembers(ByVal request As UpdateApplicationServiceApplicationMembersRequest) As UpdateApplicationServiceApplicationMembersResponse
        
        ''' <summary>
        ''' Awaiting this task is the only way to learn whether
        ''' UpdateApplicationServiceApplicationMembers succeeded, since the contract returns no
        ''' separate status channel.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateApplicationServiceApplicationMembers", ReplyAction:="*")>  _
        Function UpdateApplicationServiceApplicationMembersAsync(ByVal request As UpdateApplicationServiceApplicationMembersRequest) As System.Threading.Tasks.Task(Of UpdateApplicationServiceApplicationMembersResponse)
        
        ''' <summary>
        ''' ExecuteASAPEvent and ExecuteASAPActivity have their own Actions; the "ASAP" part is part
        ''' of the wire name and must be kept as written.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ExecuteASAPEvent", ReplyAction:="*")>  _
        Function ExecuteASAPEvent(ByVal request As ExecuteASAPEventRequest) As ExecuteASAPEventResponse
        
        ''' <summary>
        ''' Asynchronous twin of ExecuteASAPEvent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ExecuteASAPEvent", ReplyAction:="*")>  _
        Function ExecuteASAPEventAsync(ByVal request As ExecuteASAPEventRequest) As System.Threading.Tasks.Task(Of ExecuteASAPEventResponse)
        
        ''' <summary>
        ''' Like ExecuteASAPEvent, this is request-reply: the call does not return until the reply
        ''' arrives, even though the name describes an execution.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ExecuteASAPActivity", ReplyAction:="*")>  _
        Function ExecuteASAPActivity(ByVal request As ExecuteASAPActivityRequest) As ExecuteASAPActivityResponse
        
        ''' <summary>
        ''' Asynchronous twin of ExecuteASAPActivity; the caller thread is freed while the reply is
        ''' pending.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ExecuteASAPActivity", ReplyAction:="*")>  _
        Function ExecuteASAPActivityAsync(ByVal request As ExecuteASAPActivityRequest) As System.Threading.Tasks.Task(Of ExecuteASAPActivityResponse)
        
        ''' <summary>
        ''' GetASAPActivityEvents and GetASAPActivityEventDetails are separate calls; the contract
        ''' does not show how a value from the first response is carried into the second request,
        ''' which depends on the wrapper types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetASAPActivityEvents", ReplyAction:="*")>  _
        Function GetASAPActivityEvents(ByVal request As GetASAPActivityEventsRequest) As GetASAPActivityEventsResponse
        
        ''' <summary>
        ''' Same message as GetASAPActivityEvents.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetASAPActivityEvents", ReplyAction:="*")>  _
        Function GetASAPActivityEventsAsync(ByVal request As GetASAPActivityEventsRequest) As System.Threading.Tasks.Task(Of GetASAPActivityEventsResponse)
        
        ''' <summary>
        ''' The Action ends in /GetASAPActivityEventDetails and is compared exactly, so the capitals
        ''' in "ASAP" must be preserved in any hand edit.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetASAPActivityEventDetails", ReplyAction:="*")>  _
        Function GetASAPActivityEventDetails(ByVal request As GetASAPActivityEventDetailsRequest) As GetASAPActivityEventDetailsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetASAPActivityEventDetails.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetASAPActivityEventDetails", ReplyAction:="*")>  _
        Function GetASAPActivityEventDetailsAsync(ByVal request As GetASAPActivityEventDetailsRequest) As System.Threading.Tasks.Task(Of GetASAPActivityEventDetailsResponse)
        
        ''' <summary>
        ''' Phase1 and Phase3 are independent operations at the contract level; no session or
        ''' IsInitiating setting makes one a precondition of the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/Phase1", ReplyAction:="*")>  _
        Function Phase1(ByVal request As Phase1Request) As Phase1Response
        
        ''' <summary>
        ''' Task form of Phase1; shares its Action, request type and response type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/Phase1", ReplyAction:="*")>  _
        Function Phase1Async(ByVal request As Phase1Request) As System.Threading.Tasks.Task(Of Phase1Response)
        
        ''' <summary>
        ''' Same wrapper pattern as Phase1: Phase3Request in, Phase3Response out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/Phase3", ReplyAction:="*")>  _
        Function Phase3(ByVal request As Phase3Request) As Phase3Response
        
        ''' <summary>
        ''' Task form of Phase3.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/Phase3", ReplyAction:="*")>  _
        Function Phase3Async(ByVal request As Phase3Request) As System.Threading.Tasks.Task(Of Phase3Response)
        
        ''' <summary>
        ''' The GET, PUT, POST and DELETE prefixes in this group are only part of each operation
        ''' name; every call still travels as a SOAP request-reply message with the Action shown,
        ''' not as the HTTP verb the prefix names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETDefaultBackupSchedules", ReplyAction:="*")>  _
        Function GETDefaultBackupSchedules(ByVal request As GETDefaultBackupSchedulesRequest) As GETDefaultBackupSchedulesResponse
        
        ''' <summary>
        ''' Shares the GETDefaultBackupSchedules Action; the uppercase prefix must match in both
        ''' attributes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETDefaultBackupSchedules", ReplyAction:="*")>  _
        Function GETDefaultBackupSchedulesAsync(ByVal request As GETDefaultBackupSchedulesRequest) As System.Threading.Tasks.Task(Of GETDefaultBackupSchedulesResponse)
        
        ''' <summary>
        ''' Pairs naturally with GETDefaultBackupSchedules in use, but the two are unrelated in the
        ''' contract; a read after a write goes as a separate message with no guarantee from the
        ''' contract that it sees the write.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDefaultBackupSchedule", ReplyAction:="*")>  _
        Function PUTDefaultBackupSchedule(ByVal request As PUTDefaultBackupScheduleRequest) As PUTDefaultBackupScheduleResponse
        
        ''' <summary>
        ''' Task form of PUTDefaultBackupSchedule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDefaultBackupSchedule", ReplyAction:="*")>  _
        Function PUTDefaultBackupScheduleAsync(ByVal request As PUTDefaultBackupScheduleRequest) As System.Threading.Tasks.Task(Of PUTDefaultBackupScheduleResponse)
        
        ''' <summary>
        ''' Reads a server's backup schedule; the request wrapper is where the target server would
        ''' be identified, since this signature takes nothing else.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupSchedule", ReplyAction:="*")>  _
        Function GETServerBackupSchedule(ByVal request As GETServerBackupScheduleRequest) As GETServerBackupScheduleResponse
        
        ''' <summary>
        ''' Task form of GETServerBackupSchedule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupSchedule", ReplyAction:="*")>  _
        Function GETServerBackupScheduleAsync(ByVal request As GETServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of GETServerBackupScheduleResponse)
        
        ''' <summary>
        ''' PUTServerBackupSchedule and POSTServerBackupSchedule have distinct Actions, so the
        ''' choice between them is made by which method is called, not by any field in a shared
        ''' request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTServerBackupSchedule", ReplyAction:="*")>  _
        Function PUTServerBackupSchedule(ByVal request As PUTServerBackupScheduleRequest) As PUTServerBackupScheduleResponse
        
        ''' <summary>
        ''' Asynchronous twin of PUTServerBackupSchedule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTServerBackupSchedule", ReplyAction:="*")>  _
        Function PUTServerBackupScheduleAsync(ByVal request As PUTServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of PUTServerBackupScheduleResponse)
        
        ''' <summary>
        ''' Distinct operation from PUTServerBackupSchedule despite the similar purpose; its request
        ''' type is POSTServerBackupScheduleRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/POSTServerBackupSchedule", ReplyAction:="*")>  _
        Function POSTServerBackupSchedule(ByVal request As POSTServerBackupScheduleRequest) As POSTServerBackupScheduleResponse
        
        ''' <summary>
        ''' Asynchronous twin of POSTServerBackupSchedule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/POSTServerBackupSchedule", ReplyAction:="*")>  _
        Function POSTServerBackupScheduleAsync(ByVal request As POSTServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of POSTServerBackupScheduleResponse)
        
        ''' <summary>
        ''' A failure here arrives as an exception from the call rather than as a false flag, unless
        ''' the response wrapper itself carries a status field.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DELETEServerBackupSchedule", ReplyAction:="*")>  _
        Function DELETEServerBackupSchedule(ByVal request As DELETEServerBackupScheduleRequest) As DELETEServerBackupScheduleResponse
        
        ''' <summary>
        ''' Asynchronous twin of DELETEServerBackupSchedule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DELETEServerBackupSchedule", ReplyAction:="*")>  _
        Function DELETEServerBackupScheduleAsync(ByVal request As DELETEServerBackupScheduleRequest) As System.Threading.Tasks.Task(Of DELETEServerBackupScheduleResponse)
        
        ''' <summary>
        ''' Returns the backup list inside GETServerBackupListResponse; callers read the list from
        ''' that wrapper, never directly from this method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupList", ReplyAction:="*")>  _
        Function GETServerBackupList(ByVal request As GETServerBackupListRequest) As GETServerBackupListResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETServerBackupList.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupList", ReplyAction:="*")>  _
        Function GETServerBackupListAsync(ByVal request As GETServerBackupListRequest) As System.Threading.Tasks.Task(Of GETServerBackupListResponse)
        
        ''' <summary>
        ''' Log retrieval uses its own Action; requests for logs and for the backup list cannot
        ''' share a request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupLogs", ReplyAction:="*")>  _
        Function GETServerBackupLogs(ByVal request As GETServerBackupLogsRequest) As GETServerBackupLogsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETServerBackupLogs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServerBackupLogs", ReplyAction:="*")>  _
        Function GETServerBackupLogsAsync(ByVal request As GETServerBackupLogsRequest) As System.Threading.Tasks.Task(Of GETServerBackupLogsResponse)
        
        ''' <summary>
        ''' The type names come from appending Request and Response to the operation name; because
        ''' the operation already ends in "Request", the request type becomes
        ''' PUTBackupServerRequestRequest, and the doubled word is required for the pairing to hold.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTBackupServerRequest", ReplyAction:="*")>  _
        Function PUTBackupServerRequest(ByVal request As PUTBackupServerRequestRequest) As PUTBackupServerRequestResponse
        
        ''' <summary>
        ''' Asynchronous twin of PUTBackupServerRequest, with the same doubled-suffix types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTBackupServerRequest", ReplyAction:="*")>  _
        Function PUTBackupServerRequestAsync(ByVal request As PUTBackupServerRequestRequest) As System.Threading.Tasks.Task(Of PUTBackupServerRequestResponse)
        
        ''' <summary>
        ''' Same derivation as above: PUTBackupsRestoreToDriveRequest plus "Request" gives
        ''' PUTBackupsRestoreToDriveRequestRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTBackupsRestoreToDriveRequest", ReplyAction:="*")>  _
        Function PUTBackupsRestoreToDriveRequest(ByVal request As PUTBackupsRestoreToDriveRequestRequest) As PUTBackupsRestoreToDriveRequestResponse
        
        ''' <summary>
        ''' Asynchronous twin; the Task type parameter is PUTBackupsRestoreToDriveRequestResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTBackupsRestoreToDriveRequest", ReplyAction:="*")>  _
        Function PUTBackupsRestoreToDriveRequestAsync(ByVal request As PUTBackupsRestoreToDriveRequestRequest) As System.Threading.Tasks.Task(Of PUTBackupsRestoreToDriveRequestResponse)
        
        ''' <summary>
        ''' Again the operation name ends in Request, so its wrapper type names carry the suffix
        ''' twice.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTClientBackupsRestoreToServerRequest", ReplyAction:="*")>  _
        Function PUTClientBackupsRestoreToServerRequest(ByVal request As PUTClientBackupsRestoreToServerRequestRequest) As PUTClientBackupsRestoreToServerRequestResponse
        
        ''' <summary>
        ''' Asynchronous twin of PUTClientBackupsRestoreToServerRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTClientBackupsRestoreToServerRequest", ReplyAction:="*")>  _
        Function PUTClientBackupsRestoreToServerRequestAsync(ByVal request As PUTClientBackupsRestoreToServerRequestRequest) As System.Threading.Tasks.Task(Of PUTClientBackupsRestoreToServerRequestResponse)
        
        ''' <summary>
        ''' GETBackupDiskForServer and PUTDeleteBackupDiskFromServer name a disk "for" and "from" a
        ''' server; they are separate operations with separate wrappers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETBackupDiskForServer", ReplyAction:="*")>  _
        Function GETBackupDiskForServer(ByVal request As GETBackupDiskForServerRequest) As GETBackupDiskForServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETBackupDiskForServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETBackupDiskForServer", ReplyAction:="*")>  _
        Function GETBackupDiskForServerAsync(ByVal request As GETBackupDiskForServerRequest) As System.Threading.Tasks.Task(Of GETBackupDiskForServerResponse)
        
        ''' <summary>
        ''' Despite the PUT prefix, the name describes a delete; only the Action decides what the
        ''' service runs, so the prefix should not be read as the kind of change made.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDeleteBackupDiskFromServer", ReplyAction:="*")>  _
        Function PUTDeleteBackupDiskFromServer(ByVal request As PUTDeleteBackupDiskFromServerRequest) As PUTDeleteBackupDiskFromServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of PUTDeleteBackupDiskFromServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDeleteBackupDiskFromServer", ReplyAction:="*")>  _
        Function PUTDeleteBackupDiskFromServerAsync(ByVal request As PUTDeleteBackupDiskFromServerRequest) As System.Threading.Tasks.Task(Of PUTDeleteBackupDiskFromServerResponse)
        
        ''' <summary>
        ''' Distinct from DELETEServerBackupSchedule: this one targets a backup, that one a
        ''' schedule, and each has its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDeleteServerBackup", ReplyAction:="*")>  _
        Function PUTDeleteServerBackup(ByVal request As PUTDeleteServerBackupRequest) As PUTDeleteServerBackupResponse
        
        ''' <summary>
        ''' Asynchronous twin of PUTDeleteServerBackup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PUTDeleteServerBackup", ReplyAction:="*")>  _
        Function PUTDeleteServerBackupAsync(ByVal request As PUTDeleteServerBackupRequest) As System.Threading.Tasks.Task(Of PUTDeleteServerBackupResponse)
        
        ''' <summary>
        ''' The prefix here is "Post" in mixed case, unlike the uppercase prefixes above; the Action
        ''' keeps that spelling and must not be normalised.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostConsentedDataAccess", ReplyAction:="*")>  _
        Function PostConsentedDataAccess(ByVal request As PostConsentedDataAccessRequest) As PostConsentedDataAccessResponse
        
        ''' <summary>
        ''' Asynchronous twin of PostConsentedDataAccess.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostConsentedDataAccess", ReplyAction:="*")>  _
        Function PostConsentedDataAccessAsync(ByVal request As PostConsentedDataAccessRequest) As System.Threading.Tasks.Task(Of PostConsentedDataAccessResponse)
        
        ''' <summary>
        ''' Report data is returned inside GETAppMonitoringReportDataResponse; any filtering inputs
        ''' belong in the request wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETAppMonitoringReportData", ReplyAction:="*")>  _
        Function GETAppMonitoringReportData(ByVal request As GETAppMonitoringReportDataRequest) As GETAppMonitoringReportDataResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETAppMonitoringReportData.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETAppMonitoringReportData", ReplyAction:="*")>  _
        Function GETAppMonitoringReportDataAsync(ByVal request As GETAppMonitoringReportDataRequest) As System.Threading.Tasks.Task(Of GETAppMonitoringReportDataResponse)
        
        ''' <summary>
        ''' CWAuthenticateUser and AuthenticateUser are two different operations with different
        ''' Actions and wrappers; calling one in place of the other sends a different message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CWAuthenticateUser", ReplyAction:="*")>  _
        Function CWAuthenticateUser(ByVal request As CWAuthenticateUserRequest) As CWAuthenticateUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of CWAuthenticateUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CWAuthenticateUser", ReplyAction:="*")>  _
        Function CWAuthenticateUserAsync(ByVal request As CWAuthenticateUserRequest) As System.Threading.Tasks.Task(Of CWAuthenticateUserResponse)
        
        ''' <summary>
        ''' Uses the same request-reply wrapper pattern as every other operation, so it can serve to
        ''' check that a channel reaches the service and that the contract namespace matches,
        ''' without touching other operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/HelloWorld", ReplyAction:="*")>  _
        Function HelloWorld(ByVal request As HelloWorldRequest) As HelloWorldResponse
        
        ''' <summary>
        ''' Asynchronous twin of HelloWorld.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/HelloWorld", ReplyAction:="*")>  _
        Function HelloWorldAsync(ByVal request As HelloWorldRequest) As System.Threading.Tasks.Task(Of HelloWorldResponse)
        
        ''' <summary>
        ''' Client information comes back in GetClientInfoResponse; this signature alone does not
        ''' show which client is meant, so that must be set in the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientInfo", ReplyAction:="*")>  _
        Function GetClientInfo(ByVal request As GetClientInfoRequest) As GetClientInfoResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetClientInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientInfo", ReplyAction:="*")>  _
        Function GetClientInfoAsync(ByVal request As GetClientInfoRequest) As System.Threading.Tasks.Task(Of GetClientInfoResponse)
        
        ''' <summary>
        ''' Any storage figure returned is carried in GetTotalStorageInUseResponse; the unit is
        ''' defined by that type, not here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetTotalStorageInUse", ReplyAction:="*")>  _
        Function GetTotalStorageInUse(ByVal request As GetTotalStorageInUseRequest) As GetTotalStorageInUseResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetTotalStorageInUse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetTotalStorageInUse", ReplyAction:="*")>  _
        Function GetTotalStorageInUseAsync(ByVal request As GetTotalStorageInUseRequest) As System.Threading.Tasks.Task(Of GetTotalStorageInUseResponse)
        
        ''' <summary>
        ''' Even though it "creates" a report, this is still request-reply: the call waits for the
        ''' reply rather than returning immediately.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateClientStorageReport", ReplyAction:="*")>  _
        Function CreateClientStorageReport(ByVal request As CreateClientStorageReportRequest) As CreateClientStorageReportResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateClientStorageReport.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateClientStorageReport", ReplyAction:="*")>  _
        Function CreateClientStorageReportAsync(ByVal request As CreateClientStorageReportRequest) As System.Threading.Tasks.Task(Of CreateClientStorageReportResponse)
        
        ''' <summary>
        ''' Changes a mode through UpdateMigrationModeRequest; no companion Get operation for that
        ''' mode appears in this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateMigrationMode", ReplyAction:="*")>  _
        Function UpdateMigrationMode(ByVal request As UpdateMigrationModeRequest) As UpdateMigrationModeResponse
        
        ''' <summary>
        ''' Asynchronous twin of UpdateMigrationMode.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateMigrationMode", ReplyAction:="*")>  _
        Function UpdateMigrationModeAsync(ByVal request As UpdateMigrationModeRequest) As System.Threading.Tasks.Task(Of UpdateMigrationModeResponse)
        
        ''' <summary>
        ''' GetMFAUserCount and GetMFAPath share the MFA part of their names but nothing else; each
        ''' has its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetMFAUserCount", ReplyAction:="*")>  _
        Function GetMFAUserCount(ByVal request As GetMFAUserCountRequest) As GetMFAUserCountResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetMFAUserCount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetMFAUserCount", ReplyAction:="*")>  _
        Function GetMFAUserCountAsync(ByVal request As GetMFAUserCountRequest) As System.Threading.Tasks.Task(Of GetMFAUserCountResponse)
        
        ''' <summary>
        ''' The Action ends in /CreateDHP with "DHP" in capitals, as spelled in the method name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateDHP", ReplyAction:="*")>  _
        Function CreateDHP(ByVal request As CreateDHPRequest) As CreateDHPResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateDHP.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateDHP", ReplyAction:="*")>  _
        Function CreateDHPAsync(ByVal request As CreateDHPRequest) As System.Threading.Tasks.Task(Of CreateDHPResponse)
        
        ''' <summary>
        ''' Uppercase GET prefix again; the Action ends in /GETShadowUser exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETShadowUser", ReplyAction:="*")>  _
        Function GETShadowUser(ByVal request As GETShadowUserRequest) As GETShadowUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETShadowUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETShadowUser", ReplyAction:="*")>  _
        Function GETShadowUserAsync(ByVal request As GETShadowUserRequest) As System.Threading.Tasks.Task(Of GETShadowUserResponse)
        
        ''' <summary>
        ''' One request sets one startup application entry as described by
        ''' SetUserStartupApplicationRequest; the contract offers no batch form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserStartupApplication", ReplyAction:="*")>  _
        Function SetUserStartupApplication(ByVal request As SetUserStartupApplicationRequest) As SetUserStartupApplicationResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetUserStartupApplication.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserStartupApplication", ReplyAction:="*")>  _
        Function SetUserStartupApplicationAsync(ByVal request As SetUserStartupApplicationRequest) As System.Threading.Tasks.Task(Of SetUserStartupApplicationResponse)
        
        ''' <summary>
        ''' ListUsers, GetUser and GetUser2 are three separate operations; a list result does not
        ''' feed a Get call automatically, the caller copies identifiers across.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListUsers", ReplyAction:="*")>  _
        Function ListUsers(ByVal request As ListUsersRequest) As ListUsersResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListUsers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListUsers", ReplyAction:="*")>  _
        Function ListUsersAsync(ByVal request As ListUsersRequest) As System.Threading.Tasks.Task(Of ListUsersResponse)
        
        ''' <summary>
        ''' GetUser and GetUser2 have different Actions and wrapper types, so the response shapes
        ''' may differ; code written against one response type will not compile against the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUser", ReplyAction:="*")>  _
        Function GetUser(ByVal request As GetUserRequest) As GetUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUser", ReplyAction:="*")>  _
        Function GetUserAsync(ByVal request As GetUserRequest) As System.Threading.Tasks.Task(Of GetUserResponse)
        
        ''' <summary>
        ''' The digit is part of the operation name, giving Action /GetUser2 and types
        ''' GetUser2Request and GetUser2Response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUser2", ReplyAction:="*")>  _
        Function GetUser2(ByVal request As GetUser2Request) As GetUser2Response
        
        ''' <summary>
        ''' Asynchronous twin of GetUser2.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUser2", ReplyAction:="*")>  _
        Function GetUser2Async(ByVal request As GetUser2Request) As System.Threading.Tasks.Task(Of GetUser2Response)
        
        ''' <summary>
        ''' The user account operations from here on each take their own request type, so the
        ''' account to act on must be set in each request separately.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UnlockUserAccount", ReplyAction:="*")>  _
        Function UnlockUserAccount(ByVal request As UnlockUserAccountRequest) As UnlockUserAccountResponse
        
        ''' <summary>
        ''' Asynchronous twin of UnlockUserAccount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UnlockUserAccount", ReplyAction:="*")>  _
        Function UnlockUserAccountAsync(ByVal request As UnlockUserAccountRequest) As System.Threading.Tasks.Task(Of UnlockUserAccountResponse)
        
        ''' <summary>
        ''' ForceUserPasswordChange and UpdatePassword are distinct operations; one does not call
        ''' the other at the contract level.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ForceUserPasswordChange", ReplyAction:="*")>  _
        Function ForceUserPasswordChange(ByVal request As ForceUserPasswordChangeRequest) As ForceUserPasswordChangeResponse
        
        ''' <summary>
        ''' Asynchronous twin of ForceUserPasswordChange.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ForceUserPasswordChange", ReplyAction:="*")>  _
        Function ForceUserPasswordChangeAsync(ByVal request As ForceUserPasswordChangeRequest) As System.Threading.Tasks.Task(Of ForceUserPasswordChangeResponse)
        
        ''' <summary>
        ''' Whatever password data is sent travels inside UpdatePasswordRequest; how it is protected
        ''' on the wire depends on the binding's security settings, not on this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdatePassword", ReplyAction:="*")>  _
        Function UpdatePassword(ByVal request As UpdatePasswordRequest) As UpdatePasswordResponse
        
        ''' <summary>
        ''' Asynchronous twin of UpdatePassword.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdatePassword", ReplyAction:="*")>  _
        Function UpdatePasswordAsync(ByVal request As UpdatePasswordRequest) As System.Threading.Tasks.Task(Of UpdatePasswordResponse)
        
        ''' <summary>
        ''' SetUserAccountExpirationDate and SetUserAccountNeverExpire are separate Actions, so
        ''' clearing an expiry is a different call from setting a date.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserAccountExpirationDate", ReplyAction:="*")>  _
        Function SetUserAccountExpirationDate(ByVal request As SetUserAccountExpirationDateRequest) As SetUserAccountExpirationDateResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetUserAccountExpirationDate.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserAccountExpirationDate", ReplyAction:="*")>  _
        Function SetUserAccountExpirationDateAsync(ByVal request As SetUserAccountExpirationDateRequest) As System.Threading.Tasks.Task(Of SetUserAccountExpirationDateResponse)
        
        ''' <summary>
        ''' The counterpart of setting an expiration date; its request wrapper is
        ''' SetUserAccountNeverExpireRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserAccountNeverExpire", ReplyAction:="*")>  _
        Function SetUserAccountNeverExpire(ByVal request As SetUserAccountNeverExpireRequest) As SetUserAccountNeverExpireResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetUserAccountNeverExpire.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetUserAccountNeverExpire", ReplyAction:="*")>  _
        Function SetUserAccountNeverExpireAsync(ByVal request As SetUserAccountNeverExpireRequest) As System.Threading.Tasks.Task(Of SetUserAccountNeverExpireResponse)
        
        ''' <summary>
        ''' Changes a user's MFA setting through UpdateUserMFARequest; reading the current state is
        ''' not part of this operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateUserMFA", ReplyAction:="*")>  _
        Function UpdateUserMFA(ByVal request As UpdateUserMFARequest) As UpdateUserMFAResponse
        
        ''' <summary>
        ''' Asynchronous twin of UpdateUserMFA.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateUserMFA", ReplyAction:="*")>  _
        Function UpdateUserMFAAsync(ByVal request As UpdateUserMFARequest) As System.Threading.Tasks.Task(Of UpdateUserMFAResponse)
        
        ''' <summary>
        ''' GetUsersFromCRAGroup and GetCRAUser keep "CRA" in capitals in both the method names and
        ''' the Actions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUsersFromCRAGroup", ReplyAction:="*")>  _
        Function GetUsersFromCRAGroup(ByVal request As GetUsersFromCRAGroupRequest) As GetUsersFromCRAGroupResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetUsersFromCRAGroup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUsersFromCRAGroup", ReplyAction:="*")>  _
        Function GetUsersFromCRAGroupAsync(ByVal request As GetUsersFromCRAGroupRequest) As System.Threading.Tasks.Task(Of GetUsersFromCRAGroupResponse)
        
        ''' <summary>
        ''' Single-user counterpart of GetUsersFromCRAGroup, with its own Action and wrappers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetCRAUser", ReplyAction:="*")>  _
        Function GetCRAUser(ByVal request As GetCRAUserRequest) As GetCRAUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetCRAUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetCRAUser", ReplyAction:="*")>  _
        Function GetCRAUserAsync(ByVal request As GetCRAUserRequest) As System.Threading.Tasks.Task(Of GetCRAUserResponse)
        
        ''' <summary>
        ''' Separate from the other user operations; its Action ends in /DeleteAzureADUser, and a
        ''' fault from the service surfaces as an exception from this call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteAzureADUser", ReplyAction:="*")>  _
        Function DeleteAzureADUser(ByVal request As DeleteAzureADUserRequest) As DeleteAzureADUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteAzureADUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteAzureADUser", ReplyAction:="*")>  _
        Function DeleteAzureADUserAsync(ByVal request As DeleteAzureADUserRequest) As System.Threading.Tasks.Task(Of DeleteAzureADUserResponse)
        
        ''' <summary>
        ''' Connection statuses return inside GetDetailedUserConnectionStatusesResponse; a caller
        ''' polling this should expect each poll to be a full round trip.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDetailedUserConnectionStatuses", ReplyAction:="*")>  _
        Function GetDetailedUserConnectionStatuses(ByVal request As GetDetailedUserConnectionStatusesRequest) As GetDetailedUserConnectionStatusesResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDetailedUserConnectionStatuses; suited to polling without
        ''' blocking a UI thread.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDetailedUserConnectionStatuses", ReplyAction:="*")>  _
        Function GetDetailedUserConnectionStatusesAsync(ByVal request As GetDetailedUserConnectionStatusesRequest) As System.Threading.Tasks.Task(Of GetDetailedUserConnectionStatusesResponse)
        
        ''' <summary>
        ''' PostTechUser and DisableTechUser are separate Actions; the contract does not make one
        ''' require the other.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostTechUser", ReplyAction:="*")>  _
        Function PostTechUser(ByVal request As PostTechUserRequest) As PostTechUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of PostTechUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostTechUser", ReplyAction:="*")>  _
        Function PostTechUserAsync(ByVal request As PostTechUserRequest) As System.Threading.Tasks.Task(Of PostTechUserResponse)
        
        ''' <summary>
        ''' Counterpart of PostTechUser with its own request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DisableTechUser", ReplyAction:="*")>  _
        Function DisableTechUser(ByVal request As DisableTechUserRequest) As DisableTechUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of DisableTechUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DisableTechUser", ReplyAction:="*")>  _
        Function DisableTechUserAsync(ByVal request As DisableTechUserRequest) As System.Threading.Tasks.Task(Of DisableTechUserResponse)
        
        ''' <summary>
        ''' GetAllClientGroups and GetAllGroups have distinct Actions and wrappers, so their results
        ''' come back as different response types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllClientGroups", ReplyAction:="*")>  _
        Function GetAllClientGroups(ByVal request As GetAllClientGroupsRequest) As GetAllClientGroupsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetAllClientGroups.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllClientGroups", ReplyAction:="*")>  _
        Function GetAllClientGroupsAsync(ByVal request As GetAllClientGroupsRequest) As System.Threading.Tasks.Task(Of GetAllClientGroupsResponse)
        
        ''' <summary>
        ''' Broader-named companion of GetAllClientGroups; callers must not assume the two responses
        ''' can be merged without converting types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllGroups", ReplyAction:="*")>  _
        Function GetAllGroups(ByVal request As GetAllGroupsRequest) As GetAllGroupsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetAllGroups.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllGroups", ReplyAction:="*")>  _
        Function GetAllGroupsAsync(ByVal request As GetAllGroupsRequest) As System.Threading.Tasks.Task(Of GetAllGroupsResponse)
        
        ''' <summary>
        ''' ListSecurityGroups and GetSecurityGroups are two operations with near-identical purpose
        ''' by name but separate Actions; which one a caller uses decides the response type
        ''' received.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListSecurityGroups", ReplyAction:="*")>  _
        Function ListSecurityGroups(ByVal request As ListSecurityGroupsRequest) As ListSecurityGroupsResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListSecurityGroups.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListSecurityGroups", ReplyAction:="*")>  _
        Function ListSecurityGroupsAsync(ByVal request As ListSecurityGroupsRequest) As System.Threading.Tasks.Task(Of ListSecurityGroupsResponse)
        
        ''' <summary>
        ''' Returns GetSecurityGroupsResponse, not ListSecurityGroupsResponse; the two are not
        ''' interchangeable.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSecurityGroups", ReplyAction:="*")>  _
        Function GetSecurityGroups(ByVal request As GetSecurityGroupsRequest) As GetSecurityGroupsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetSecurityGroups.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSecurityGroups", ReplyAction:="*")>  _
        Function GetSecurityGroupsAsync(ByVal request As GetSecurityGroupsRequest) As System.Threading.Tasks.Task(Of GetSecurityGroupsResponse)
        
        ''' <summary>
        ''' UpdateSecurityGroup, CreateSecurityGroup and DeleteSecurityGroup each carry their own
        ''' Action; the contract gives no shared identifier type between them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateSecurityGroup", ReplyAction:="*")>  _
        Function UpdateSecurityGroup(ByVal request As UpdateSecurityGroupRequest) As UpdateSecurityGroupResponse
        
        ''' <summary>
        ''' Asynchronous twin of UpdateSecurityGroup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/UpdateSecurityGroup", ReplyAction:="*")>  _
        Function UpdateSecurityGroupAsync(ByVal request As UpdateSecurityGroupRequest) As System.Threading.Tasks.Task(Of UpdateSecurityGroupResponse)
        
        ''' <summary>
        ''' Create is its own Action; nothing here stops two calls with the same group data, so any
        ''' duplicate handling happens on the service side or in the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateSecurityGroup", ReplyAction:="*")>  _
        Function CreateSecurityGroup(ByVal request As CreateSecurityGroupRequest) As CreateSecurityGroupResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateSecurityGroup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateSecurityGroup", ReplyAction:="*")>  _
        Function CreateSecurityGroupAsync(ByVal request As CreateSecurityGroupRequest) As System.Threading.Tasks.Task(Of CreateSecurityGroupResponse)
        
        ''' <summary>
        ''' Removal uses DeleteSecurityGroupRequest; the outcome is reported through
        ''' DeleteSecurityGroupResponse or an exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteSecurityGroup", ReplyAction:="*")>  _
        Function DeleteSecurityGroup(ByVal request As DeleteSecurityGroupRequest) As DeleteSecurityGroupResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteSecurityGroup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteSecurityGroup", ReplyAction:="*")>  _
        Function DeleteSecurityGroupAsync(ByVal request As DeleteSecurityGroupRequest) As System.Threading.Tasks.Task(Of DeleteSecurityGroupResponse)
        
        ''' <summary>
        ''' The lowercase "is" start is kept in the Action and type names; the Action ends in
        ''' /isValidSecurityGroups and is compared exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isValidSecurityGroups", ReplyAction:="*")>  _
        Function isValidSecurityGroups(ByVal request As isValidSecurityGroupsRequest) As isValidSecurityGroupsResponse
        
        ''' <summary>
        ''' Asynchronous twin of isValidSecurityGroups.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isValidSecurityGroups", ReplyAction:="*")>  _
        Function isValidSecurityGroupsAsync(ByVal request As isValidSecurityGroupsRequest) As System.Threading.Tasks.Task(Of isValidSecurityGroupsResponse)
        
        ''' <summary>
        ''' Member counts come back inside GetSecurityGroupsMemberCountResponse; which groups are
        ''' counted is set in the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSecurityGroupsMemberCount", ReplyAction:="*")>  _
        Function GetSecurityGroupsMemberCount(ByVal request As GetSecurityGroupsMemberCountRequest) As GetSecurityGroupsMemberCountResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetSecurityGroupsMemberCount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSecurityGroupsMemberCount", ReplyAction:="*")>  _
        Function GetSecurityGroupsMemberCountAsync(ByVal request As GetSecurityGroupsMemberCountRequest) As System.Threading.Tasks.Task(Of GetSecurityGroupsMemberCountResponse)
        
        ''' <summary>
        ''' Unlike the account operations above, acts on a session through LogoffUserRequest; the
        ''' reply arriving does not by itself show what the service did with the session.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/LogoffUser", ReplyAction:="*")>  _
        Function LogoffUser(ByVal request As LogoffUserRequest) As LogoffUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of LogoffUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/LogoffUser", ReplyAction:="*")>  _
        Function LogoffUserAsync(ByVal request As LogoffUserRequest) As System.Threading.Tasks.Task(Of LogoffUserResponse)
        
        ''' <summary>
        ''' ListUsersProcesses and TerminateUserProcess are separate calls; an identifier from the
        ''' list must be copied into TerminateUserProcessRequest by the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListUsersProcesses", ReplyAction:="*")>  _
        Function ListUsersProcesses(ByVal request As ListUsersProcessesRequest) As ListUsersProcessesResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListUsersProcesses.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListUsersProcesses", ReplyAction:="*")>  _
        Function ListUsersProcessesAsync(ByVal request As ListUsersProcessesRequest) As System.Threading.Tasks.Task(Of ListUsersProcessesResponse)
        
        ''' <summary>
        ''' Any process identifier taken from an earlier list call may be out of date by the time
        ''' this message arrives, because the two calls are independent round trips.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/TerminateUserProcess", ReplyAction:="*")>  _
        Function TerminateUserProcess(ByVal request As TerminateUserProcessRequest) As TerminateUserProcessResponse
        
        ''' <summary>
        ''' Asynchronous twin of TerminateUserProcess.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/TerminateUserProcess", ReplyAction:="*")>  _
        Function TerminateUserProcessAsync(ByVal request As TerminateUserProcessRequest) As System.Threading.Tasks.Task(Of TerminateUserProcessResponse)
        
        ''' <summary>
        ''' ConfigureFileAuditLogging and isFileAuditLoggingEnabled form a set and check pair in
        ''' use, but are two independent Actions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureFileAuditLogging", ReplyAction:="*")>  _
        Function ConfigureFileAuditLogging(ByVal request As ConfigureFileAuditLoggingRequest) As ConfigureFileAuditLoggingResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureFileAuditLogging.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureFileAuditLogging", ReplyAction:="*")>  _
        Function ConfigureFileAuditLoggingAsync(ByVal request As ConfigureFileAuditLoggingRequest) As System.Threading.Tasks.Task(Of ConfigureFileAuditLoggingResponse)
        
        ''' <summary>
        ''' Lowercase "is" prefix kept exactly in the Action; the result is read from
        ''' isFileAuditLoggingEnabledResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isFileAuditLoggingEnabled", ReplyAction:="*")>  _
        Function isFileAuditLoggingEnabled(ByVal request As isFileAuditLoggingEnabledRequest) As isFileAuditLoggingEnabledResponse
        
        ''' <summary>
        ''' Asynchronous twin of isFileAuditLoggingEnabled.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isFileAuditLoggingEnabled", ReplyAction:="*")>  _
        Function isFileAuditLoggingEnabledAsync(ByVal request As isFileAuditLoggingEnabledRequest) As System.Threading.Tasks.Task(Of isFileAuditLoggingEnabledResponse)
        
        ''' <summary>
        ''' The name is spelled with a doubled "ss" before "Enabled", and that exact spelling is in
        ''' the Action and in both wrapper type names; all three must stay consistent with the
        ''' service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isAccountLockoutNotificationssEnabled", ReplyAction:="*")>  _
        Function isAccountLockoutNotificationssEnabled(ByVal request As isAccountLockoutNotificationssEnabledRequest) As isAccountLockoutNotificationssEnabledResponse
        
        ''' <summary>
        ''' Asynchronous twin, with the same spelling in the Action and types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isAccountLockoutNotificationssEnabled", ReplyAction:="*")>  _
        Function isAccountLockoutNotificationssEnabledAsync(ByVal request As isAccountLockoutNotificationssEnabledRequest) As System.Threading.Tasks.Task(Of isAccountLockoutNotificationssEnabledResponse)
        
        ''' <summary>
        ''' Configure counterpart of isAccountLockoutNotificationssEnabled; the same doubled
        ''' spelling appears in its Action and wrapper names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureAccountLockoutNotificationss", ReplyAction:="*")>  _
        Function ConfigureAccountLockoutNotificationss(ByVal request As ConfigureAccountLockoutNotificationssRequest) As ConfigureAccountLockoutNotificationssResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureAccountLockoutNotificationss.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureAccountLockoutNotificationss", ReplyAction:="*")>  _
        Function ConfigureAccountLockoutNotificationssAsync(ByVal request As ConfigureAccountLockoutNotificationssRequest) As System.Threading.Tasks.Task(Of ConfigureAccountLockoutNotificationssResponse)
        
        ''' <summary>
        ''' Report data for file audit logging comes back in its own response type, separate from
        ''' the monitoring and user activity reports.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetFileAuditLoggingReportData", ReplyAction:="*")>  _
        Function GetFileAuditLoggingReportData(ByVal request As GetFileAuditLoggingReportDataRequest) As GetFileAuditLoggingReportDataResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetFileAuditLoggingReportData.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetFileAuditLoggingReportData", ReplyAction:="*")>  _
        Function GetFileAuditLoggingReportDataAsync(ByVal request As GetFileAuditLoggingReportDataRequest) As System.Threading.Tasks.Task(Of GetFileAuditLoggingReportDataResponse)
        
        ''' <summary>
        ''' Third of the report-data operations, each with its own Action, so the three cannot share
        ''' a request object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUserActivityReportData", ReplyAction:="*")>  _
        Function GetUserActivityReportData(ByVal request As GetUserActivityReportDataRequest) As GetUserActivityReportDataResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetUserActivityReportData.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetUserActivityReportData", ReplyAction:="*")>  _
        Function GetUserActivityReportDataAsync(ByVal request As GetUserActivityReportDataRequest) As System.Threading.Tasks.Task(Of GetUserActivityReportDataResponse)
        
        ''' <summary>
        ''' Folder information returns in GetDataFolderInfoResponse; the folder is named in the
        ''' request wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataFolderInfo", ReplyAction:="*")>  _
        Function GetDataFolderInfo(ByVal request As GetDataFolderInfoRequest) As GetDataFolderInfoResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDataFolderInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataFolderInfo", ReplyAction:="*")>  _
        Function GetDataFolderInfoAsync(ByVal request As GetDataFolderInfoRequest) As System.Threading.Tasks.Task(Of GetDataFolderInfoResponse)
        
        ''' <summary>
        ''' ListClientFolders and ListAllClientFolders differ by one word and have separate Actions;
        ''' the word "All" decides which operation is invoked.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListClientFolders", ReplyAction:="*")>  _
        Function ListClientFolders(ByVal request As ListClientFoldersRequest) As ListClientFoldersResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListClientFolders.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListClientFolders", ReplyAction:="*")>  _
        Function ListClientFoldersAsync(ByVal request As ListClientFoldersRequest) As System.Threading.Tasks.Task(Of ListClientFoldersResponse)
        
        ''' <summary>
        ''' Separate from ListClientFolders; its response type is ListAllClientFoldersResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListAllClientFolders", ReplyAction:="*")>  _
        Function ListAllClientFolders(ByVal request As ListAllClientFoldersRequest) As ListAllClientFoldersResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListAllClientFolders.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListAllClientFolders", ReplyAction:="*")>  _
        Function ListAllClientFoldersAsync(ByVal request As ListAllClientFoldersRequest) As System.Threading.Tasks.Task(Of ListAllClientFoldersResponse)
        
        ''' <summary>
        ''' ListFolderPermissions and ConfigureFolderPermission are independent calls; a change made
        ''' with the second is not returned by the first unless it is called again.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListFolderPermissions", ReplyAction:="*")>  _
        Function ListFolderPermissions(ByVal request As ListFolderPermissionsRequest) As ListFolderPermissionsResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListFolderPermissions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListFolderPermissions", ReplyAction:="*")>  _
        Function ListFolderPermissionsAsync(ByVal request As ListFolderPermissionsRequest) As System.Threading.Tasks.Task(Of ListFolderPermissionsResponse)
        
        ''' <summary>
        ''' One permission change per request as shaped by ConfigureFolderPermissionRequest; the
        ''' contract has no batch form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureFolderPermission", ReplyAction:="*")>  _
        Function ConfigureFolderPermission(ByVal request As ConfigureFolderPermissionRequest) As ConfigureFolderPermissionResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureFolderPermission.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureFolderPermission", ReplyAction:="*")>  _
        Function ConfigureFolderPermissionAsync(ByVal request As ConfigureFolderPermissionRequest) As System.Threading.Tasks.Task(Of ConfigureFolderPermissionResponse)
        
        ''' <summary>
        ''' CreateFolder and DeleteFolder have their own Actions and wrappers; the contract does not
        ''' tie a delete to an earlier create.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateFolder", ReplyAction:="*")>  _
        Function CreateFolder(ByVal request As CreateFolderRequest) As CreateFolderResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateFolder.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateFolder", ReplyAction:="*")>  _
        Function CreateFolderAsync(ByVal request As CreateFolderRequest) As System.Threading.Tasks.Task(Of CreateFolderResponse)
        
        ''' <summary>
        ''' Removal outcome arrives as DeleteFolderResponse or as an exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteFolder", ReplyAction:="*")>  _
        Function DeleteFolder(ByVal request As DeleteFolderRequest) As DeleteFolderResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteFolder.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteFolder", ReplyAction:="*")>  _
        Function DeleteFolderAsync(ByVal request As DeleteFolderRequest) As System.Threading.Tasks.Task(Of DeleteFolderResponse)
        
        ''' <summary>
        ''' The operation name is a noun phrase rather than a verb, but it is still request-reply
        ''' with Action /ClientResourceData.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ClientResourceData", ReplyAction:="*")>  _
        Function ClientResourceData(ByVal request As ClientResourceDataRequest) As ClientResourceDataResponse
        
        ''' <summary>
        ''' Asynchronous twin of ClientResourceData.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ClientResourceData", ReplyAction:="*")>  _
        Function ClientResourceDataAsync(ByVal request As ClientResourceDataRequest) As System.Threading.Tasks.Task(Of ClientResourceDataResponse)
        
        ''' <summary>
        ''' GetServerDetailed, GetClientServersBasic and GetPlatformServers each return a different
        ''' response type, so server data from one cannot be substituted for another without
        ''' conversion.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetServerDetailed", ReplyAction:="*")>  _
        Function GetServerDetailed(ByVal request As GetServerDetailedRequest) As GetServerDetailedResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetServerDetailed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetServerDetailed", ReplyAction:="*")>  _
        Function GetServerDetailedAsync(ByVal request As GetServerDetailedRequest) As System.Threading.Tasks.Task(Of GetServerDetailedResponse)
        
        ''' <summary>
        ''' Returns GetClientServersBasicResponse; the "Basic" and "Detailed" variants are separate
        ''' Actions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServersBasic", ReplyAction:="*")>  _
        Function GetClientServersBasic(ByVal request As GetClientServersBasicRequest) As GetClientServersBasicResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetClientServersBasic.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServersBasic", ReplyAction:="*")>  _
        Function GetClientServersBasicAsync(ByVal request As GetClientServersBasicRequest) As System.Threading.Tasks.Task(Of GetClientServersBasicResponse)
        
        ''' <summary>
        ''' Separate Action from the client server queries above.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetPlatformServers", ReplyAction:="*")>  _
        Function GetPlatformServers(ByVal request As GetPlatformServersRequest) As GetPlatformServersResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetPlatformServers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetPlatformServers", ReplyAction:="*")>  _
        Function GetPlatformServersAsync(ByVal request As GetPlatformServersRequest) As System.Threading.Tasks.Task(Of GetPlatformServersResponse)
        
        ''' <summary>
        ''' Any credentials returned travel inside GetClientServerConnectionCredentialsResponse, so
        ''' their protection on the wire depends on the binding's security settings rather than on
        ''' this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServerConnectionCredentials", ReplyAction:="*")>  _
        Function GetClientServerConnectionCredentials(ByVal request As GetClientServerConnectionCredentialsRequest) As GetClientServerConnectionCredentialsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetClientServerConnectionCredentials.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServerConnectionCredentials", ReplyAction:="*")>  _
        Function GetClientServerConnectionCredentialsAsync(ByVal request As GetClientServerConnectionCredentialsRequest) As System.Threading.Tasks.Task(Of GetClientServerConnectionCredentialsResponse)
        
        ''' <summary>
        ''' Which virtual machine action is requested is carried in
        ''' RequestVirtualMachineActionRequest; the reply marks the end of the round trip, not
        ''' necessarily the end of the action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RequestVirtualMachineAction", ReplyAction:="*")>  _
        Function RequestVirtualMachineAction(ByVal request As RequestVirtualMachineActionRequest) As RequestVirtualMachineActionResponse
        
        ''' <summary>
        ''' Asynchronous twin of RequestVirtualMachineAction.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RequestVirtualMachineAction", ReplyAction:="*")>  _
        Function RequestVirtualMachineActionAsync(ByVal request As RequestVirtualMachineActionRequest) As System.Threading.Tasks.Task(Of RequestVirtualMachineActionResponse)
        
        ''' <summary>
        ''' Uppercase GET prefix; the Action ends in /GETAllDataCenterServers exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETAllDataCenterServers", ReplyAction:="*")>  _
        Function GETAllDataCenterServers(ByVal request As GETAllDataCenterServersRequest) As GETAllDataCenterServersResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETAllDataCenterServers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETAllDataCenterServers", ReplyAction:="*")>  _
        Function GETAllDataCenterServersAsync(ByVal request As GETAllDataCenterServersRequest) As System.Threading.Tasks.Task(Of GETAllDataCenterServersResponse)
        
        ''' <summary>
        ''' Separate query from GETAllDataCenterServers, with its own response type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServersInStaging", ReplyAction:="*")>  _
        Function GETServersInStaging(ByVal request As GETServersInStagingRequest) As GETServersInStagingResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETServersInStaging.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETServersInStaging", ReplyAction:="*")>  _
        Function GETServersInStagingAsync(ByVal request As GETServersInStagingRequest) As System.Threading.Tasks.Task(Of GETServersInStagingResponse)
        
        ''' <summary>
        ''' The time zone value travels in SetServerTimeZoneRequest; its format is defined by that
        ''' type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetServerTimeZone", ReplyAction:="*")>  _
        Function SetServerTimeZone(ByVal request As SetServerTimeZoneRequest) As SetServerTimeZoneResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetServerTimeZone.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetServerTimeZone", ReplyAction:="*")>  _
        Function SetServerTimeZoneAsync(ByVal request As SetServerTimeZoneRequest) As System.Threading.Tasks.Task(Of SetServerTimeZoneResponse)
        
        ''' <summary>
        ''' Uses its own Action; "RDP" stays in capitals in the wire name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureNewRDPConnections", ReplyAction:="*")>  _
        Function ConfigureNewRDPConnections(ByVal request As ConfigureNewRDPConnectionsRequest) As ConfigureNewRDPConnectionsResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureNewRDPConnections.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureNewRDPConnections", ReplyAction:="*")>  _
        Function ConfigureNewRDPConnectionsAsync(ByVal request As ConfigureNewRDPConnectionsRequest) As System.Threading.Tasks.Task(Of ConfigureNewRDPConnectionsResponse)
        
        ''' <summary>
        ''' The lowercase "v" and digit in the name are part of the Action and type names and must
        ''' be kept as written.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/MigrateWVDv1ResourcePool", ReplyAction:="*")>  _
        Function MigrateWVDv1ResourcePool(ByVal request As MigrateWVDv1ResourcePoolRequest) As MigrateWVDv1ResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of MigrateWVDv1ResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/MigrateWVDv1ResourcePool", ReplyAction:="*")>  _
        Function MigrateWVDv1ResourcePoolAsync(ByVal request As MigrateWVDv1ResourcePoolRequest) As System.Threading.Tasks.Task(Of MigrateWVDv1ResourcePoolResponse)
        
        ''' <summary>
        ''' The token is supplied through ApplyNewRegistrationTokenRequest; this signature has no
        ''' other inputs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ApplyNewRegistrationToken", ReplyAction:="*")>  _
        Function ApplyNewRegistrationToken(ByVal request As ApplyNewRegistrationTokenRequest) As ApplyNewRegistrationTokenResponse
        
        ''' <summary>
        ''' Asynchronous twin of ApplyNewRegistrationToken.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ApplyNewRegistrationToken", ReplyAction:="*")>  _
        Function ApplyNewRegistrationTokenAsync(ByVal request As ApplyNewRegistrationTokenRequest) As System.Threading.Tasks.Task(Of ApplyNewRegistrationTokenResponse)
        
        ''' <summary>
        ''' The three ListHyperVisor operations each have their own Action and response type; note
        ''' the capital V in "HyperVisor", which differs from LoadHypervisorConfigOptions below and
        ''' must stay as written in each.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorTemplates", ReplyAction:="*")>  _
        Function ListHyperVisorTemplates(ByVal request As ListHyperVisorTemplatesRequest) As ListHyperVisorTemplatesResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListHyperVisorTemplates.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorTemplates", ReplyAction:="*")>  _
        Function ListHyperVisorTemplatesAsync(ByVal request As ListHyperVisorTemplatesRequest) As System.Threading.Tasks.Task(Of ListHyperVisorTemplatesResponse)
        
        ''' <summary>
        ''' Separate from ListHyperVisorVirtualMachineSeries; size types and series are returned by
        ''' different operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorVirtualMachineSizeTypes", ReplyAction:="*")>  _
        Function ListHyperVisorVirtualMachineSizeTypes(ByVal request As ListHyperVisorVirtualMachineSizeTypesRequest) As ListHyperVisorVirtualMachineSizeTypesResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListHyperVisorVirtualMachineSizeTypes.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorVirtualMachineSizeTypes", ReplyAction:="*")>  _
        Function ListHyperVisorVirtualMachineSizeTypesAsync(ByVal request As ListHyperVisorVirtualMachineSizeTypesRequest) As System.Threading.Tasks.Task(Of ListHyperVisorVirtualMachineSizeTypesResponse)
        
        ''' <summary>
        ''' Returns ListHyperVisorVirtualMachineSeriesResponse, distinct from the size-type
        ''' response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorVirtualMachineSeries", ReplyAction:="*")>  _
        Function ListHyperVisorVirtualMachineSeries(ByVal request As ListHyperVisorVirtualMachineSeriesRequest) As ListHyperVisorVirtualMachineSeriesResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListHyperVisorVirtualMachineSeries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListHyperVisorVirtualMachineSeries", ReplyAction:="*")>  _
        Function ListHyperVisorVirtualMachineSeriesAsync(ByVal request As ListHyperVisorVirtualMachineSeriesRequest) As System.Threading.Tasks.Task(Of ListHyperVisorVirtualMachineSeriesResponse)
        
        ''' <summary>
        ''' Plural name, single request object: how many templates are named is decided by
        ''' DeleteHyperVisorTemplatesRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteHyperVisorTemplates", ReplyAction:="*")>  _
        Function DeleteHyperVisorTemplates(ByVal request As DeleteHyperVisorTemplatesRequest) As DeleteHyperVisorTemplatesResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteHyperVisorTemplates.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteHyperVisorTemplates", ReplyAction:="*")>  _
        Function DeleteHyperVisorTemplatesAsync(ByVal request As DeleteHyperVisorTemplatesRequest) As System.Threading.Tasks.Task(Of DeleteHyperVisorTemplatesResponse)
        
        ''' <summary>
        ''' ValidateProfileSharePath and SetProfileSharePath are independent; a successful
        ''' validation does not commit the path, and the contract does not stop a Set without a
        ''' prior Validate.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateProfileSharePath", ReplyAction:="*")>  _
        Function ValidateProfileSharePath(ByVal request As ValidateProfileSharePathRequest) As ValidateProfileSharePathResponse
        
        ''' <summary>
        ''' Asynchronous twin of ValidateProfileSharePath.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateProfileSharePath", ReplyAction:="*")>  _
        Function ValidateProfileSharePathAsync(ByVal request As ValidateProfileSharePathRequest) As System.Threading.Tasks.Task(Of ValidateProfileSharePathResponse)
        
        ''' <summary>
        ''' Separate Action from validation; the path sent here is taken as supplied in
        ''' SetProfileSharePathRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetProfileSharePath", ReplyAction:="*")>  _
        Function SetProfileSharePath(ByVal request As SetProfileSharePathRequest) As SetProfileSharePathResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetProfileSharePath.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetProfileSharePath", ReplyAction:="*")>  _
        Function SetProfileSharePathAsync(ByVal request As SetProfileSharePathRequest) As System.Threading.Tasks.Task(Of SetProfileSharePathResponse)
        
        ''' <summary>
        ''' Creation uses the mixed-case Post prefix, while removal below uses DeleteResourcePool;
        ''' the two have no shared identifier type in this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostWVDResourcePool", ReplyAction:="*")>  _
        Function PostWVDResourcePool(ByVal request As PostWVDResourcePoolRequest) As PostWVDResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of PostWVDResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PostWVDResourcePool", ReplyAction:="*")>  _
        Function PostWVDResourcePoolAsync(ByVal request As PostWVDResourcePoolRequest) As System.Threading.Tasks.Task(Of PostWVDResourcePoolResponse)
        
        ''' <summary>
        ''' Distinct Action from PostWVDResourcePool; its name carries no WVD part.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteResourcePool", ReplyAction:="*")>  _
        Function DeleteResourcePool(ByVal request As DeleteResourcePoolRequest) As DeleteResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteResourcePool", ReplyAction:="*")>  _
        Function DeleteResourcePoolAsync(ByVal request As DeleteResourcePoolRequest) As System.Threading.Tasks.Task(Of DeleteResourcePoolResponse)
        
        ''' <summary>
        ''' The count returns inside GetResourcePoolServerCountResponse, not as a bare number from
        ''' this method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePoolServerCount", ReplyAction:="*")>  _
        Function GetResourcePoolServerCount(ByVal request As GetResourcePoolServerCountRequest) As GetResourcePoolServerCountResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetResourcePoolServerCount.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePoolServerCount", ReplyAction:="*")>  _
        Function GetResourcePoolServerCountAsync(ByVal request As GetResourcePoolServerCountRequest) As System.Threading.Tasks.Task(Of GetResourcePoolServerCountResponse)
        
        ''' <summary>
        ''' ConfigureResourcePool and ConfigureDefaultResourcePool are different Actions; one
        ''' changes a named pool, as the request shapes it, and the other the default settings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePool", ReplyAction:="*")>  _
        Function ConfigureResourcePool(ByVal request As ConfigureResourcePoolRequest) As ConfigureResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePool", ReplyAction:="*")>  _
        Function ConfigureResourcePoolAsync(ByVal request As ConfigureResourcePoolRequest) As System.Threading.Tasks.Task(Of ConfigureResourcePoolResponse)
        
        ''' <summary>
        ''' GetResourcePools and GetResourcePool differ only by the plural "s"; the wrong one
        ''' returns a different response type, which the compiler catches at the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePools", ReplyAction:="*")>  _
        Function GetResourcePools(ByVal request As GetResourcePoolsRequest) As GetResourcePoolsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetResourcePools.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePools", ReplyAction:="*")>  _
        Function GetResourcePoolsAsync(ByVal request As GetResourcePoolsRequest) As System.Threading.Tasks.Task(Of GetResourcePoolsResponse)
        
        ''' <summary>
        ''' Singular form; its request type identifies one pool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePool", ReplyAction:="*")>  _
        Function GetResourcePool(ByVal request As GetResourcePoolRequest) As GetResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePool", ReplyAction:="*")>  _
        Function GetResourcePoolAsync(ByVal request As GetResourcePoolRequest) As System.Threading.Tasks.Task(Of GetResourcePoolResponse)
        
        ''' <summary>
        ''' GetDefaultResourcePoolSettings and GetAllDefaultResourcePoolSettings have separate
        ''' Actions and response types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDefaultResourcePoolSettings", ReplyAction:="*")>  _
        Function GetDefaultResourcePoolSettings(ByVal request As GetDefaultResourcePoolSettingsRequest) As GetDefaultResourcePoolSettingsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDefaultResourcePoolSettings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDefaultResourcePoolSettings", ReplyAction:="*")>  _
        Function GetDefaultResourcePoolSettingsAsync(ByVal request As GetDefaultResourcePoolSettingsRequest) As System.Threading.Tasks.Task(Of GetDefaultResourcePoolSettingsResponse)
        
        ''' <summary>
        ''' The "All" variant, with response type GetAllDefaultResourcePoolSettingsResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllDefaultResourcePoolSettings", ReplyAction:="*")>  _
        Function GetAllDefaultResourcePoolSettings(ByVal request As GetAllDefaultResourcePoolSettingsRequest) As GetAllDefaultResourcePoolSettingsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetAllDefaultResourcePoolSettings.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetAllDefaultResourcePoolSettings", ReplyAction:="*")>  _
        Function GetAllDefaultResourcePoolSettingsAsync(ByVal request As GetAllDefaultResourcePoolSettingsRequest) As System.Threading.Tasks.Task(Of GetAllDefaultResourcePoolSettingsResponse)
        
        ''' <summary>
        ''' Writes default pool settings; reading them back requires one of the two Get operations
        ''' above as a separate round trip.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureDefaultResourcePool", ReplyAction:="*")>  _
        Function ConfigureDefaultResourcePool(ByVal request As ConfigureDefaultResourcePoolRequest) As ConfigureDefaultResourcePoolResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureDefaultResourcePool.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureDefaultResourcePool", ReplyAction:="*")>  _
        Function ConfigureDefaultResourcePoolAsync(ByVal request As ConfigureDefaultResourcePoolRequest) As System.Threading.Tasks.Task(Of ConfigureDefaultResourcePoolResponse)
        
        ''' <summary>
        ''' ConfigureResourceScheduling and ConfigureResourcePoolScheduling are separate Actions,
        ''' and GetResourceScheduling reads back only through its own call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourceScheduling", ReplyAction:="*")>  _
        Function ConfigureResourceScheduling(ByVal request As ConfigureResourceSchedulingRequest) As ConfigureResourceSchedulingResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureResourceScheduling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourceScheduling", ReplyAction:="*")>  _
        Function ConfigureResourceSchedulingAsync(ByVal request As ConfigureResourceSchedulingRequest) As System.Threading.Tasks.Task(Of ConfigureResourceSchedulingResponse)
        
        ''' <summary>
        ''' Pool-level scheduling variant, with request type ConfigureResourcePoolSchedulingRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePoolScheduling", ReplyAction:="*")>  _
        Function ConfigureResourcePoolScheduling(ByVal request As ConfigureResourcePoolSchedulingRequest) As ConfigureResourcePoolSchedulingResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureResourcePoolScheduling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePoolScheduling", ReplyAction:="*")>  _
        Function ConfigureResourcePoolSchedulingAsync(ByVal request As ConfigureResourcePoolSchedulingRequest) As System.Threading.Tasks.Task(Of ConfigureResourcePoolSchedulingResponse)
        
        ''' <summary>
        ''' There is a single Get for scheduling, but two Configure operations feed it; which
        ''' settings it returns is decided by the request and the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourceScheduling", ReplyAction:="*")>  _
        Function GetResourceScheduling(ByVal request As GetResourceSchedulingRequest) As GetResourceSchedulingResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetResourceScheduling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourceScheduling", ReplyAction:="*")>  _
        Function GetResourceSchedulingAsync(ByVal request As GetResourceSchedulingRequest) As System.Threading.Tasks.Task(Of GetResourceSchedulingResponse)
        
        ''' <summary>
        ''' Live scaling follows the same layout as scheduling: ConfigureLiveScaling, a pool-level
        ''' Configure, and one GetLiveScaling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureLiveScaling", ReplyAction:="*")>  _
        Function ConfigureLiveScaling(ByVal request As ConfigureLiveScalingRequest) As ConfigureLiveScalingResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureLiveScaling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureLiveScaling", ReplyAction:="*")>  _
        Function ConfigureLiveScalingAsync(ByVal request As ConfigureLiveScalingRequest) As System.Threading.Tasks.Task(Of ConfigureLiveScalingResponse)
        
        ''' <summary>
        ''' Pool-level live scaling variant with its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePoolLiveScaling", ReplyAction:="*")>  _
        Function ConfigureResourcePoolLiveScaling(ByVal request As ConfigureResourcePoolLiveScalingRequest) As ConfigureResourcePoolLiveScalingResponse
        
        ''' <summary>
        ''' Asynchronous twin of ConfigureResourcePoolLiveScaling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ConfigureResourcePoolLiveScaling", ReplyAction:="*")>  _
        Function ConfigureResourcePoolLiveScalingAsync(ByVal request As ConfigureResourcePoolLiveScalingRequest) As System.Threading.Tasks.Task(Of ConfigureResourcePoolLiveScalingResponse)
        
        ''' <summary>
        ''' Reads live scaling settings; a Configure call does not update any response the caller
        ''' already holds.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetLiveScaling", ReplyAction:="*")>  _
        Function GetLiveScaling(ByVal request As GetLiveScalingRequest) As GetLiveScalingResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetLiveScaling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetLiveScaling", ReplyAction:="*")>  _
        Function GetLiveScalingAsync(ByVal request As GetLiveScalingRequest) As System.Threading.Tasks.Task(Of GetLiveScalingResponse)
        
        ''' <summary>
        ''' The site name comes back in GetResourcePoolSiteNameResponse; the pool is identified in
        ''' the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePoolSiteName", ReplyAction:="*")>  _
        Function GetResourcePoolSiteName(ByVal request As GetResourcePoolSiteNameRequest) As GetResourcePoolSiteNameResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetResourcePoolSiteName.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetResourcePoolSiteName", ReplyAction:="*")>  _
        Function GetResourcePoolSiteNameAsync(ByVal request As GetResourcePoolSiteNameRequest) As System.Threading.Tasks.Task(Of GetResourcePoolSiteNameResponse)
        
        ''' <summary>
        ''' The values come back in GetComputeValuesResponse; their meaning and units are set by
        ''' that type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetComputeValues", ReplyAction:="*")>  _
        Function GetComputeValues(ByVal request As GetComputeValuesRequest) As GetComputeValuesResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetComputeValues.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetComputeValues", ReplyAction:="*")>  _
        Function GetComputeValuesAsync(ByVal request As GetComputeValuesRequest) As System.Threading.Tasks.Task(Of GetComputeValuesResponse)
        
        ''' <summary>
        ''' The reply ends the round trip; whether creation completes before or after the reply is
        ''' not stated by this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateSiteResources", ReplyAction:="*")>  _
        Function CreateSiteResources(ByVal request As CreateSiteResourcesRequest) As CreateSiteResourcesResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateSiteResources.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateSiteResources", ReplyAction:="*")>  _
        Function CreateSiteResourcesAsync(ByVal request As CreateSiteResourcesRequest) As System.Threading.Tasks.Task(Of CreateSiteResourcesResponse)
        
        ''' <summary>
        ''' "Hypervisor" here has a lowercase v, unlike the ListHyperVisor operations; each spelling
        ''' is fixed in its own Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/LoadHypervisorConfigOptions", ReplyAction:="*")>  _
        Function LoadHypervisorConfigOptions(ByVal request As LoadHypervisorConfigOptionsRequest) As LoadHypervisorConfigOptionsResponse
        
        ''' <summary>
        ''' Asynchronous twin of LoadHypervisorConfigOptions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/LoadHypervisorConfigOptions", ReplyAction:="*")>  _
        Function LoadHypervisorConfigOptionsAsync(ByVal request As LoadHypervisorConfigOptionsRequest) As System.Threading.Tasks.Task(Of LoadHypervisorConfigOptionsResponse)
        
        ''' <summary>
        ''' Takes a request wrapper like every other operation, even where the name suggests no
        ''' input.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ReloadConfiguration", ReplyAction:="*")>  _
        Function ReloadConfiguration(ByVal request As ReloadConfigurationRequest) As ReloadConfigurationResponse
        
        ''' <summary>
        ''' Asynchronous twin of ReloadConfiguration.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ReloadConfiguration", ReplyAction:="*")>  _
        Function ReloadConfigurationAsync(ByVal request As ReloadConfigurationRequest) As System.Threading.Tasks.Task(Of ReloadConfigurationResponse)
        
        ''' <summary>
        ''' Scope of removal is set by RemoveAllSoftwareRequest; this method has no confirmation
        ''' step of its own, so any check must happen before calling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RemoveAllSoftware", ReplyAction:="*")>  _
        Function RemoveAllSoftware(ByVal request As RemoveAllSoftwareRequest) As RemoveAllSoftwareResponse
        
        ''' <summary>
        ''' Asynchronous twin of RemoveAllSoftware.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/RemoveAllSoftware", ReplyAction:="*")>  _
        Function RemoveAllSoftwareAsync(ByVal request As RemoveAllSoftwareRequest) As System.Threading.Tasks.Task(Of RemoveAllSoftwareResponse)
        
        ''' <summary>
        ''' DeleteDataCenterSite and StopDataCenter are separate Actions; the contract does not
        ''' require a stop before a delete.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteDataCenterSite", ReplyAction:="*")>  _
        Function DeleteDataCenterSite(ByVal request As DeleteDataCenterSiteRequest) As DeleteDataCenterSiteResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteDataCenterSite.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteDataCenterSite", ReplyAction:="*")>  _
        Function DeleteDataCenterSiteAsync(ByVal request As DeleteDataCenterSiteRequest) As System.Threading.Tasks.Task(Of DeleteDataCenterSiteResponse)
        
        ''' <summary>
        ''' Separate from GetDataCenterStatus; its result is the StopDataCenterResponse for this
        ''' request only.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/StopDataCenter", ReplyAction:="*")>  _
        Function StopDataCenter(ByVal request As StopDataCenterRequest) As StopDataCenterResponse
        
        ''' <summary>
        ''' Asynchronous twin of StopDataCenter.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/StopDataCenter", ReplyAction:="*")>  _
        Function StopDataCenterAsync(ByVal request As StopDataCenterRequest) As System.Threading.Tasks.Task(Of StopDataCenterResponse)
        
        ''' <summary>
        ''' Status is read through its own Action; callers watching for a change after
        ''' StopDataCenter must poll this with repeated round trips.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterStatus", ReplyAction:="*")>  _
        Function GetDataCenterStatus(ByVal request As GetDataCenterStatusRequest) As GetDataCenterStatusResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDataCenterStatus.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterStatus", ReplyAction:="*")>  _
        Function GetDataCenterStatusAsync(ByVal request As GetDataCenterStatusRequest) As System.Threading.Tasks.Task(Of GetDataCenterStatusResponse)
        
        ''' <summary>
        ''' Writes a status value through SetProcessingStatusRequest; no matching Get for processing
        ''' status appears in this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetProcessingStatus", ReplyAction:="*")>  _
        Function SetProcessingStatus(ByVal request As SetProcessingStatusRequest) As SetProcessingStatusResponse
        
        ''' <summary>
        ''' Asynchronous twin of SetProcessingStatus.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/SetProcessingStatus", ReplyAction:="*")>  _
        Function SetProcessingStatusAsync(ByVal request As SetProcessingStatusRequest) As System.Threading.Tasks.Task(Of SetProcessingStatusResponse)
        
        ''' <summary>
        ''' GetDataCenterLogs and GetDataCenterLogDetail are separate calls; an entry identifier
        ''' from the first must be copied into the second's request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterLogs", ReplyAction:="*")>  _
        Function GetDataCenterLogs(ByVal request As GetDataCenterLogsRequest) As GetDataCenterLogsResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDataCenterLogs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterLogs", ReplyAction:="*")>  _
        Function GetDataCenterLogsAsync(ByVal request As GetDataCenterLogsRequest) As System.Threading.Tasks.Task(Of GetDataCenterLogsResponse)
        
        ''' <summary>
        ''' Singular "Log" in the name; the Action ends in /GetDataCenterLogDetail.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterLogDetail", ReplyAction:="*")>  _
        Function GetDataCenterLogDetail(ByVal request As GetDataCenterLogDetailRequest) As GetDataCenterLogDetailResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetDataCenterLogDetail.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetDataCenterLogDetail", ReplyAction:="*")>  _
        Function GetDataCenterLogDetailAsync(ByVal request As GetDataCenterLogDetailRequest) As System.Threading.Tasks.Task(Of GetDataCenterLogDetailResponse)
        
        ''' <summary>
        ''' List, Create and Delete for client firewall rules each carry their own Action and
        ''' wrappers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListClientFirewallRules", ReplyAction:="*")>  _
        Function ListClientFirewallRules(ByVal request As ListClientFirewallRulesRequest) As ListClientFirewallRulesResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListClientFirewallRules.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListClientFirewallRules", ReplyAction:="*")>  _
        Function ListClientFirewallRulesAsync(ByVal request As ListClientFirewallRulesRequest) As System.Threading.Tasks.Task(Of ListClientFirewallRulesResponse)
        
        ''' <summary>
        ''' Create is independent of List; sending the same rule twice sends two messages, and the
        ''' contract has no duplicate check.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateClientFirewallRule", ReplyAction:="*")>  _
        Function CreateClientFirewallRule(ByVal request As CreateClientFirewallRuleRequest) As CreateClientFirewallRuleResponse
        
        ''' <summary>
        ''' Asynchronous twin of CreateClientFirewallRule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/CreateClientFirewallRule", ReplyAction:="*")>  _
        Function CreateClientFirewallRuleAsync(ByVal request As CreateClientFirewallRuleRequest) As System.Threading.Tasks.Task(Of CreateClientFirewallRuleResponse)
        
        ''' <summary>
        ''' The rule to remove is named in DeleteClientFirewallRuleRequest.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteClientFirewallRule", ReplyAction:="*")>  _
        Function DeleteClientFirewallRule(ByVal request As DeleteClientFirewallRuleRequest) As DeleteClientFirewallRuleResponse
        
        ''' <summary>
        ''' Asynchronous twin of DeleteClientFirewallRule.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteClientFirewallRule", ReplyAction:="*")>  _
        Function DeleteClientFirewallRuleAsync(ByVal request As DeleteClientFirewallRuleRequest) As System.Threading.Tasks.Task(Of DeleteClientFirewallRuleResponse)
        
        ''' <summary>
        ''' The addresses come back in GetClientServerIPAddressesResponse; "IP" stays in capitals in
        ''' the Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServerIPAddresses", ReplyAction:="*")>  _
        Function GetClientServerIPAddresses(ByVal request As GetClientServerIPAddressesRequest) As GetClientServerIPAddressesResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetClientServerIPAddresses.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetClientServerIPAddresses", ReplyAction:="*")>  _
        Function GetClientServerIPAddressesAsync(ByVal request As GetClientServerIPAddressesRequest) As System.Threading.Tasks.Task(Of GetClientServerIPAddressesResponse)
        
        ''' <summary>
        ''' Each icon-path operation has a plain form and a ByServer form with different Actions and
        ''' request types; the ByServer request is where a server would be chosen.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateApplicationIconPath", ReplyAction:="*")>  _
        Function ValidateApplicationIconPath(ByVal request As ValidateApplicationIconPathRequest) As ValidateApplicationIconPathResponse
        
        ''' <summary>
        ''' Asynchronous twin of ValidateApplicationIconPath.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateApplicationIconPath", ReplyAction:="*")>  _
        Function ValidateApplicationIconPathAsync(ByVal request As ValidateApplicationIconPathRequest) As System.Threading.Tasks.Task(Of ValidateApplicationIconPathResponse)
        
        ''' <summary>
        ''' ByServer variant of ValidateApplicationIconPath with its own wrapper types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateApplicationIconPathByServer", ReplyAction:="*")>  _
        Function ValidateApplicationIconPathByServer(ByVal request As ValidateApplicationIconPathByServerRequest) As ValidateApplicationIconPathByServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of ValidateApplicationIconPathByServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ValidateApplicationIconPathByServer", ReplyAction:="*")>  _
        Function ValidateApplicationIconPathByServerAsync(ByVal request As ValidateApplicationIconPathByServerRequest) As System.Threading.Tasks.Task(Of ValidateApplicationIconPathByServerResponse)
        
        ''' <summary>
        ''' List form without a server qualifier; returns ListApplicationIconPathsResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListApplicationIconPaths", ReplyAction:="*")>  _
        Function ListApplicationIconPaths(ByVal request As ListApplicationIconPathsRequest) As ListApplicationIconPathsResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListApplicationIconPaths.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListApplicationIconPaths", ReplyAction:="*")>  _
        Function ListApplicationIconPathsAsync(ByVal request As ListApplicationIconPathsRequest) As System.Threading.Tasks.Task(Of ListApplicationIconPathsResponse)
        
        ''' <summary>
        ''' ByServer variant of ListApplicationIconPaths.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListApplicationIconPathsByServer", ReplyAction:="*")>  _
        Function ListApplicationIconPathsByServer(ByVal request As ListApplicationIconPathsByServerRequest) As ListApplicationIconPathsByServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of ListApplicationIconPathsByServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/ListApplicationIconPathsByServer", ReplyAction:="*")>  _
        Function ListApplicationIconPathsByServerAsync(ByVal request As ListApplicationIconPathsByServerRequest) As System.Threading.Tasks.Task(Of ListApplicationIconPathsByServerResponse)
        
        ''' <summary>
        ''' The code returns inside GetCompanyCodeResponse rather than as a string from this method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetCompanyCode", ReplyAction:="*")>  _
        Function GetCompanyCode(ByVal request As GetCompanyCodeRequest) As GetCompanyCodeResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetCompanyCode.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetCompanyCode", ReplyAction:="*")>  _
        Function GetCompanyCodeAsync(ByVal request As GetCompanyCodeRequest) As System.Threading.Tasks.Task(Of GetCompanyCodeResponse)
        
        ''' <summary>
        ''' Distinct from CWAuthenticateUser; the response type of each decides what a caller
        ''' receives after authentication.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AuthenticateUser", ReplyAction:="*")>  _
        Function AuthenticateUser(ByVal request As AuthenticateUserRequest) As AuthenticateUserResponse
        
        ''' <summary>
        ''' Asynchronous twin of AuthenticateUser.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AuthenticateUser", ReplyAction:="*")>  _
        Function AuthenticateUserAsync(ByVal request As AuthenticateUserRequest) As System.Threading.Tasks.Task(Of AuthenticateUserResponse)
        
        ''' <summary>
        ''' GetSharedProfileServer and PutSharedProfileServer use mixed-case Get and Put prefixes,
        ''' unlike the uppercase prefixes in the backup group; each spelling is fixed in its Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSharedProfileServer", ReplyAction:="*")>  _
        Function GetSharedProfileServer(ByVal request As GetSharedProfileServerRequest) As GetSharedProfileServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetSharedProfileServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetSharedProfileServer", ReplyAction:="*")>  _
        Function GetSharedProfileServerAsync(ByVal request As GetSharedProfileServerRequest) As System.Threading.Tasks.Task(Of GetSharedProfileServerResponse)
        
        ''' <summary>
        ''' Write counterpart of GetSharedProfileServer, with its own request type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PutSharedProfileServer", ReplyAction:="*")>  _
        Function PutSharedProfileServer(ByVal request As PutSharedProfileServerRequest) As PutSharedProfileServerResponse
        
        ''' <summary>
        ''' Asynchronous twin of PutSharedProfileServer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PutSharedProfileServer", ReplyAction:="*")>  _
        Function PutSharedProfileServerAsync(ByVal request As PutSharedProfileServerRequest) As System.Threading.Tasks.Task(Of PutSharedProfileServerResponse)
        
        ''' <summary>
        ''' The directory type comes back in GetActiveDirectoryTypeResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetActiveDirectoryType", ReplyAction:="*")>  _
        Function GetActiveDirectoryType(ByVal request As GetActiveDirectoryTypeRequest) As GetActiveDirectoryTypeResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetActiveDirectoryType.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetActiveDirectoryType", ReplyAction:="*")>  _
        Function GetActiveDirectoryTypeAsync(ByVal request As GetActiveDirectoryTypeRequest) As System.Threading.Tasks.Task(Of GetActiveDirectoryTypeResponse)
        
        ''' <summary>
        ''' Certificate data returns inside GETRDPCertificateResponse; its encoding is defined by
        ''' that type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETRDPCertificate", ReplyAction:="*")>  _
        Function GETRDPCertificate(ByVal request As GETRDPCertificateRequest) As GETRDPCertificateResponse
        
        ''' <summary>
        ''' Asynchronous twin of GETRDPCertificate.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GETRDPCertificate", ReplyAction:="*")>  _
        Function GETRDPCertificateAsync(ByVal request As GETRDPCertificateRequest) As System.Threading.Tasks.Task(Of GETRDPCertificateResponse)
        
        ''' <summary>
        ''' The lowercase "is" checks here return their answer inside a response wrapper; an
        ''' unreachable service raises an exception rather than returning a negative answer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isEndPointOnline", ReplyAction:="*")>  _
        Function isEndPointOnline(ByVal request As isEndPointOnlineRequest) As isEndPointOnlineResponse
        
        ''' <summary>
        ''' Asynchronous twin of isEndPointOnline.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isEndPointOnline", ReplyAction:="*")>  _
        Function isEndPointOnlineAsync(ByVal request As isEndPointOnlineRequest) As System.Threading.Tasks.Task(Of isEndPointOnlineResponse)
        
        ''' <summary>
        ''' Same pattern as isEndPointOnline, with Action /isCompanyOnline.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isCompanyOnline", ReplyAction:="*")>  _
        Function isCompanyOnline(ByVal request As isCompanyOnlineRequest) As isCompanyOnlineResponse
        
        ''' <summary>
        ''' Asynchronous twin of isCompanyOnline.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isCompanyOnline", ReplyAction:="*")>  _
        Function isCompanyOnlineAsync(ByVal request As isCompanyOnlineRequest) As System.Threading.Tasks.Task(Of isCompanyOnlineResponse)
        
        ''' <summary>
        ''' Validation result comes back in isValidServerListResponse; the list to check travels in
        ''' the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isValidServerList", ReplyAction:="*")>  _
        Function isValidServerList(ByVal request As isValidServerListRequest) As isValidServerListResponse
        
        ''' <summary>
        ''' Asynchronous twin of isValidServerList.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/isValidServerList", ReplyAction:="*")>  _
        Function isValidServerListAsync(ByVal request As isValidServerListRequest) As System.Threading.Tasks.Task(Of isValidServerListResponse)
        
        ''' <summary>
        ''' WakeOnDemand and WakeOnDemandWVD are separate Actions with separate request types, so
        ''' the variant is chosen by which method is called.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/WakeOnDemand", ReplyAction:="*")>  _
        Function WakeOnDemand(ByVal request As WakeOnDemandRequest) As WakeOnDemandResponse
        
        ''' <summary>
        ''' Asynchronous twin of WakeOnDemand.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/WakeOnDemand", ReplyAction:="*")>  _
        Function WakeOnDemandAsync(ByVal request As WakeOnDemandRequest) As System.Threading.Tasks.Task(Of WakeOnDemandResponse)
        
        ''' <summary>
        ''' WVD variant of WakeOnDemand; the suffix is part of the Action and type names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/WakeOnDemandWVD", ReplyAction:="*")>  _
        Function WakeOnDemandWVD(ByVal request As WakeOnDemandWVDRequest) As WakeOnDemandWVDResponse
        
        ''' <summary>
        ''' Asynchronous twin of WakeOnDemandWVD.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/WakeOnDemandWVD", ReplyAction:="*")>  _
        Function WakeOnDemandWVDAsync(ByVal request As WakeOnDemandWVDRequest) As System.Threading.Tasks.Task(Of WakeOnDemandWVDResponse)
        
        ''' <summary>
        ''' Reads a schedule through its own Action, independent of the two WakeOnDemand calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetWakeOnDemandScheduleOnline", ReplyAction:="*")>  _
        Function GetWakeOnDemandScheduleOnline(ByVal request As GetWakeOnDemandScheduleOnlineRequest) As GetWakeOnDemandScheduleOnlineResponse
        
        ''' <summary>
        ''' Asynchronous twin of GetWakeOnDemandScheduleOnline; like every Task form here, it shares
        ''' its Action and wrapper types with the blocking method so the pair loads as one
        ''' operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetWakeOnDemandScheduleOnline", ReplyAction:="*")>  _
        Function GetWakeOnDemandScheduleOnlineAsync(ByVal request As GetWakeOnDemandScheduleOnlineRequest) As System.Threading.Tasks.Task(Of GetWakeOnDemandScheduleOnlineResponse)
    End Interface
    
End Namespace
