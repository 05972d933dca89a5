' Wraps a SOAP service contract in a client whose calls follow one path. A flat-parameter method
' fills a fresh request message and casts the instance to the QuadaRixSoap interface to invoke the
' matching message-form method. That method hands the message to the channel inherited from
' ClientBase. Synchronous flat methods return the one result field read from the reply body,
' except the three that are Subs and return nothing, while task-based flat methods return a task
' of the whole response message. The only state the methods share is that inherited channel, since
' every message-form method goes through MyBase.Channel, and the class attribute makes the
' debugger step over all of them.
Namespace QuadaRix
    
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Client for the QuadaRixSoap contract, built on ClientBase. Each operation appears four
        ''' times: a request-message form and a flat-parameter form, each in a synchronous and a
        ''' task-based flavour. The flat forms copy their arguments into a new request body and
        ''' forward it. They check nothing, so empty strings, Nothing, zero ids and out-of-range
        ''' values reach the service unchanged. The client holds no sign-in state of its own; the
        ''' AuthToken travels in the body of every request. As with any ClientBase, an instance
        ''' whose channel has faulted cannot be used again and must be aborted and replaced. This
        ''' parameterless form takes its binding and address from configuration. ClientBase throws
        ''' if configuration has no endpoint for this contract, or has more than one and no name is
        ''' given to choose between them.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects one endpoint element from configuration by its name, which is how to choose
        ''' among several endpoints for this contract; both the binding and the address come from
        ''' that element.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the binding of the named configuration endpoint but replaces its address with the
        ''' given string, which ClientBase turns into an EndpointAddress; a string that is not a
        ''' valid absolute URI makes construction throw.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Works like the string-address form, but takes an EndpointAddress built by the caller,
        ''' which can carry an identity or headers along with the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, with no configuration read, so the binding object
        ''' must match what the service expects, such as its security mode and message version.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Implements the contract's GetDataCenterDetails message operation under a prefixed name.
        ''' On the class itself, GetDataCenterDetails therefore names only the String overload, so a
        ''' caller holding a request message must use this name or the interface. EditorBrowsable
        ''' Advanced hides it from IntelliSense by default, but with no access modifier it is still
        ''' Public.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetDataCenterDetails(ByVal request As RalmeVan.QuadaRix.GetDataCenterDetailsRequest) As RalmeVan.QuadaRix.GetDataCenterDetailsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterDetails
            ' Channel is the proxy ClientBase creates on first use, and the first call through it
            ' opens the client if it is not yet open, so the first operation on a new instance
            ' also pays for connection setup.
            Return MyBase.Channel.GetDataCenterDetails(request)
        End Function
        
        ''' <summary>
        ''' Returns only the GetDataCenterDetailsResult field of the reply body and drops the rest
        ''' of the response wrapper.
        ''' </summary>
        Public Function GetDataCenterDetails(ByVal AuthToken As String) As RalmeVan.QuadaRix.DataCenterDetails
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterDetailsRequest = New RalmeVan.QuadaRix.GetDataCenterDetailsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The cast routes the call through the interface, where it lands on the prefixed
            ' method above because that is the one implementing GetDataCenterDetails; calling the
            ' name directly on Me would find only this String overload.
            Dim retVal As RalmeVan.QuadaRix.GetDataCenterDetailsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterDetails(inValue)
            Return retVal.Body.GetDataCenterDetailsResult
        End Function
        
        ''' <summary>
        ''' Task-based twin of the message form: the returned task completes with the reply, and
        ''' errors from the exchange come back through that task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetDataCenterDetailsAsync(ByVal request As RalmeVan.QuadaRix.GetDataCenterDetailsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterDetailsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDataCenterDetailsAsync
            Return MyBase.Channel.GetDataCenterDetailsAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous flat form, returns a task of the whole response message, so after
        ''' awaiting, the caller reads Body.GetDataCenterDetailsResult instead of getting
        ''' DataCenterDetails directly.
        ''' </summary>
        Public Function GetDataCenterDetailsAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDataCenterDetailsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetDataCenterDetailsRequest = New RalmeVan.QuadaRix.GetDataCenterDetailsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDataCenterDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The channel's task is returned without being awaited, so this method returns as soon
            ' as the channel hands that task back.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDataCenterDetailsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' The message form for GetMFAPath shares its name with the flat overload below, and VB
        ''' picks between them by argument type: a GetMFAPathRequest argument selects this one, and
        ''' two strings select the flat one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetMFAPath(ByVal request As RalmeVan.QuadaRix.GetMFAPathRequest) As RalmeVan.QuadaRix.GetMFAPathResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetMFAPath
            ' Forwards the request object unchanged; serialization and transport happen inside the
            ' channel.
            Return MyBase.Channel.GetMFAPath(request)
        End Function
        
        ''' <summary>
        ''' AuthToken and CompanyCode are adjacent String parameters, so a call with the two swapped
        ''' still compiles and goes to the service as given; keep the argument order matched to the
        ''' body fields set below.
        ''' </summary>
        Public Function GetMFAPath(ByVal AuthToken As String, ByVal CompanyCode As String) As String
            Dim inValue As RalmeVan.QuadaRix.GetMFAPathRequest = New RalmeVan.QuadaRix.GetMFAPathRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetMFAPathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As RalmeVan.QuadaRix.GetMFAPathResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetMFAPath(inValue)
            Return retVal.Body.GetMFAPathResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetMFAPathAsync(ByVal request As RalmeVan.QuadaRix.GetMFAPathRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetMFAPathResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetMFAPathAsync
            Return MyBase.Channel.GetMFAPathAsync(request)
        End Function
        
        ''' <summary>
        ''' The async flat form returns Task(Of GetMFAPathResponse), and the string result is in
        ''' Body.GetMFAPathResult once the task completes.
        ''' </summary>
        Public Function GetMFAPathAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetMFAPathResponse)
            Dim inValue As RalmeVan.QuadaRix.GetMFAPathRequest = New RalmeVan.QuadaRix.GetMFAPathRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetMFAPathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetMFAPathAsync(inValue)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetApplicationShortcutDetails(ByVal request As RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest) As RalmeVan.QuadaRix.GetApplicationShortcutDetailsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetApplicationShortcutDetails
            Return MyBase.Channel.GetApplicationShortcutDetails(request)
        End Function
        
        ''' <summary>
        ''' Returns the ApplicationDetail array from the reply body. The three String parameters are
        ''' positional, so a call such as GetApplicationShortcutDetails(token, code, path) must keep
        ''' that order, because swapping code and path is still valid to the compiler.
        ''' </summary>
        Public Function GetApplicationShortcutDetails(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationShortcutPath As String) As RalmeVan.QuadaRix.ApplicationDetail()
            Dim inValue As RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest = New RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ApplicationShortcutPath = ApplicationShortcutPath
            Dim retVal As RalmeVan.QuadaRix.GetApplicationShortcutDetailsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetApplicationShortcutDetails(inValue)
            Return retVal.Body.GetApplicationShortcutDetailsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetApplicationShortcutDetailsAsync(ByVal request As RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetApplicationShortcutDetailsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetApplicationShortcutDetailsAsync
            Return MyBase.Channel.GetApplicationShortcutDetailsAsync(request)
        End Function
        
        ''' <summary>
        ''' Each of the three strings lands in the body field of the same name (AuthToken,
        ''' CompanyCode, ApplicationShortcutPath) before the request goes to the interface method.
        ''' </summary>
        Public Function GetApplicationShortcutDetailsAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationShortcutPath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetApplicationShortcutDetailsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest = New RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetApplicationShortcutDetailsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ApplicationShortcutPath = ApplicationShortcutPath
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetApplicationShortcutDetailsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' The message form for ConfigureCWSAdmin still returns its response type, even though the
        ''' flat Sub below gives the caller nothing back.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureCWSAdmin(ByVal request As RalmeVan.QuadaRix.ConfigureCWSAdminRequest) As RalmeVan.QuadaRix.ConfigureCWSAdminResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureCWSAdmin
            Return MyBase.Channel.ConfigureCWSAdmin(request)
        End Function
        
        ''' <summary>
        ''' As a Sub it returns no value: the call blocks until the request-reply exchange
        ''' completes, and only an exception tells the caller that the exchange failed. Username and
        ''' CompanyCode are both Strings, so their positions matter.
        ''' </summary>
        Public Sub ConfigureCWSAdmin(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Username As String, ByVal isAdmin As Boolean)
            Dim inValue As RalmeVan.QuadaRix.ConfigureCWSAdminRequest = New RalmeVan.QuadaRix.ConfigureCWSAdminRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureCWSAdminRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Username = Username
            inValue.Body.isAdmin = isAdmin
            ' This call carries out the request-reply exchange; the Sub ends when it completes.
            Dim retVal As RalmeVan.QuadaRix.ConfigureCWSAdminResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureCWSAdmin(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureCWSAdminAsync(ByVal request As RalmeVan.QuadaRix.ConfigureCWSAdminRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureCWSAdminResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureCWSAdminAsync
            Return MyBase.Channel.ConfigureCWSAdminAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the Sub, the async form exposes the ConfigureCWSAdminResponse through its task,
        ''' so awaiting that task is how to observe completion or failure.
        ''' </summary>
        Public Function ConfigureCWSAdminAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Username As String, ByVal isAdmin As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureCWSAdminResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureCWSAdminRequest = New RalmeVan.QuadaRix.ConfigureCWSAdminRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureCWSAdminRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Username = Username
            inValue.Body.isAdmin = isAdmin
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureCWSAdminAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for ReloadMonitoredApplications; the request carries only the token and the
        ''' company code.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ReloadMonitoredApplications(ByVal request As RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest) As RalmeVan.QuadaRix.ReloadMonitoredApplicationsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ReloadMonitoredApplications
            Return MyBase.Channel.ReloadMonitoredApplications(request)
        End Function
        
        ''' <summary>
        ''' Takes the same two strings as GetMFAPath but returns nothing, so failures reach the
        ''' caller only as exceptions from the interface call below.
        ''' </summary>
        Public Sub ReloadMonitoredApplications(ByVal AuthToken As String, ByVal CompanyCode As String)
            Dim inValue As RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest = New RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As RalmeVan.QuadaRix.ReloadMonitoredApplicationsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ReloadMonitoredApplications(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ReloadMonitoredApplicationsAsync(ByVal request As RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ReloadMonitoredApplicationsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ReloadMonitoredApplicationsAsync
            Return MyBase.Channel.ReloadMonitoredApplicationsAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the task without awaiting it, so a caller that discards the task also loses any
        ''' fault the exchange raises.
        ''' </summary>
        Public Function ReloadMonitoredApplicationsAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ReloadMonitoredApplicationsResponse)
            Dim inValue As RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest = New RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ReloadMonitoredApplicationsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ReloadMonitoredApplicationsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for RemoveAppLockerApplication; the AppLocker operations name their company
        ''' parameter ClientCompanyCode, and their body fields use the same name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function RemoveAppLockerApplication(ByVal request As RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest) As RalmeVan.QuadaRix.RemoveAppLockerApplicationResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.RemoveAppLockerApplication
            Return MyBase.Channel.RemoveAppLockerApplication(request)
        End Function
        
        ''' <summary>
        ''' Returns the Boolean from the reply body. ClientID and ClientApplicationID are adjacent
        ''' Integers: RemoveAppLockerApplication(token, code, 7, 42, name) sends ClientID 7 and
        ''' ClientApplicationID 42, while reversing the two still compiles and sends ClientID 42 and
        ''' ClientApplicationID 7.
        ''' </summary>
        Public Function RemoveAppLockerApplication(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest = New RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.RemoveAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationName = ApplicationName
            Dim retVal As RalmeVan.QuadaRix.RemoveAppLockerApplicationResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RemoveAppLockerApplication(inValue)
            ' The result is passed back as received, with no meaning added here to True or False.
            Return retVal.Body.RemoveAppLockerApplicationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function RemoveAppLockerApplicationAsync(ByVal request As RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RemoveAppLockerApplicationResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.RemoveAppLockerApplicationAsync
            Return MyBase.Channel.RemoveAppLockerApplicationAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form returns Task(Of RemoveAppLockerApplicationResponse), and the Boolean is
        ''' in Body.RemoveAppLockerApplicationResult once the task completes.
        ''' </summary>
        Public Function RemoveAppLockerApplicationAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RemoveAppLockerApplicationResponse)
            Dim inValue As RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest = New RalmeVan.QuadaRix.RemoveAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.RemoveAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationName = ApplicationName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RemoveAppLockerApplicationAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for AddAppLockerApplication; unlike the remove and edit requests, this
        ''' request carries no ClientApplicationID.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function AddAppLockerApplication(ByVal request As RalmeVan.QuadaRix.AddAppLockerApplicationRequest) As RalmeVan.QuadaRix.AddAppLockerApplicationResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.AddAppLockerApplication
            Return MyBase.Channel.AddAppLockerApplication(request)
        End Function
        
        ''' <summary>
        ''' Takes four arguments (token, company code, ClientID and ApplicationName), copies them
        ''' into the body in that order and returns the Boolean result field of the reply.
        ''' </summary>
        Public Function AddAppLockerApplication(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ApplicationName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.AddAppLockerApplicationRequest = New RalmeVan.QuadaRix.AddAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.AddAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ApplicationName = ApplicationName
            Dim retVal As RalmeVan.QuadaRix.AddAppLockerApplicationResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).AddAppLockerApplication(inValue)
            Return retVal.Body.AddAppLockerApplicationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function AddAppLockerApplicationAsync(ByVal request As RalmeVan.QuadaRix.AddAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.AddAppLockerApplicationResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.AddAppLockerApplicationAsync
            Return MyBase.Channel.AddAppLockerApplicationAsync(request)
        End Function
        
        ''' <summary>
        ''' Sets the same four body fields as the synchronous add, but the task yields the full
        ''' response message rather than the Boolean.
        ''' </summary>
        Public Function AddAppLockerApplicationAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ApplicationName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.AddAppLockerApplicationResponse)
            Dim inValue As RalmeVan.QuadaRix.AddAppLockerApplicationRequest = New RalmeVan.QuadaRix.AddAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.AddAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ApplicationName = ApplicationName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).AddAppLockerApplicationAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for EditAppLockerApplication; its request has the same five fields as
        ''' RemoveAppLockerApplicationRequest, so the two flat methods take identical parameter
        ''' lists and differ only in the operation they invoke.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function EditAppLockerApplication(ByVal request As RalmeVan.QuadaRix.EditAppLockerApplicationRequest) As RalmeVan.QuadaRix.EditAppLockerApplicationResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.EditAppLockerApplication
            Return MyBase.Channel.EditAppLockerApplication(request)
        End Function
        
        ''' <summary>
        ''' Because edit and remove share a signature, a call made to the wrong one of the two still
        ''' compiles; only the method name decides which operation the service runs.
        ''' </summary>
        Public Function EditAppLockerApplication(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.EditAppLockerApplicationRequest = New RalmeVan.QuadaRix.EditAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.EditAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationName = ApplicationName
            Dim retVal As RalmeVan.QuadaRix.EditAppLockerApplicationResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).EditAppLockerApplication(inValue)
            Return retVal.Body.EditAppLockerApplicationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function EditAppLockerApplicationAsync(ByVal request As RalmeVan.QuadaRix.EditAppLockerApplicationRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.EditAppLockerApplicationResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.EditAppLockerApplicationAsync
            Return MyBase.Channel.EditAppLockerApplicationAsync(request)
        End Function
        
        ''' <summary>
        ''' The async edit sets the body field for field like the sync form, and the Boolean is read
        ''' from Body.EditAppLockerApplicationResult after awaiting.
        ''' </summary>
        Public Function EditAppLockerApplicationAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.EditAppLockerApplicationResponse)
            Dim inValue As RalmeVan.QuadaRix.EditAppLockerApplicationRequest = New RalmeVan.QuadaRix.EditAppLockerApplicationRequest()
            inValue.Body = New RalmeVan.QuadaRix.EditAppLockerApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationName = ApplicationName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).EditAppLockerApplicationAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for ListAppLockerAppPaths. Its result type, ArrayOfString, is the same type
        ''' UpdateAppLockerPaths takes for ApplicationPaths, so a list read here can be passed to
        ''' that method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListAppLockerAppPaths(ByVal request As RalmeVan.QuadaRix.ListAppLockerAppPathsRequest) As RalmeVan.QuadaRix.ListAppLockerAppPathsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListAppLockerAppPaths
            Return MyBase.Channel.ListAppLockerAppPaths(request)
        End Function
        
        ''' <summary>
        ''' Returns the ArrayOfString from the reply body as it arrives; ClientID and
        ''' ClientApplicationID are adjacent Integers here too, so their order must match.
        ''' </summary>
        Public Function ListAppLockerAppPaths(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.ListAppLockerAppPathsRequest = New RalmeVan.QuadaRix.ListAppLockerAppPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListAppLockerAppPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            Dim retVal As RalmeVan.QuadaRix.ListAppLockerAppPathsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListAppLockerAppPaths(inValue)
            Return retVal.Body.ListAppLockerAppPathsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ListAppLockerAppPathsAsync(ByVal request As RalmeVan.QuadaRix.ListAppLockerAppPathsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListAppLockerAppPathsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListAppLockerAppPathsAsync
            Return MyBase.Channel.ListAppLockerAppPathsAsync(request)
        End Function
        
        ''' <summary>
        ''' The async list form places the ArrayOfString in Body.ListAppLockerAppPathsResult once
        ''' the task completes.
        ''' </summary>
        Public Function ListAppLockerAppPathsAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListAppLockerAppPathsResponse)
            Dim inValue As RalmeVan.QuadaRix.ListAppLockerAppPathsRequest = New RalmeVan.QuadaRix.ListAppLockerAppPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListAppLockerAppPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListAppLockerAppPathsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for UpdateAppLockerPaths; unlike the other AppLocker requests, it carries a
        ''' list of paths together with the ids and name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateAppLockerPaths(ByVal request As RalmeVan.QuadaRix.UpdateAppLockerPathsRequest) As RalmeVan.QuadaRix.UpdateAppLockerPathsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateAppLockerPaths
            Return MyBase.Channel.UpdateAppLockerPaths(request)
        End Function
        
        ''' <summary>
        ''' Sends ClientID, ClientApplicationID, the ApplicationPaths list and ApplicationName in
        ''' one request and returns the Boolean result. Note that ApplicationName comes after the
        ''' list here, so it is not in the same position as in the add, edit and remove calls.
        ''' </summary>
        Public Function UpdateAppLockerPaths(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationPaths As RalmeVan.QuadaRix.ArrayOfString, ByVal ApplicationName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.UpdateAppLockerPathsRequest = New RalmeVan.QuadaRix.UpdateAppLockerPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateAppLockerPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationPaths = ApplicationPaths
            inValue.Body.ApplicationName = ApplicationName
            Dim retVal As RalmeVan.QuadaRix.UpdateAppLockerPathsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateAppLockerPaths(inValue)
            Return retVal.Body.UpdateAppLockerPathsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateAppLockerPathsAsync(ByVal request As RalmeVan.QuadaRix.UpdateAppLockerPathsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateAppLockerPathsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateAppLockerPathsAsync
            Return MyBase.Channel.UpdateAppLockerPathsAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form sets the same six body fields, and the Boolean is in
        ''' Body.UpdateAppLockerPathsResult after awaiting.
        ''' </summary>
        Public Function UpdateAppLockerPathsAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationPaths As RalmeVan.QuadaRix.ArrayOfString, ByVal ApplicationName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateAppLockerPathsResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdateAppLockerPathsRequest = New RalmeVan.QuadaRix.UpdateAppLockerPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateAppLockerPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ClientID = ClientID
            inValue.Body.ClientApplicationID = ClientApplicationID
            inValue.Body.ApplicationPaths = ApplicationPaths
            inValue.Body.ApplicationName = ApplicationName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateAppLockerPathsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for UpdateApplicationServiceMembers, whose request names its target by id,
        ''' code and name together.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateApplicationServiceMembers(ByVal request As RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest) As RalmeVan.QuadaRix.UpdateApplicationServiceMembersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateApplicationServiceMembers
            Return MyBase.Channel.UpdateApplicationServiceMembers(request)
        End Function
        
        ''' <summary>
        ''' AddMember and RemoveMember are independent flags, forwarded as passed. For example,
        ''' True, False puts AddMember True and RemoveMember False in the body, and the True, True
        ''' and False, False pairs go out unchanged too, leaving their meaning to the service.
        ''' Returns the Boolean result from the reply.
        ''' </summary>
        Public Function UpdateApplicationServiceMembers(ByVal AuthToken As String, ByVal ApplicationServiceId As Integer, ByVal ApplicationServiceCode As String, ByVal ApplicationServiceName As String, ByVal Members() As RalmeVan.QuadaRix.ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean) As Boolean
            Dim inValue As RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest = New RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceId = ApplicationServiceId
            inValue.Body.ApplicationServiceCode = ApplicationServiceCode
            inValue.Body.ApplicationServiceName = ApplicationServiceName
            inValue.Body.Members = Members
            inValue.Body.AddMember = AddMember
            inValue.Body.RemoveMember = RemoveMember
            Dim retVal As RalmeVan.QuadaRix.UpdateApplicationServiceMembersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateApplicationServiceMembers(inValue)
            Return retVal.Body.UpdateApplicationServiceMembersResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateApplicationServiceMembersAsync(ByVal request As RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateApplicationServiceMembersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateApplicationServiceMembersAsync
            Return MyBase.Channel.UpdateApplicationServiceMembersAsync(request)
        End Function
        
        ''' <summary>
        ''' The async variant takes the same seven arguments in the same order, and the Boolean is
        ''' in Body.UpdateApplicationServiceMembersResult after awaiting.
        ''' </summary>
        Public Function UpdateApplicationServiceMembersAsync(ByVal AuthToken As String, ByVal ApplicationServiceId As Integer, ByVal ApplicationServiceCode As String, ByVal ApplicationServiceName As String, ByVal Members() As RalmeVan.QuadaRix.ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateApplicationServiceMembersResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest = New RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateApplicationServiceMembersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceId = ApplicationServiceId
            inValue.Body.ApplicationServiceCode = ApplicationServiceCode
            inValue.Body.ApplicationServiceName = ApplicationServiceName
            inValue.Body.Members = Members
            inValue.Body.AddMember = AddMember
            inValue.Body.RemoveMember = RemoveMember
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateApplicationServiceMembersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for UpdateApplicationServiceApplicationMembers, whose request names its
        ''' target only by ApplicationServiceApplicationId, with no code or name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateApplicationServiceApplicationMembers(ByVal request As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest) As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateApplicationServiceApplicationMembers
            Return MyBase.Channel.UpdateApplicationServiceApplicationMembers(request)
        End Function
        
        ''' <summary>
        ''' Takes the same Members array type and AddMember and RemoveMember flags as
        ''' UpdateApplicationServiceMembers, so one ApplicationServiceMember array can be passed to
        ''' either; only the identifying fields differ.
        ''' </summary>
        Public Function UpdateApplicationServiceApplicationMembers(ByVal AuthToken As String, ByVal ApplicationServiceApplicationId As Integer, ByVal Members() As RalmeVan.QuadaRix.ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean) As Boolean
            Dim inValue As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest = New RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceApplicationId = ApplicationServiceApplicationId
            inValue.Body.Members = Members
            inValue.Body.AddMember = AddMember
            inValue.Body.RemoveMember = RemoveMember
            Dim retVal As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateApplicationServiceApplicationMembers(inValue)
            Return retVal.Body.UpdateApplicationServiceApplicationMembersResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UpdateApplicationServiceApplicationMembersAsync(ByVal request As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateApplicationServiceApplicationMembersAsync
            Return MyBase.Channel.UpdateApplicationServiceApplicationMembersAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form returns a task of the response, with the Boolean in
        ''' Body.UpdateApplicationServiceApplicationMembersResult.
        ''' </summary>
        Public Function UpdateApplicationServiceApplicationMembersAsync(ByVal AuthToken As String, ByVal ApplicationServiceApplicationId As Integer, ByVal Members() As RalmeVan.QuadaRix.ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest = New RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateApplicationServiceApplicationMembersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceApplicationId = ApplicationServiceApplicationId
            inValue.Body.Members = Members
            inValue.Body.AddMember = AddMember
            inValue.Body.RemoveMember = RemoveMember
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateApplicationServiceApplicationMembersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for ExecuteASAPEvent; the request pairs a company code and a server name
        ''' with one ASAPEvents value.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ExecuteASAPEvent(ByVal request As RalmeVan.QuadaRix.ExecuteASAPEventRequest) As RalmeVan.QuadaRix.ExecuteASAPEventResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ExecuteASAPEvent
            Return MyBase.Channel.ExecuteASAPEvent(request)
        End Function
        
        ''' <summary>
        ''' A Sub taking adjacent String parameters CompanyCode and ServerName, whose order must
        ''' match, plus an ASAPEvents enum value sent as given. It returns no result, so only an
        ''' exception shows that the exchange failed.
        ''' </summary>
        Public Sub ExecuteASAPEvent(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal ASAPEvent As RalmeVan.QuadaRix.ASAPEvents)
            Dim inValue As RalmeVan.QuadaRix.ExecuteASAPEventRequest = New RalmeVan.QuadaRix.ExecuteASAPEventRequest()
            inValue.Body = New RalmeVan.QuadaRix.ExecuteASAPEventRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.ASAPEvent = ASAPEvent
            Dim retVal As RalmeVan.QuadaRix.ExecuteASAPEventResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ExecuteASAPEvent(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ExecuteASAPEventAsync(ByVal request As RalmeVan.QuadaRix.ExecuteASAPEventRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ExecuteASAPEventResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ExecuteASAPEventAsync
            Return MyBase.Channel.ExecuteASAPEventAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form exposes the ExecuteASAPEventResponse through its task, which is the only
        ''' way here to wait for this operation without blocking a thread.
        ''' </summary>
        Public Function ExecuteASAPEventAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal ASAPEvent As RalmeVan.QuadaRix.ASAPEvents) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ExecuteASAPEventResponse)
            Dim inValue As RalmeVan.QuadaRix.ExecuteASAPEventRequest = New RalmeVan.QuadaRix.ExecuteASAPEventRequest()
            inValue.Body = New RalmeVan.QuadaRix.ExecuteASAPEventRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.ASAPEvent = ASAPEvent
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ExecuteASAPEventAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for ExecuteASAPActivity, which has the largest request in this client: ten
        ''' fields, including a Script byte array.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ExecuteASAPActivity(ByVal request As RalmeVan.QuadaRix.ExecuteASAPActivityRequest) As RalmeVan.QuadaRix.ExecuteASAPActivityResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ExecuteASAPActivity
            Return MyBase.Channel.ExecuteASAPActivity(request)
        End Function
        
        ''' <summary>
        ''' Ten positional parameters, several next to others of the same type:
        ''' ASAPEventSchedulingOptionId and ASAPServerExecutionOptionId are adjacent Integers, and
        ''' ExecuteWith and Arguments are adjacent Strings, so a swapped pair compiles and is sent
        ''' as given. Returns the String result from the reply body.
        ''' </summary>
        Public Function ExecuteASAPActivity(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal Script() As Byte, ByVal ScriptFileName As String, ByVal ASAPEventSchedulingOptionId As Integer, ByVal ASAPServerExecutionOptionId As Integer, ByVal ClientOrApplicationServiceCodes As RalmeVan.QuadaRix.ArrayOfString, ByVal ExecuteWith As String, ByVal Arguments As String, ByVal ApplicationId As Integer) As String
            Dim inValue As RalmeVan.QuadaRix.ExecuteASAPActivityRequest = New RalmeVan.QuadaRix.ExecuteASAPActivityRequest()
            inValue.Body = New RalmeVan.QuadaRix.ExecuteASAPActivityRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityId = ASAPActivityId
            ' The Script array becomes part of one SOAP message, so its size counts against the
            ' receiving side's message size limit. With a text encoding it is written as base64,
            ' so a 3,000,000-byte script becomes 4,000,000 characters.
            inValue.Body.Script = Script
            inValue.Body.ScriptFileName = ScriptFileName
            inValue.Body.ASAPEventSchedulingOptionId = ASAPEventSchedulingOptionId
            inValue.Body.ASAPServerExecutionOptionId = ASAPServerExecutionOptionId
            inValue.Body.ClientOrApplicationServiceCodes = ClientOrApplicationServiceCodes
            inValue.Body.ExecuteWith = ExecuteWith
            inValue.Body.Arguments = Arguments
            inValue.Body.ApplicationId = ApplicationId
            Dim retVal As RalmeVan.QuadaRix.ExecuteASAPActivityResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ExecuteASAPActivity(inValue)
            Return retVal.Body.ExecuteASAPActivityResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ExecuteASAPActivityAsync(ByVal request As RalmeVan.QuadaRix.ExecuteASAPActivityRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ExecuteASAPActivityResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ExecuteASAPActivityAsync
            Return MyBase.Channel.ExecuteASAPActivityAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form takes the same ten arguments in the same order, and the String result is
        ''' in Body.ExecuteASAPActivityResult after awaiting.
        ''' </summary>
        Public Function ExecuteASAPActivityAsync(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal Script() As Byte, ByVal ScriptFileName As String, ByVal ASAPEventSchedulingOptionId As Integer, ByVal ASAPServerExecutionOptionId As Integer, ByVal ClientOrApplicationServiceCodes As RalmeVan.QuadaRix.ArrayOfString, ByVal ExecuteWith As String, ByVal Arguments As String, ByVal ApplicationId As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ExecuteASAPActivityResponse)
            Dim inValue As RalmeVan.QuadaRix.ExecuteASAPActivityRequest = New RalmeVan.QuadaRix.ExecuteASAPActivityRequest()
            inValue.Body = New RalmeVan.QuadaRix.ExecuteASAPActivityRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityId = ASAPActivityId
            inValue.Body.Script = Script
            inValue.Body.ScriptFileName = ScriptFileName
            inValue.Body.ASAPEventSchedulingOptionId = ASAPEventSchedulingOptionId
            inValue.Body.ASAPServerExecutionOptionId = ASAPServerExecutionOptionId
            inValue.Body.ClientOrApplicationServiceCodes = ClientOrApplicationServiceCodes
            inValue.Body.ExecuteWith = ExecuteWith
            inValue.Body.Arguments = Arguments
            inValue.Body.ApplicationId = ApplicationId
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ExecuteASAPActivityAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message form for GetASAPActivityEvents; the request holds one activity id and two Date
        ''' bounds.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetASAPActivityEvents(ByVal request As RalmeVan.QuadaRix.GetASAPActivityEventsRequest) As RalmeVan.QuadaRix.GetASAPActivityEventsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetASAPActivityEvents
            Return MyBase.Channel.GetASAPActivityEvents(request)
        End Function
        
        ''' <summary>
        ''' StartDate and EndDate are adjacent Date values, and nothing here puts them in order, so
        ''' an EndDate earlier than StartDate still reaches the service. Each Date keeps its Kind
        ''' (local, UTC or unspecified), which can change how it is written into the message.
        ''' Returns the ASAPActivityEvent array from the reply.
        ''' </summary>
        Public Function GetASAPActivityEvents(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As RalmeVan.QuadaRix.ASAPActivityEvent()
            Dim inValue As RalmeVan.QuadaRix.GetASAPActivityEventsRequest = New RalmeVan.QuadaRix.GetASAPActivityEventsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetASAPActivityEventsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityId = ASAPActivityId
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            Dim retVal As RalmeVan.QuadaRix.GetASAPActivityEventsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetASAPActivityEvents(inValue)
            Return retVal.Body.GetASAPActivityEventsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetASAPActivityEventsAsync(ByVal request As RalmeVan.QuadaRix.GetASAPActivityEventsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetASAPActivityEventsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetASAPActivityEventsAsync
            Return MyBase.Channel.GetASAPActivityEventsAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form places the events array in Body.GetASAPActivityEventsResult once the task
        ''' completes.
        ''' </summary>
        Public Function GetASAPActivityEventsAsync(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetASAPActivityEventsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetASAPActivityEventsRequest = New RalmeVan.QuadaRix.GetASAPActivityEventsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetASAPActivityEventsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ASAPActivityId = ASAPActivityId
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetASAPActivityEventsAsync(inValue)
        End Function
        
    End Class
    
End Namespace
