Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Each service operation appears here as four members: a blocking and a Task-returning
        ''' member that take the wrapped Request object, and a blocking and a Task-returning
        ''' overload that take plain parameters. The parameter overloads build the Request and its
        ''' Body, then call through the QuadaRixSoap interface. That call lands on the request
        ''' overload, which hands it to MyBase.Channel. When a body field is added or renamed,
        ''' change the blocking and async parameter overloads together, or the two forms will send
        ''' different requests. Nothing in this class catches faults or communication errors, so
        ''' they reach the caller as thrown. As with any ClientBase, once the channel has faulted
        ''' the instance cannot make further calls and has to be aborted and replaced.
        ''' </summary>
        Public Function isValidSecurityGroups(ByVal AuthToken As String, ByVal SecurityGroups() As RalmeVan.QuadaRix.SecurityGroupValidator) As Boolean
            ' A fresh request and a fresh body are created on every call and held only in locals,
            ' so nothing from an earlier call on this client carries into this one, and concurrent
            ' callers never share a request object. Neither argument is inspected before it is
            ' copied in, so a Nothing token or an empty SecurityGroups array reaches the service
            ' exactly as passed.
            Dim inValue As RalmeVan.QuadaRix.isValidSecurityGroupsRequest = New RalmeVan.QuadaRix.isValidSecurityGroupsRequest()
            ' The body is created before any field is set, so each assignment below writes into
            ' this call's own body rather than one left from an earlier request.
            inValue.Body = New RalmeVan.QuadaRix.isValidSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroups = SecurityGroups
            ' Casting Me to the interface sends the call to the member that implements it, the
            ' request overload above, not back into this overload. The request therefore still
            ' goes out through MyBase.Channel.
            Dim retVal As RalmeVan.QuadaRix.isValidSecurityGroupsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isValidSecurityGroups(inValue)
            ' The blocking form returns the unwrapped result. The async form returns the whole
            ' response, so awaiting callers must read Body.isValidSecurityGroupsResult themselves.
            Return retVal.Body.isValidSecurityGroupsResult
        End Function
        
        ''' <summary>
        ''' Hidden from the default IntelliSense view. This is the member the interface call
        ''' reaches, and for this operation it is the only one that touches the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function isValidSecurityGroupsAsync(ByVal request As RalmeVan.QuadaRix.isValidSecurityGroupsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isValidSecurityGroupsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isValidSecurityGroupsAsync
            ' Because it returns the channel's Task directly, nothing is awaited here and the
            ' method finishes before the service replies. Completion and any fault are seen only
            ' by whoever awaits the Task.
            Return MyBase.Channel.isValidSecurityGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' This overload neither awaits nor unwraps. The Task from the channel is returned as is,
        ''' and its result is the full isValidSecurityGroupsResponse.
        ''' </summary>
        Public Function isValidSecurityGroupsAsync(ByVal AuthToken As String, ByVal SecurityGroups() As RalmeVan.QuadaRix.SecurityGroupValidator) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isValidSecurityGroupsResponse)
            ' The fields are set in the same order and from the same parameters as the blocking
            ' overload. For identical arguments both forms put the same AuthToken and
            ' SecurityGroups into the body; only what comes back differs.
            Dim inValue As RalmeVan.QuadaRix.isValidSecurityGroupsRequest = New RalmeVan.QuadaRix.isValidSecurityGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.isValidSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroups = SecurityGroups
            ' The interface call routes to the Task-returning request overload above, so the Task
            ' returned here is exactly the one MyBase.Channel.isValidSecurityGroupsAsync produced
            ' for this inValue.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isValidSecurityGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the member-count query. A caller using it directly must build the
        ''' request and set its Body. This member passes whatever it receives straight to the
        ''' channel and returns the full response, leaving Body.GetSecurityGroupsMemberCountResult
        ''' for the caller to read.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetSecurityGroupsMemberCount(ByVal request As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest) As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSecurityGroupsMemberCount
            ' No field of the request is read or changed here, so the AuthToken and SecurityGroups
            ' set by the parameter overload reach the channel exactly as that overload left them.
            Return MyBase.Channel.GetSecurityGroupsMemberCount(request)
        End Function
        
        ''' <summary>
        ''' The groups sent and the array returned share the type SecurityGroupsMemberCount. Nothing
        ''' here compares the returned array with the one sent, by length or by order.
        ''' </summary>
        Public Function GetSecurityGroupsMemberCount(ByVal AuthToken As String, ByVal SecurityGroups() As RalmeVan.QuadaRix.SecurityGroupsMemberCount) As RalmeVan.QuadaRix.SecurityGroupsMemberCount()
            ' One request carries every entry of SecurityGroups. With three entries, all three go
            ' out together and the calling thread waits for the single response, so each call
            ' costs one round trip however many groups are listed.
            Dim inValue As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest = New RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroups = SecurityGroups
            Dim retVal As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSecurityGroupsMemberCount(inValue)
            ' Only the result array leaves this method. The response object and its Body are
            ' dropped once it returns, and no entry of the array is examined first.
            Return retVal.Body.GetSecurityGroupsMemberCountResult
        End Function
        
        ''' <summary>
        ''' The async member-count overload below reaches the channel only through this member, and
        ''' the Task it returns is the channel's own.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetSecurityGroupsMemberCountAsync(ByVal request As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSecurityGroupsMemberCountResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSecurityGroupsMemberCountAsync
            Return MyBase.Channel.GetSecurityGroupsMemberCountAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited value is GetSecurityGroupsMemberCountResponse. The array is in
        ''' Body.GetSecurityGroupsMemberCountResult.
        ''' </summary>
        Public Function GetSecurityGroupsMemberCountAsync(ByVal AuthToken As String, ByVal SecurityGroups() As RalmeVan.QuadaRix.SecurityGroupsMemberCount) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSecurityGroupsMemberCountResponse)
            ' The body is filled completely before the channel is called. By the time the Task
            ' comes back, the request already holds this call's AuthToken and SecurityGroups, even
            ' though the reply has not yet arrived.
            Dim inValue As RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest = New RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSecurityGroupsMemberCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroups = SecurityGroups
            ' Neither this overload nor the request overload it reaches takes a CancellationToken.
            ' A caller can stop awaiting, but cannot withdraw the call through this class.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSecurityGroupsMemberCountAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for LogoffUser. It forwards the request unread and returns
        ''' LogoffUserResponse whole, so a caller using it directly reaches the
        ''' GeneralCommandReturnValues only through Body.LogoffUserResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LogoffUser(ByVal request As RalmeVan.QuadaRix.LogoffUserRequest) As RalmeVan.QuadaRix.LogoffUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.LogoffUser
            Return MyBase.Channel.LogoffUser(request)
        End Function
        
        ''' <summary>
        ''' Calls that change state on the service carry RequestedBy. The read-only calls, such as
        ''' ListUsersProcesses and the is...Enabled checks, do not.
        ''' </summary>
        Public Function LogoffUser(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' For a call LogoffUser(token, "u1", "C1", "admin"), the body ends up with UserName
            ' u1, ClientCompanyCode C1 and RequestedBy admin. Each string is copied as given, with
            ' no trimming, case change or empty check here.
            Dim inValue As RalmeVan.QuadaRix.LogoffUserRequest = New RalmeVan.QuadaRix.LogoffUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.LogoffUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.LogoffUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).LogoffUser(inValue)
            ' The command result is returned without being read. This method does not turn an
            ' unsuccessful GeneralCommandReturnValues into an exception, so a caller that ignores
            ' the return value cannot tell whether the logoff took effect.
            Return retVal.Body.LogoffUserResult
        End Function
        
        ''' <summary>
        ''' Async request overload for LogoffUser. The parameter overload below lands here through
        ''' its interface cast, and the channel's Task is passed back unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LogoffUserAsync(ByVal request As RalmeVan.QuadaRix.LogoffUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.LogoffUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.LogoffUserAsync
            Return MyBase.Channel.LogoffUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Sends the same four fields as the blocking LogoffUser. The caller reads
        ''' Body.LogoffUserResult from the awaited response.
        ''' </summary>
        Public Function LogoffUserAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.LogoffUserResponse)
            ' The four fields are copied in the same order as in the blocking overload, so for the
            ' same arguments the awaited and blocking forms send identical logoff requests.
            Dim inValue As RalmeVan.QuadaRix.LogoffUserRequest = New RalmeVan.QuadaRix.LogoffUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.LogoffUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' The Task is returned before the service replies. Nothing in this method waits, so
            ' the logoff may still be in progress when control returns to the caller.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).LogoffUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for ListUsersProcesses. It passes the request through untouched and
        ''' returns ListUsersProcessesResponse, with the list inside Body.ListUsersProcessesResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListUsersProcesses(ByVal request As RalmeVan.QuadaRix.ListUsersProcessesRequest) As RalmeVan.QuadaRix.ListUsersProcessesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListUsersProcesses
            Return MyBase.Channel.ListUsersProcesses(request)
        End Function
        
        ''' <summary>
        ''' UserName and ClientCompanyCode are both String and go out in this order. The result is
        ''' returned as received, without any filtering here.
        ''' </summary>
        Public Function ListUsersProcesses(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.UserProcessListReturnValues
            ' A call ListUsersProcesses(token, "u1", "C1") sets UserName to u1 and
            ' ClientCompanyCode to C1. Written as (token, "C1", "u1"), it still compiles and asks
            ' for user C1 in company u1.
            Dim inValue As RalmeVan.QuadaRix.ListUsersProcessesRequest = New RalmeVan.QuadaRix.ListUsersProcessesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListUsersProcessesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.ListUsersProcessesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListUsersProcesses(inValue)
            ' The blocking round trip is complete here. A caller that then ends one of the listed
            ' processes makes a separate TerminateUserProcess call, and nothing in this class
            ' links the two responses.
            Return retVal.Body.ListUsersProcessesResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the process listing. It hands back the channel's Task for the
        ''' whole response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListUsersProcessesAsync(ByVal request As RalmeVan.QuadaRix.ListUsersProcessesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListUsersProcessesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListUsersProcessesAsync
            Return MyBase.Channel.ListUsersProcessesAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited value is ListUsersProcessesResponse. The process list is in
        ''' Body.ListUsersProcessesResult.
        ''' </summary>
        Public Function ListUsersProcessesAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListUsersProcessesResponse)
            ' The three fields are filled exactly as in the blocking form. Switching a caller from
            ' one form to the other changes only how the result is delivered, not which user or
            ' company is queried.
            Dim inValue As RalmeVan.QuadaRix.ListUsersProcessesRequest = New RalmeVan.QuadaRix.ListUsersProcessesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListUsersProcessesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' The interface cast routes to the request overload just above, so this Task completes
            ' with the full ListUsersProcessesResponse rather than the process list itself.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListUsersProcessesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for TerminateUserProcess. It forwards the request unchanged and returns
        ''' TerminateUserProcessResponse, leaving the command result in
        ''' Body.TerminateUserProcessResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function TerminateUserProcess(ByVal request As RalmeVan.QuadaRix.TerminateUserProcessRequest) As RalmeVan.QuadaRix.TerminateUserProcessResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.TerminateUserProcess
            Return MyBase.Channel.TerminateUserProcess(request)
        End Function
        
        ''' <summary>
        ''' ProcessName comes first and UserName second, while LogoffUser takes UserName first. Both
        ''' are String, so the compiler will not catch the two being swapped.
        ''' </summary>
        Public Function TerminateUserProcess(ByVal AuthToken As String, ByVal ProcessName As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' Worked case: TerminateUserProcess(token, "p1", "u1", "C1", "admin") sets ProcessName
            ' p1, UserName u1, ClientCompanyCode C1 and RequestedBy admin. Following the
            ' LogoffUser habit of putting the user first, as (token, "u1", "p1", ...), would ask
            ' to end a process named u1 for user p1.
            Dim inValue As RalmeVan.QuadaRix.TerminateUserProcessRequest = New RalmeVan.QuadaRix.TerminateUserProcessRequest()
            inValue.Body = New RalmeVan.QuadaRix.TerminateUserProcessRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProcessName = ProcessName
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.TerminateUserProcessResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).TerminateUserProcess(inValue)
            ' The GeneralCommandReturnValues is handed back unread. It is the same result type
            ' LogoffUser returns, so one piece of caller code can check both commands. No
            ' exception is raised here when it reports a failure.
            Return retVal.Body.TerminateUserProcessResult
        End Function
        
        ''' <summary>
        ''' Async request overload for TerminateUserProcess. The channel's Task is returned without
        ''' a wrapper.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function TerminateUserProcessAsync(ByVal request As RalmeVan.QuadaRix.TerminateUserProcessRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.TerminateUserProcessResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.TerminateUserProcessAsync
            Return MyBase.Channel.TerminateUserProcessAsync(request)
        End Function
        
        ''' <summary>
        ''' Same parameter order as the blocking form: ProcessName, then UserName.
        ''' </summary>
        Public Function TerminateUserProcessAsync(ByVal AuthToken As String, ByVal ProcessName As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.TerminateUserProcessResponse)
            ' The five assignments match the blocking overload one for one. An awaited terminate
            ' therefore sends the same ProcessName, UserName, company and requester as a blocking
            ' one with the same arguments.
            Dim inValue As RalmeVan.QuadaRix.TerminateUserProcessRequest = New RalmeVan.QuadaRix.TerminateUserProcessRequest()
            inValue.Body = New RalmeVan.QuadaRix.TerminateUserProcessRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProcessName = ProcessName
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' Control returns as soon as the Task exists. The process may not yet have been ended
            ' when the caller resumes, and only the awaited Body.TerminateUserProcessResult
            ' reports the outcome.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).TerminateUserProcessAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the audit logging switch. It forwards the request unread and
        ''' returns ConfigureFileAuditLoggingResponse, whose body carries the command result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureFileAuditLogging(ByVal request As RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest) As RalmeVan.QuadaRix.ConfigureFileAuditLoggingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureFileAuditLogging
            Return MyBase.Channel.ConfigureFileAuditLogging(request)
        End Function
        
        ''' <summary>
        ''' Enabled is a Boolean, so every call sends a definite True or False. No form of this call
        ''' leaves the setting unspecified.
        ''' </summary>
        Public Function ConfigureFileAuditLogging(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' Enabled alone decides the requested setting. (token, True, "C1", "admin") asks to
            ' turn logging on for C1, and (token, False, "C1", "admin") asks to turn it off, using
            ' the same method and the same fields.
            Dim inValue As RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest = New RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Enabled = Enabled
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureFileAuditLoggingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureFileAuditLogging(inValue)
            ' The result is not compared with the requested Enabled value. A caller that wants to
            ' confirm the new state would call isFileAuditLoggingEnabled, which is a separate
            ' round trip.
            Return retVal.Body.ConfigureFileAuditLoggingResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the audit logging switch. It returns the channel's Task for
        ''' the full response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureFileAuditLoggingAsync(ByVal request As RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureFileAuditLoggingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureFileAuditLoggingAsync
            Return MyBase.Channel.ConfigureFileAuditLoggingAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller reads Body.ConfigureFileAuditLoggingResult from the awaited response.
        ''' </summary>
        Public Function ConfigureFileAuditLoggingAsync(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureFileAuditLoggingResponse)
            ' Enabled is copied like the strings around it and into the same field as in the
            ' blocking form, so the async request carries exactly the True or False passed in.
            Dim inValue As RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest = New RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureFileAuditLoggingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Enabled = Enabled
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' The Task is returned unawaited. If a caller starts this and then calls
            ' isFileAuditLoggingEnabledAsync without awaiting first, nothing in this class orders
            ' the two requests.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureFileAuditLoggingAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the file audit status check. It forwards the request and returns
        ''' isFileAuditLoggingEnabledResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function isFileAuditLoggingEnabled(ByVal request As RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest) As RalmeVan.QuadaRix.isFileAuditLoggingEnabledResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isFileAuditLoggingEnabled
            Return MyBase.Channel.isFileAuditLoggingEnabled(request)
        End Function
        
        ''' <summary>
        ''' The return type is GeneralIsEnabledCommandReturnValues. The lockout check below returns
        ''' a different type, AccountLockoutNotificationsReturnValues, so the two results are not
        ''' interchangeable.
        ''' </summary>
        Public Function isFileAuditLoggingEnabled(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.GeneralIsEnabledCommandReturnValues
            ' Only AuthToken and ClientCompanyCode are sent, so two calls with the same pair build
            ' identical requests. Nothing here remembers an earlier answer; each call is a fresh
            ' round trip.
            Dim inValue As RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest = New RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest()
            inValue.Body = New RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.isFileAuditLoggingEnabledResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isFileAuditLoggingEnabled(inValue)
            ' The GeneralIsEnabledCommandReturnValues is returned as the service filled it. This
            ' method does not reduce it to a Boolean, so callers read whatever members that type
            ' exposes.
            Return retVal.Body.isFileAuditLoggingEnabledResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the file audit check. The Task from MyBase.Channel is
        ''' returned as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function isFileAuditLoggingEnabledAsync(ByVal request As RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isFileAuditLoggingEnabledResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isFileAuditLoggingEnabledAsync
            Return MyBase.Channel.isFileAuditLoggingEnabledAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form of the file audit check. Awaiting it yields the whole
        ''' isFileAuditLoggingEnabledResponse, with the GeneralIsEnabledCommandReturnValues in
        ''' Body.isFileAuditLoggingEnabledResult.
        ''' </summary>
        Public Function isFileAuditLoggingEnabledAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isFileAuditLoggingEnabledResponse)
            Dim inValue As RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest = New RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequest()
            inValue.Body = New RalmeVan.QuadaRix.isFileAuditLoggingEnabledRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' The request is complete before the interface call, so the Task returned here already
            ' refers to a request holding this AuthToken and ClientCompanyCode.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isFileAuditLoggingEnabledAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Method, request and response names must match QuadaRixSoap exactly for the Implements
        ''' clauses to compile. Change them here only together with the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function isAccountLockoutNotificationssEnabled(ByVal request As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest) As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isAccountLockoutNotificationssEnabled
            ' The request goes to the channel untouched. A caller using this overload directly has
            ' to set its Body, which the parameter overload below does for AuthToken and
            ' ClientCompanyCode.
            Return MyBase.Channel.isAccountLockoutNotificationssEnabled(request)
        End Function
        
        ''' <summary>
        ''' Only AuthToken and ClientCompanyCode are sent. The result type differs from the file
        ''' audit check above.
        ''' </summary>
        Public Function isAccountLockoutNotificationssEnabled(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.AccountLockoutNotificationsReturnValues
            ' Builds a two-field request like the file audit check above. The same AuthToken and
            ' company can be passed to both, but the answers arrive in different types and result
            ' fields.
            Dim inValue As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest = New RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest()
            inValue.Body = New RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isAccountLockoutNotificationssEnabled(inValue)
            ' AccountLockoutNotificationsReturnValues is returned as received. Nothing here
            ' inspects it, so whatever it holds is for the caller to read.
            Return retVal.Body.isAccountLockoutNotificationssEnabledResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the lockout check. It passes back the channel's Task
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function isAccountLockoutNotificationssEnabledAsync(ByVal request As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isAccountLockoutNotificationssEnabledAsync
            Return MyBase.Channel.isAccountLockoutNotificationssEnabledAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form of the lockout check. The awaited value is
        ''' isAccountLockoutNotificationssEnabledResponse, and the
        ''' AccountLockoutNotificationsReturnValues sits in
        ''' Body.isAccountLockoutNotificationssEnabledResult.
        ''' </summary>
        Public Function isAccountLockoutNotificationssEnabledAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledResponse)
            Dim inValue As RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest = New RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequest()
            inValue.Body = New RalmeVan.QuadaRix.isAccountLockoutNotificationssEnabledRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' The same two fields as the blocking form are set before the call, so the blocking
            ' and awaited checks query the same company with the same token.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isAccountLockoutNotificationssEnabledAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for configuring lockout notifications. The full
        ''' ConfigureAccountLockoutNotificationssResponse is returned, with the command result in
        ''' its body.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureAccountLockoutNotificationss(ByVal request As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest) As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureAccountLockoutNotificationss
            Return MyBase.Channel.ConfigureAccountLockoutNotificationss(request)
        End Function
        
        ''' <summary>
        ''' Recipients is the proxy's ArrayOfString type, not a String array. Callers must build
        ''' one, and it is assigned to the body as given, with no check for Nothing or for empty
        ''' entries.
        ''' </summary>
        Public Function ConfigureAccountLockoutNotificationss(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal Recipients As RalmeVan.QuadaRix.ArrayOfString, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' Enabled and Recipients are set independently. Enabled True with an ArrayOfString of
            ' two entries sends True and both entries in one request. Enabled False still sends
            ' whatever Recipients holds, because nothing here clears it when notifications are
            ' turned off.
            Dim inValue As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest = New RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Enabled = Enabled
            inValue.Body.Recipients = Recipients
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureAccountLockoutNotificationss(inValue)
            ' As with the other configure calls, the GeneralCommandReturnValues comes back unread,
            ' and no exception is raised here if it reports that the settings were not applied.
            Return retVal.Body.ConfigureAccountLockoutNotificationssResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the lockout configuration. The channel's Task is returned
        ''' directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureAccountLockoutNotificationssAsync(ByVal request As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureAccountLockoutNotificationssAsync
            Return MyBase.Channel.ConfigureAccountLockoutNotificationssAsync(request)
        End Function
        
        ''' <summary>
        ''' Same five fields as the blocking form. The caller reads
        ''' Body.ConfigureAccountLockoutNotificationssResult from the awaited response.
        ''' </summary>
        Public Function ConfigureAccountLockoutNotificationssAsync(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal Recipients As RalmeVan.QuadaRix.ArrayOfString, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssResponse)
            ' The five fields are filled in the same order as the blocking form, and the caller's
            ' ArrayOfString is handed to the body just as it is there.
            Dim inValue As RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest = New RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureAccountLockoutNotificationssRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Enabled = Enabled
            inValue.Body.Recipients = Recipients
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' Nothing is awaited, so the caller regains control before the service answers. If the
            ' caller changes the same ArrayOfString for another call while this Task is pending,
            ' this code gives no guarantee about which recipients this request carries.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureAccountLockoutNotificationssAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the file audit report. It forwards the request and returns
        ''' GetFileAuditLoggingReportDataResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetFileAuditLoggingReportData(ByVal request As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest) As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetFileAuditLoggingReportData
            Return MyBase.Channel.GetFileAuditLoggingReportData(request)
        End Function
        
        ''' <summary>
        ''' Both dates are copied into the body as given, with no conversion and no check of their
        ''' Kind. A local time therefore goes out unchanged in a field named for UTC. Nothing here
        ''' checks that the start precedes the end.
        ''' </summary>
        Public Function GetFileAuditLoggingReportData(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.FileAuditReportDataReturnValues
            ' Date is a value type, so each assignment below gives the body its own copy of the
            ' start and end. Changing the caller's variables after this call does not alter the
            ' request.
            Dim inValue As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest = New RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetFileAuditLoggingReportData(inValue)
            ' The report comes back as one FileAuditReportDataReturnValues from one round trip.
            ' This method does not split a long range into smaller requests, so the whole range is
            ' asked for at once.
            Return retVal.Body.GetFileAuditLoggingReportDataResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the file audit report. It returns the channel's Task for the
        ''' full response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetFileAuditLoggingReportDataAsync(ByVal request As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetFileAuditLoggingReportDataResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetFileAuditLoggingReportDataAsync
            Return MyBase.Channel.GetFileAuditLoggingReportDataAsync(request)
        End Function
        
        ''' <summary>
        ''' The dates get the same treatment as the blocking form: no conversion or range check is
        ''' done before the request is built.
        ''' </summary>
        Public Function GetFileAuditLoggingReportDataAsync(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetFileAuditLoggingReportDataResponse)
            ' The four fields match the blocking overload, so an awaited report covers the same
            ' range and company as a blocking one with the same arguments. The report arrives in
            ' Body.GetFileAuditLoggingReportDataResult.
            Dim inValue As RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest = New RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetFileAuditLoggingReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' Neither this overload nor the request overload it reaches accepts a
            ' CancellationToken. A caller that stops waiting on a long report cannot withdraw the
            ' request through this class.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetFileAuditLoggingReportDataAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the user activity report. It forwards the request and returns
        ''' GetUserActivityReportDataResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetUserActivityReportData(ByVal request As RalmeVan.QuadaRix.GetUserActivityReportDataRequest) As RalmeVan.QuadaRix.GetUserActivityReportDataResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetUserActivityReportData
            Return MyBase.Channel.GetUserActivityReportData(request)
        End Function
        
        ''' <summary>
        ''' Dates are handled as in the file audit report. ServerAccessUsersOnly is the only extra
        ''' field, and as a Boolean it always carries a definite value.
        ''' </summary>
        Public Function GetUserActivityReportData(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String, ByVal ServerAccessUsersOnly As Boolean) As RalmeVan.QuadaRix.UserActivityReportDataReturnValues
            ' ServerAccessUsersOnly is not Optional, so every call must state it. (token, start,
            ' end, "C1", True) and the same call with False build requests that differ only in
            ' that one field.
            Dim inValue As RalmeVan.QuadaRix.GetUserActivityReportDataRequest = New RalmeVan.QuadaRix.GetUserActivityReportDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetUserActivityReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ServerAccessUsersOnly = ServerAccessUsersOnly
            Dim retVal As RalmeVan.QuadaRix.GetUserActivityReportDataResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetUserActivityReportData(inValue)
            ' One UserActivityReportDataReturnValues comes back per call, and it is returned
            ' without inspection.
            Return retVal.Body.GetUserActivityReportDataResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the user activity report. The channel's Task is returned
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetUserActivityReportDataAsync(ByVal request As RalmeVan.QuadaRix.GetUserActivityReportDataRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetUserActivityReportDataResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetUserActivityReportDataAsync
            Return MyBase.Channel.GetUserActivityReportDataAsync(request)
        End Function
        
        ''' <summary>
        ''' Sends ServerAccessUsersOnly alongside the date range, like the blocking form. The report
        ''' is in Body.GetUserActivityReportDataResult.
        ''' </summary>
        Public Function GetUserActivityReportDataAsync(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String, ByVal ServerAccessUsersOnly As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetUserActivityReportDataResponse)
            ' The five fields are filled in the same order as the blocking overload, so moving a
            ' caller to the async form keeps the same date range, company and filter.
            Dim inValue As RalmeVan.QuadaRix.GetUserActivityReportDataRequest = New RalmeVan.QuadaRix.GetUserActivityReportDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetUserActivityReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.StartDateTimeUTC = StartDateTimeUTC
            inValue.Body.EndDateTimeUTC = EndDateTimeUTC
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ServerAccessUsersOnly = ServerAccessUsersOnly
            ' The Task comes from the request overload above, so its result is the full
            ' GetUserActivityReportDataResponse, not the report itself.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetUserActivityReportDataAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the data folder query. It returns GetDataFolderInfoResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetDataFolderInfo(ByVal request As RalmeVan.QuadaRix.GetDataFolderInfoRequest) As RalmeVan.QuadaRix.GetDataFolderInfoResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataFolderInfo
            Return MyBase.Channel.GetDataFolderInfo(request)
        End Function
        
        ''' <summary>
        ''' Takes CompanyCode, not ClientCompanyCode, and fills the body field of that name.
        ''' ConfigureFolderPermission does the same.
        ''' </summary>
        Public Function GetDataFolderInfo(ByVal AuthToken As String, ByVal CompanyCode As String) As RalmeVan.QuadaRix.DataFolderInfo
            ' Only two fields go out. A call GetDataFolderInfo(token, "C1") puts C1 in
            ' CompanyCode; this method has no separate ClientCompanyCode, so any company value
            ' given lands in that one field.
            Dim inValue As RalmeVan.QuadaRix.GetDataFolderInfoRequest = New RalmeVan.QuadaRix.GetDataFolderInfoRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataFolderInfoRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As RalmeVan.QuadaRix.GetDataFolderInfoResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataFolderInfo(inValue)
            ' The DataFolderInfo is returned as received. This method neither inspects nor caches
            ' it, so each call asks the service again.
            Return retVal.Body.GetDataFolderInfoResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the data folder query. It passes back the channel's Task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetDataFolderInfoAsync(ByVal request As RalmeVan.QuadaRix.GetDataFolderInfoRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataFolderInfoResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataFolderInfoAsync
            Return MyBase.Channel.GetDataFolderInfoAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited value is GetDataFolderInfoResponse. The DataFolderInfo is in
        ''' Body.GetDataFolderInfoResult.
        ''' </summary>
        Public Function GetDataFolderInfoAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataFolderInfoResponse)
            ' The same two fields as the blocking overload, CompanyCode included, go into the body
            ' before the call.
            Dim inValue As RalmeVan.QuadaRix.GetDataFolderInfoRequest = New RalmeVan.QuadaRix.GetDataFolderInfoRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataFolderInfoRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataFolderInfoAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for the client folder listing. It forwards the request and returns
        ''' ListClientFoldersResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListClientFolders(ByVal request As RalmeVan.QuadaRix.ListClientFoldersRequest) As RalmeVan.QuadaRix.ListClientFoldersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListClientFolders
            Return MyBase.Channel.ListClientFolders(request)
        End Function
        
        ''' <summary>
        ''' ClientCompanyCode comes before FolderPath here, the opposite of ListFolderPermissions.
        ''' </summary>
        Public Function ListClientFolders(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String) As RalmeVan.QuadaRix.ClientFolderReturnValues
            ' A call ListClientFolders(token, "C1", "p") puts C1 in ClientCompanyCode and p in
            ' FolderPath. FolderPath is not trimmed, joined or checked for separators before it is
            ' sent.
            Dim inValue As RalmeVan.QuadaRix.ListClientFoldersRequest = New RalmeVan.QuadaRix.ListClientFoldersRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListClientFoldersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.FolderPath = FolderPath
            Dim retVal As RalmeVan.QuadaRix.ListClientFoldersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListClientFolders(inValue)
            ' The ClientFolderReturnValues is returned unread. ListAllClientFolders returns the
            ' same type, so nothing in the result's type shows which of the two operations
            ' produced it.
            Return retVal.Body.ListClientFoldersResult
        End Function
        
        ''' <summary>
        ''' Async request overload for the client folder listing. The channel's Task is returned
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListClientFoldersAsync(ByVal request As RalmeVan.QuadaRix.ListClientFoldersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListClientFoldersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListClientFoldersAsync
            Return MyBase.Channel.ListClientFoldersAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form of ListClientFolders. The awaited value is the whole
        ''' ListClientFoldersResponse, and the ClientFolderReturnValues is in
        ''' Body.ListClientFoldersResult.
        ''' </summary>
        Public Function ListClientFoldersAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListClientFoldersResponse)
            Dim inValue As RalmeVan.QuadaRix.ListClientFoldersRequest = New RalmeVan.QuadaRix.ListClientFoldersRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListClientFoldersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.FolderPath = FolderPath
            ' The body already holds the same ClientCompanyCode and FolderPath the blocking form
            ' would send, set before the Task is obtained.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListClientFoldersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for ListAllClientFolders. It forwards the request and returns
        ''' ListAllClientFoldersResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListAllClientFolders(ByVal request As RalmeVan.QuadaRix.ListAllClientFoldersRequest) As RalmeVan.QuadaRix.ListAllClientFoldersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListAllClientFolders
            Return MyBase.Channel.ListAllClientFolders(request)
        End Function
        
        ''' <summary>
        ''' Same parameters, order and return type as ListClientFolders. Only the operation invoked
        ''' differs, so calling one where the other was meant still compiles.
        ''' </summary>
        Public Function ListAllClientFolders(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String) As RalmeVan.QuadaRix.ClientFolderReturnValues
            ' For (token, "C1", "p") this fills ClientCompanyCode C1 and FolderPath p, exactly as
            ' ListClientFolders would. Only the request and body types built here tell the two
            ' calls apart, so a change to one method's body fields has to be checked against the
            ' other.
            Dim inValue As RalmeVan.QuadaRix.ListAllClientFoldersRequest = New RalmeVan.QuadaRix.ListAllClientFoldersRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListAllClientFoldersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.FolderPath = FolderPath
            Dim retVal As RalmeVan.QuadaRix.ListAllClientFoldersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListAllClientFolders(inValue)
            ' The result is read from ListAllClientFoldersResult. Besides the types above, this is
            ' the only line that distinguishes this method from ListClientFolders, so code copied
            ' between the two must change both.
            Return retVal.Body.ListAllClientFoldersResult
        End Function
        
        ''' <summary>
        ''' Async request overload for ListAllClientFolders. It returns the channel's Task as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListAllClientFoldersAsync(ByVal request As RalmeVan.QuadaRix.ListAllClientFoldersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListAllClientFoldersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListAllClientFoldersAsync
            Return MyBase.Channel.ListAllClientFoldersAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller reads Body.ListAllClientFoldersResult, not the ListClientFolders result
        ''' field.
        ''' </summary>
        Public Function ListAllClientFoldersAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListAllClientFoldersResponse)
            ' The fields and their order match the blocking overload. The body type here,
            ' ListAllClientFoldersRequestBody, is what separates this request from the
            ' ListClientFolders one.
            Dim inValue As RalmeVan.QuadaRix.ListAllClientFoldersRequest = New RalmeVan.QuadaRix.ListAllClientFoldersRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListAllClientFoldersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.FolderPath = FolderPath
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListAllClientFoldersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for folder permissions. It forwards the request and returns
        ''' ListFolderPermissionsResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListFolderPermissions(ByVal request As RalmeVan.QuadaRix.ListFolderPermissionsRequest) As RalmeVan.QuadaRix.ListFolderPermissionsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListFolderPermissions
            Return MyBase.Channel.ListFolderPermissions(request)
        End Function
        
        ''' <summary>
        ''' FolderPath comes before ClientCompanyCode here, the reverse of ListClientFolders and
        ''' ListAllClientFolders. All three are String, so a call written in the other order
        ''' compiles and sends each value in the other field.
        ''' </summary>
        Public Function ListFolderPermissions(ByVal AuthToken As String, ByVal FolderPath As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ClientFolderPermissionsReturnValues
            ' A call ListFolderPermissions(token, "p", "C1") puts p in FolderPath and C1 in
            ' ClientCompanyCode. The body fields are set in that same order, path before company,
            ' matching the parameter list.
            Dim inValue As RalmeVan.QuadaRix.ListFolderPermissionsRequest = New RalmeVan.QuadaRix.ListFolderPermissionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListFolderPermissionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.FolderPath = FolderPath
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.ListFolderPermissionsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListFolderPermissions(inValue)
            ' ClientFolderPermissionsReturnValues is a different type from the
            ' ClientFolderReturnValues the folder listings return. It is handed back unread.
            Return retVal.Body.ListFolderPermissionsResult
        End Function
        
        ''' <summary>
        ''' Async request overload for folder permissions. It returns the channel's Task unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListFolderPermissionsAsync(ByVal request As RalmeVan.QuadaRix.ListFolderPermissionsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListFolderPermissionsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListFolderPermissionsAsync
            Return MyBase.Channel.ListFolderPermissionsAsync(request)
        End Function
        
        ''' <summary>
        ''' Keeps the FolderPath-then-ClientCompanyCode order of the blocking form.
        ''' </summary>
        Public Function ListFolderPermissionsAsync(ByVal AuthToken As String, ByVal FolderPath As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListFolderPermissionsResponse)
            ' The Task's result is the full ListFolderPermissionsResponse; the permissions are in
            ' Body.ListFolderPermissionsResult.
            Dim inValue As RalmeVan.QuadaRix.ListFolderPermissionsRequest = New RalmeVan.QuadaRix.ListFolderPermissionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListFolderPermissionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.FolderPath = FolderPath
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListFolderPermissionsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for setting folder permissions. It forwards the request and returns
        ''' ConfigureFolderPermissionResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureFolderPermission(ByVal request As RalmeVan.QuadaRix.ConfigureFolderPermissionRequest) As RalmeVan.QuadaRix.ConfigureFolderPermissionResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureFolderPermission
            Return MyBase.Channel.ConfigureFolderPermission(request)
        End Function
        
        ''' <summary>
        ''' Every entry of FolderPermissions travels in one request and gets one
        ''' GeneralCommandReturnValues back, so per-entry outcomes are not separated here. The array
        ''' is assigned to the body as given, with no check for Nothing or for empty.
        ''' </summary>
        Public Function ConfigureFolderPermission(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal FolderPermissions() As RalmeVan.QuadaRix.FolderPermission, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' With an array of three FolderPermission entries, one request carries all three
            ' alongside CompanyCode and RequestedBy, and a single command result comes back. There
            ' is no loop here issuing one call per entry.
            Dim inValue As RalmeVan.QuadaRix.ConfigureFolderPermissionRequest = New RalmeVan.QuadaRix.ConfigureFolderPermissionRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureFolderPermissionRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.FolderPermissions = FolderPermissions
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureFolderPermissionResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureFolderPermission(inValue)
            ' The GeneralCommandReturnValues is returned unread, so a reported failure does not
            ' raise an exception here.
            Return retVal.Body.ConfigureFolderPermissionResult
        End Function
        
        ''' <summary>
        ''' Async request overload for setting folder permissions. The channel's Task is returned as
        ''' is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureFolderPermissionAsync(ByVal request As RalmeVan.QuadaRix.ConfigureFolderPermissionRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureFolderPermissionResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureFolderPermissionAsync
            Return MyBase.Channel.ConfigureFolderPermissionAsync(request)
        End Function
        
        ''' <summary>
        ''' Uses CompanyCode like the blocking form. The caller reads
        ''' Body.ConfigureFolderPermissionResult.
        ''' </summary>
        Public Function ConfigureFolderPermissionAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal FolderPermissions() As RalmeVan.QuadaRix.FolderPermission, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureFolderPermissionResponse)
            ' The four fields match the blocking overload. The FolderPermissions array is placed
            ' in the body before the Task exists, and this method makes no copy of it first.
            Dim inValue As RalmeVan.QuadaRix.ConfigureFolderPermissionRequest = New RalmeVan.QuadaRix.ConfigureFolderPermissionRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureFolderPermissionRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.FolderPermissions = FolderPermissions
            inValue.Body.RequestedBy = RequestedBy
            ' The caller resumes before the service has applied anything. Only the awaited result
            ' shows whether the permissions were set.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureFolderPermissionAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request overload for CreateFolder. It forwards the request and returns
        ''' CreateFolderResponse whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function CreateFolder(ByVal request As RalmeVan.QuadaRix.CreateFolderRequest) As RalmeVan.QuadaRix.CreateFolderResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateFolder
            Return MyBase.Channel.CreateFolder(request)
        End Function
        
        ''' <summary>
        ''' CreateNewFolderIn and NewFolderName are adjacent String parameters copied to body fields
        ''' of the same names. Only the argument order at the call site keeps them apart.
        ''' </summary>
        Public Function CreateFolder(ByVal AuthToken As String, ByVal CreateNewFolderIn As String, ByVal NewFolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' A call CreateFolder(token, "parent", "child", "C1", "admin") sets CreateNewFolderIn
            ' to parent and NewFolderName to child. No path is combined here: the two values
            ' travel as separate fields.
            Dim inValue As RalmeVan.QuadaRix.CreateFolderRequest = New RalmeVan.QuadaRix.CreateFolderRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateFolderRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CreateNewFolderIn = CreateNewFolderIn
            inValue.Body.NewFolderName = NewFolderName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.CreateFolderResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateFolder(inValue)
            ' The GeneralCommandReturnValues is returned unread. Calling again with the same
            ' arguments builds an identical request, and nothing here checks first whether the
            ' folder already exists.
            Return retVal.Body.CreateFolderResult
        End Function
        
        ''' <summary>
        ''' Async request overload for CreateFolder. The channel's Task is returned unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function CreateFolderAsync(ByVal request As RalmeVan.QuadaRix.CreateFolderRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateFolderResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateFolderAsync
            Return MyBase.Channel.CreateFolderAsync(request)
        End Function
        
        ''' <summary>
        ''' Same argument order as the blocking form: CreateNewFolderIn, then NewFolderName.
        ''' </summary>
        Public Function CreateFolderAsync(ByVal AuthToken As String, ByVal CreateNewFolderIn As String, ByVal NewFolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateFolderResponse)
            ' The five fields are copied exactly as in the blocking overload, so the awaited form
            ' sends the same parent, name, company and requester.
            Dim inValue As RalmeVan.QuadaRix.CreateFolderRequest = New RalmeVan.QuadaRix.CreateFolderRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateFolderRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CreateNewFolderIn = CreateNewFolderIn
            inValue.Body.NewFolderName = NewFolderName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' Control returns before the service has created the folder. Only the awaited
            ' Body.CreateFolderResult tells the caller how the command ended.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateFolderAsync(inValue)
        End Function
    End Class
End Namespace
