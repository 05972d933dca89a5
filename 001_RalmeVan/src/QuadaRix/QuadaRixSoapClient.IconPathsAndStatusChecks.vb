' Sends firewall-rule, icon-path, company, sign-in, shared-profile-server, directory-type,
' certificate, online-status and wake requests to a SOAP service through a WCF client. Each flat
' method builds a new request message and Body from its arguments. It passes that message through
' the QuadaRixSoap cast to the matching message-typed member, which hands it to ClientBase's
' Channel. Synchronous flat methods block for the reply and return one result field. Asynchronous
' ones return the task of the whole response and leave reading the result to the caller. The only
' state shared between calls is the channel that ClientBase holds, and no argument is checked on
' this side.
Option Strict On
Option Explicit On


Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Each operation comes as a pair of overloads. One takes and returns the request and
        ''' response message types and implements QuadaRixSoap. The other takes the body fields as
        ''' plain parameters, wraps them in a request and sends it through the contract; the
        ''' synchronous form then returns only the single result field. ClientBase opens the channel
        ''' on first use. Once that channel faults, every later call on this instance fails, so a
        ''' faulted client must be aborted and replaced, not retried. All seven rule values are
        ''' forwarded as strings with no parsing or checks here. AllowToPort is text, so an
        ''' out-of-range port or a malformed address is caught, if at all, only by the service.
        ''' </summary>
        Public Function CreateClientFirewallRule(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String, ByVal AllowFromIP As String, ByVal AllowToPortType As String, ByVal AllowToPort As String, ByVal AllowToIP As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            ' A new request and Body are built on every call and held only in locals, so
            ' concurrent callers on one client never share a message object and nothing from an
            ' earlier call carries into this one.
            Dim inValue As RalmeVan.QuadaRix.CreateClientFirewallRuleRequest = New RalmeVan.QuadaRix.CreateClientFirewallRuleRequest()
            ' A fresh Body is assigned before any field is written, so the writes below land on an
            ' object this call owns, whatever the request constructor may have put in Body.
            inValue.Body = New RalmeVan.QuadaRix.CreateClientFirewallRuleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RuleName = RuleName
            ' The address and port values are copied as given. Nothing and the empty string stay
            ' distinct, so any trimming, defaulting or format check has to happen in the caller
            ' before this point.
            inValue.Body.AllowFromIP = AllowFromIP
            inValue.Body.AllowToPortType = AllowToPortType
            inValue.Body.AllowToPort = AllowToPort
            inValue.Body.AllowToIP = AllowToIP
            ' The cast selects the contract member, which forwards to MyBase.Channel. The call
            ' blocks until the reply is read. A SOAP fault or a communication failure is raised
            ' here as an exception, and the return below is then never reached.
            Dim retVal As RalmeVan.QuadaRix.CreateClientFirewallRuleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateClientFirewallRule(inValue)
            ' Only the result field of the response body is passed back, not the response wrapper.
            ' If a reply arrived with Body set to Nothing, this member access would throw
            ' NullReferenceException.
            Return retVal.Body.CreateClientFirewallRuleResult
        End Function
        
        ''' <summary>
        ''' This is the contract's message-typed async member, so the caller builds the request and
        ''' its Body. EditorBrowsable Advanced keeps it out of completion lists in editors set to
        ''' hide advanced members, leaving the flat overload as the visible one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateClientFirewallRuleAsync(ByVal request As RalmeVan.QuadaRix.CreateClientFirewallRuleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateClientFirewallRuleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateClientFirewallRuleAsync
            ' The channel's task is returned as is, with no continuation attached here. Faults and
            ' cancellation therefore surface only when the caller awaits or inspects the task.
            Return MyBase.Channel.CreateClientFirewallRuleAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous form, this returns a task of the whole response, not the result
        ''' field. Callers read Body.CreateClientFirewallRuleResult after awaiting. Its field
        ''' assignments must match the synchronous form one for one, or the two paths would send
        ''' different rules.
        ''' </summary>
        Public Function CreateClientFirewallRuleAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String, ByVal AllowFromIP As String, ByVal AllowToPortType As String, ByVal AllowToPort As String, ByVal AllowToIP As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateClientFirewallRuleResponse)
            Dim inValue As RalmeVan.QuadaRix.CreateClientFirewallRuleRequest = New RalmeVan.QuadaRix.CreateClientFirewallRuleRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateClientFirewallRuleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RuleName = RuleName
            inValue.Body.AllowFromIP = AllowFromIP
            inValue.Body.AllowToPortType = AllowToPortType
            inValue.Body.AllowToPort = AllowToPort
            inValue.Body.AllowToIP = AllowToIP
            ' The cast reaches the async contract member, which returns the channel's task
            ' unchanged. The Task is handed straight back, so this method adds no awaiting or
            ' unwrapping of its own.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateClientFirewallRuleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed delete sends the caller's request unchanged. It does not check
        ''' locally whether a rule with that name exists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteClientFirewallRule(ByVal request As RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest) As RalmeVan.QuadaRix.DeleteClientFirewallRuleResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteClientFirewallRule
            Return MyBase.Channel.DeleteClientFirewallRule(request)
        End Function
        
        ''' <summary>
        ''' The rule is identified only by ClientCompanyCode and RuleName. None of the address or
        ''' port fields used when creating it are sent, and the service's GeneralCommandReturnValues
        ''' comes back untouched.
        ''' </summary>
        Public Function DeleteClientFirewallRule(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            Dim inValue As RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest = New RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteClientFirewallRuleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RuleName = RuleName
            ' This blocks until the service replies. If the exchange fails, the exception comes
            ' from here, and the fault rule described above for this instance then applies to
            ' every later call.
            Dim retVal As RalmeVan.QuadaRix.DeleteClientFirewallRuleResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteClientFirewallRule(inValue)
            Return retVal.Body.DeleteClientFirewallRuleResult
        End Function
        
        ''' <summary>
        ''' This is the message-typed async delete. The task comes from the channel, so the caller
        ''' awaits it to see the outcome.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteClientFirewallRuleAsync(ByVal request As RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteClientFirewallRuleResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteClientFirewallRuleAsync
            Return MyBase.Channel.DeleteClientFirewallRuleAsync(request)
        End Function
        
        ''' <summary>
        ''' The async delete returns the full response task. The GeneralCommandReturnValues is in
        ''' Body.DeleteClientFirewallRuleResult once the task completes.
        ''' </summary>
        Public Function DeleteClientFirewallRuleAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteClientFirewallRuleResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest = New RalmeVan.QuadaRix.DeleteClientFirewallRuleRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteClientFirewallRuleRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RuleName = RuleName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteClientFirewallRuleAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed lookup of a company's server addresses forwards to the channel
        ''' without reading the request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetClientServerIPAddresses(ByVal request As RalmeVan.QuadaRix.GetClientServerIPAddressesRequest) As RalmeVan.QuadaRix.GetClientServerIPAddressesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServerIPAddresses
            Return MyBase.Channel.GetClientServerIPAddresses(request)
        End Function
        
        ''' <summary>
        ''' The array comes back exactly as deserialized and no empty array is substituted. If the
        ''' service sends none, the result can be Nothing, so callers should test for Nothing before
        ''' iterating.
        ''' </summary>
        Public Function GetClientServerIPAddresses(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ClientServerIPAddress()
            Dim inValue As RalmeVan.QuadaRix.GetClientServerIPAddressesRequest = New RalmeVan.QuadaRix.GetClientServerIPAddressesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServerIPAddressesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' Only the token and company code are sent. The address list is assembled by the
            ' service, not filtered or sorted here.
            Dim retVal As RalmeVan.QuadaRix.GetClientServerIPAddressesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServerIPAddresses(inValue)
            Return retVal.Body.GetClientServerIPAddressesResult
        End Function
        
        ''' <summary>
        ''' This message-typed async lookup returns the channel's task as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetClientServerIPAddressesAsync(ByVal request As RalmeVan.QuadaRix.GetClientServerIPAddressesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServerIPAddressesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServerIPAddressesAsync
            Return MyBase.Channel.GetClientServerIPAddressesAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns a task of the whole response. The ClientServerIPAddress array is in
        ''' Body.GetClientServerIPAddressesResult after awaiting.
        ''' </summary>
        Public Function GetClientServerIPAddressesAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServerIPAddressesResponse)
            Dim inValue As RalmeVan.QuadaRix.GetClientServerIPAddressesRequest = New RalmeVan.QuadaRix.GetClientServerIPAddressesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServerIPAddressesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServerIPAddressesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed icon-path check is scoped by company code, and the request is
        ''' forwarded unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ValidateApplicationIconPath(ByVal request As RalmeVan.QuadaRix.ValidateApplicationIconPathRequest) As RalmeVan.QuadaRix.ValidateApplicationIconPathResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateApplicationIconPath
            Return MyBase.Channel.ValidateApplicationIconPath(request)
        End Function
        
        ''' <summary>
        ''' The path is not normalized or tested on this machine. The Boolean is entirely the
        ''' service's answer for ApplicationIconPath within ClientCompanyCode, and local file
        ''' presence plays no part.
        ''' </summary>
        Public Function ValidateApplicationIconPath(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal ClientCompanyCode As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.ValidateApplicationIconPathRequest = New RalmeVan.QuadaRix.ValidateApplicationIconPathRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateApplicationIconPathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationIconPath = ApplicationIconPath
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' This blocks for the reply. A fault raised by the service arrives as an exception,
            ' not as a False result, so the two outcomes have to be handled separately.
            Dim retVal As RalmeVan.QuadaRix.ValidateApplicationIconPathResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateApplicationIconPath(inValue)
            Return retVal.Body.ValidateApplicationIconPathResult
        End Function
        
        ''' <summary>
        ''' This message-typed async check hands the request to the channel and returns its task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ValidateApplicationIconPathAsync(ByVal request As RalmeVan.QuadaRix.ValidateApplicationIconPathRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateApplicationIconPathResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateApplicationIconPathAsync
            Return MyBase.Channel.ValidateApplicationIconPathAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form returns the response task. The Boolean verdict is read from
        ''' Body.ValidateApplicationIconPathResult after awaiting.
        ''' </summary>
        Public Function ValidateApplicationIconPathAsync(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateApplicationIconPathResponse)
            Dim inValue As RalmeVan.QuadaRix.ValidateApplicationIconPathRequest = New RalmeVan.QuadaRix.ValidateApplicationIconPathRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateApplicationIconPathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationIconPath = ApplicationIconPath
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateApplicationIconPathAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This is the same kind of check as ValidateApplicationIconPath, but scoped by a server
        ''' instead of a company code. It uses its own request and body types.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ValidateApplicationIconPathByServer(ByVal request As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest) As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateApplicationIconPathByServer
            Return MyBase.Channel.ValidateApplicationIconPathByServer(request)
        End Function
        
        ''' <summary>
        ''' Server is sent as given. Nothing here ties it to a company or checks that the name
        ''' resolves, so the service decides which host the path is checked against.
        ''' </summary>
        Public Function ValidateApplicationIconPathByServer(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal Server As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest = New RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationIconPath = ApplicationIconPath
            inValue.Body.Server = Server
            Dim retVal As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateApplicationIconPathByServer(inValue)
            Return retVal.Body.ValidateApplicationIconPathByServerResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ValidateApplicationIconPathByServerAsync(ByVal request As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateApplicationIconPathByServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateApplicationIconPathByServerAsync
            Return MyBase.Channel.ValidateApplicationIconPathByServerAsync(request)
        End Function
        
        ''' <summary>
        ''' The async by-server check returns the full response task. The Boolean is in
        ''' Body.ValidateApplicationIconPathByServerResult.
        ''' </summary>
        Public Function ValidateApplicationIconPathByServerAsync(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal Server As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateApplicationIconPathByServerResponse)
            Dim inValue As RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest = New RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateApplicationIconPathByServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationIconPath = ApplicationIconPath
            inValue.Body.Server = Server
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateApplicationIconPathByServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed listing of icon paths for one company forwards to the channel
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListApplicationIconPaths(ByVal request As RalmeVan.QuadaRix.ListApplicationIconPathsRequest) As RalmeVan.QuadaRix.ListApplicationIconPathsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListApplicationIconPaths
            Return MyBase.Channel.ListApplicationIconPaths(request)
        End Function
        
        ''' <summary>
        ''' The result type is ArrayOfString, the service's own list wrapper, not a String array. It
        ''' is returned as deserialized, which may be Nothing when the reply carries no list.
        ''' </summary>
        Public Function ListApplicationIconPaths(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.ListApplicationIconPathsRequest = New RalmeVan.QuadaRix.ListApplicationIconPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListApplicationIconPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' Only the token and company code go out. Any ordering or duplicates in the list come
            ' from the service, since nothing here sorts or removes entries.
            Dim retVal As RalmeVan.QuadaRix.ListApplicationIconPathsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListApplicationIconPaths(inValue)
            Return retVal.Body.ListApplicationIconPathsResult
        End Function
        
        ''' <summary>
        ''' This message-typed async listing returns the channel's task unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListApplicationIconPathsAsync(ByVal request As RalmeVan.QuadaRix.ListApplicationIconPathsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListApplicationIconPathsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListApplicationIconPathsAsync
            Return MyBase.Channel.ListApplicationIconPathsAsync(request)
        End Function
        
        ''' <summary>
        ''' The async listing returns the response task. The ArrayOfString is in
        ''' Body.ListApplicationIconPathsResult after awaiting.
        ''' </summary>
        Public Function ListApplicationIconPathsAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListApplicationIconPathsResponse)
            Dim inValue As RalmeVan.QuadaRix.ListApplicationIconPathsRequest = New RalmeVan.QuadaRix.ListApplicationIconPathsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListApplicationIconPathsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListApplicationIconPathsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed listing is keyed by server, not company, and the request is forwarded
        ''' as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListApplicationIconPathsByServer(ByVal request As RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest) As RalmeVan.QuadaRix.ListApplicationIconPathsByServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListApplicationIconPathsByServer
            Return MyBase.Channel.ListApplicationIconPathsByServer(request)
        End Function
        
        ''' <summary>
        ''' Here the server goes in a body field named ServerName, whereas the by-server validation
        ''' uses Server. Code that builds either body by hand must use the right field for each.
        ''' </summary>
        Public Function ListApplicationIconPathsByServer(ByVal AuthToken As String, ByVal ServerName As String) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest = New RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            ' This blocks until the list arrives. The wrapper is returned exactly as deserialized,
            ' without conversion to an array or a copy.
            Dim retVal As RalmeVan.QuadaRix.ListApplicationIconPathsByServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListApplicationIconPathsByServer(inValue)
            Return retVal.Body.ListApplicationIconPathsByServerResult
        End Function
        
        ''' <summary>
        ''' This message-typed async by-server listing returns the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListApplicationIconPathsByServerAsync(ByVal request As RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListApplicationIconPathsByServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListApplicationIconPathsByServerAsync
            Return MyBase.Channel.ListApplicationIconPathsByServerAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns a task of the whole response. The list is in
        ''' Body.ListApplicationIconPathsByServerResult once awaited.
        ''' </summary>
        Public Function ListApplicationIconPathsByServerAsync(ByVal AuthToken As String, ByVal ServerName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListApplicationIconPathsByServerResponse)
            Dim inValue As RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest = New RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListApplicationIconPathsByServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListApplicationIconPathsByServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This member implements the contract's GetCompanyCode under a different name, so no
        ''' GetCompanyCode overload on this class accepts a GetCompanyCodeRequest. With Option
        ''' Strict On, the flat overload below can reach it only through the QuadaRixSoap cast.
        ''' Renaming it or dropping the cast breaks that route.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetCompanyCode(ByVal request As RalmeVan.QuadaRix.GetCompanyCodeRequest) As RalmeVan.QuadaRix.GetCompanyCodeResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetCompanyCode
            ' The Channel property is typed as the contract itself, so on that side the member
            ' keeps the plain GetCompanyCode name even though this implementation carries a
            ' prefix.
            Return MyBase.Channel.GetCompanyCode(request)
        End Function
        
        ''' <summary>
        ''' Only the token is sent. The company code comes back as the service's string, possibly
        ''' Nothing, and it is not trimmed or checked here.
        ''' </summary>
        Public Function GetCompanyCode(ByVal AuthToken As String) As String
            Dim inValue As RalmeVan.QuadaRix.GetCompanyCodeRequest = New RalmeVan.QuadaRix.GetCompanyCodeRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetCompanyCodeRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetCompanyCodeResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetCompanyCode(inValue)
            Return retVal.Body.GetCompanyCodeResult
        End Function
        
        ''' <summary>
        ''' In a VB class, a Function with no access modifier is Public. So this async
        ''' implementation can be called by its prefixed name as well as through a QuadaRixSoap
        ''' reference.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetCompanyCodeAsync(ByVal request As RalmeVan.QuadaRix.GetCompanyCodeRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetCompanyCodeResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetCompanyCodeAsync
            Return MyBase.Channel.GetCompanyCodeAsync(request)
        End Function
        
        ''' <summary>
        ''' The async flat form returns the response task. The code string is in
        ''' Body.GetCompanyCodeResult after awaiting, and like the synchronous form it goes out
        ''' through the contract cast.
        ''' </summary>
        Public Function GetCompanyCodeAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetCompanyCodeResponse)
            Dim inValue As RalmeVan.QuadaRix.GetCompanyCodeRequest = New RalmeVan.QuadaRix.GetCompanyCodeRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetCompanyCodeRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetCompanyCodeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed credential check hands the request, password included, to the channel
        ''' as built by the caller.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AuthenticateUser(ByVal request As RalmeVan.QuadaRix.AuthenticateUserRequest) As RalmeVan.QuadaRix.AuthenticateUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.AuthenticateUser
            Return MyBase.Channel.AuthenticateUser(request)
        End Function
        
        ''' <summary>
        ''' The password is placed in the body exactly as given. Any protection it gets in transit
        ''' comes from the binding and security configured for this client, not from this method. A
        ''' False return means the service answered and rejected the credentials, while a failed
        ''' exchange throws instead.
        ''' </summary>
        Public Function AuthenticateUser(ByVal AuthToken As String, ByVal UserName As String, ByVal Password As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.AuthenticateUserRequest = New RalmeVan.QuadaRix.AuthenticateUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.AuthenticateUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.Password = Password
            ' This blocks on the service. The only value taken from the reply is the Boolean
            ' result field.
            Dim retVal As RalmeVan.QuadaRix.AuthenticateUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).AuthenticateUser(inValue)
            Return retVal.Body.AuthenticateUserResult
        End Function
        
        ''' <summary>
        ''' This message-typed async credential check returns the channel's task unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AuthenticateUserAsync(ByVal request As RalmeVan.QuadaRix.AuthenticateUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.AuthenticateUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.AuthenticateUserAsync
            Return MyBase.Channel.AuthenticateUserAsync(request)
        End Function
        
        ''' <summary>
        ''' The async credential check returns a task of the whole response. The Boolean is in
        ''' Body.AuthenticateUserResult, and a failed exchange surfaces only when the task is
        ''' awaited.
        ''' </summary>
        Public Function AuthenticateUserAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal Password As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.AuthenticateUserResponse)
            Dim inValue As RalmeVan.QuadaRix.AuthenticateUserRequest = New RalmeVan.QuadaRix.AuthenticateUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.AuthenticateUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.Password = Password
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).AuthenticateUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This prefixed implementation of the contract's GetSharedProfileServer forwards to the
        ''' channel member of the plain name. The flat overload below reaches it through the
        ''' QuadaRixSoap cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetSharedProfileServer(ByVal request As RalmeVan.QuadaRix.GetSharedProfileServerRequest) As RalmeVan.QuadaRix.GetSharedProfileServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSharedProfileServer
            Return MyBase.Channel.GetSharedProfileServer(request)
        End Function
        
        ''' <summary>
        ''' This returns the ProfileServer object deserialized from the reply, with no defaulting,
        ''' so it can be Nothing if the service sends none.
        ''' </summary>
        Public Function GetSharedProfileServer(ByVal AuthToken As String) As RalmeVan.QuadaRix.ProfileServer
            Dim inValue As RalmeVan.QuadaRix.GetSharedProfileServerRequest = New RalmeVan.QuadaRix.GetSharedProfileServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSharedProfileServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetSharedProfileServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSharedProfileServer(inValue)
            Return retVal.Body.GetSharedProfileServerResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetSharedProfileServerAsync(ByVal request As RalmeVan.QuadaRix.GetSharedProfileServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSharedProfileServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSharedProfileServerAsync
            Return MyBase.Channel.GetSharedProfileServerAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form returns the response task. The ProfileServer is in
        ''' Body.GetSharedProfileServerResult after awaiting.
        ''' </summary>
        Public Function GetSharedProfileServerAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSharedProfileServerResponse)
            Dim inValue As RalmeVan.QuadaRix.GetSharedProfileServerRequest = New RalmeVan.QuadaRix.GetSharedProfileServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSharedProfileServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSharedProfileServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed update of the shared profile server forwards the caller's request
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PutSharedProfileServer(ByVal request As RalmeVan.QuadaRix.PutSharedProfileServerRequest) As RalmeVan.QuadaRix.PutSharedProfileServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PutSharedProfileServer
            Return MyBase.Channel.PutSharedProfileServer(request)
        End Function
        
        ''' <summary>
        ''' The server name and its storage drive go out together in one request. The service's
        ''' string reply is returned as is, and nothing here reads it as success or failure, so that
        ''' is up to the caller.
        ''' </summary>
        Public Function PutSharedProfileServer(ByVal AuthToken As String, ByVal SharedProfileServer As String, ByVal SharedProfileServerStorageDrive As String) As String
            Dim inValue As RalmeVan.QuadaRix.PutSharedProfileServerRequest = New RalmeVan.QuadaRix.PutSharedProfileServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.PutSharedProfileServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SharedProfileServer = SharedProfileServer
            inValue.Body.SharedProfileServerStorageDrive = SharedProfileServerStorageDrive
            Dim retVal As RalmeVan.QuadaRix.PutSharedProfileServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PutSharedProfileServer(inValue)
            Return retVal.Body.PutSharedProfileServerResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PutSharedProfileServerAsync(ByVal request As RalmeVan.QuadaRix.PutSharedProfileServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PutSharedProfileServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PutSharedProfileServerAsync
            Return MyBase.Channel.PutSharedProfileServerAsync(request)
        End Function
        
        ''' <summary>
        ''' The async update returns the response task. The reply string is in
        ''' Body.PutSharedProfileServerResult.
        ''' </summary>
        Public Function PutSharedProfileServerAsync(ByVal AuthToken As String, ByVal SharedProfileServer As String, ByVal SharedProfileServerStorageDrive As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PutSharedProfileServerResponse)
            Dim inValue As RalmeVan.QuadaRix.PutSharedProfileServerRequest = New RalmeVan.QuadaRix.PutSharedProfileServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.PutSharedProfileServerRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SharedProfileServer = SharedProfileServer
            inValue.Body.SharedProfileServerStorageDrive = SharedProfileServerStorageDrive
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PutSharedProfileServerAsync(inValue)
        End Function
        
        ''' <summary>
        ''' The contract's GetActiveDirectoryType is implemented under this prefixed name. The flat
        ''' overload reaches it only through the QuadaRixSoap cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetActiveDirectoryType(ByVal request As RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest) As RalmeVan.QuadaRix.GetActiveDirectoryTypeResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetActiveDirectoryType
            ' This forwards to the channel's GetActiveDirectoryType, whose name is unprefixed
            ' because Channel is typed as the contract.
            Return MyBase.Channel.GetActiveDirectoryType(request)
        End Function
        
        ''' <summary>
        ''' Only the token is sent. The directoryServiceType value is returned exactly as
        ''' deserialized from the reply body.
        ''' </summary>
        Public Function GetActiveDirectoryType(ByVal AuthToken As String) As RalmeVan.QuadaRix.directoryServiceType
            Dim inValue As RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest = New RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetActiveDirectoryTypeRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetActiveDirectoryTypeResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetActiveDirectoryType(inValue)
            Return retVal.Body.GetActiveDirectoryTypeResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetActiveDirectoryTypeAsync(ByVal request As RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetActiveDirectoryTypeResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetActiveDirectoryTypeAsync
            Return MyBase.Channel.GetActiveDirectoryTypeAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns a task of the whole response. The directory type is in
        ''' Body.GetActiveDirectoryTypeResult after awaiting.
        ''' </summary>
        Public Function GetActiveDirectoryTypeAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetActiveDirectoryTypeResponse)
            Dim inValue As RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest = New RalmeVan.QuadaRix.GetActiveDirectoryTypeRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetActiveDirectoryTypeRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetActiveDirectoryTypeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' The contract's GETRDPCertificate is implemented under this prefixed name. The flat
        ''' overload reaches it only through the QuadaRixSoap cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETRDPCertificate(ByVal request As RalmeVan.QuadaRix.GETRDPCertificateRequest) As RalmeVan.QuadaRix.GETRDPCertificateResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETRDPCertificate
            ' This forwards to the channel member that keeps the contract's upper-case
            ' GETRDPCertificate name.
            Return MyBase.Channel.GETRDPCertificate(request)
        End Function
        
        ''' <summary>
        ''' This returns the rdpCertificate object deserialized from the reply. Nothing here checks
        ''' its contents before handing it back.
        ''' </summary>
        Public Function GETRDPCertificate(ByVal AuthToken As String) As RalmeVan.QuadaRix.rdpCertificate
            Dim inValue As RalmeVan.QuadaRix.GETRDPCertificateRequest = New RalmeVan.QuadaRix.GETRDPCertificateRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETRDPCertificateRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GETRDPCertificateResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETRDPCertificate(inValue)
            Return retVal.Body.GETRDPCertificateResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETRDPCertificateAsync(ByVal request As RalmeVan.QuadaRix.GETRDPCertificateRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETRDPCertificateResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETRDPCertificateAsync
            Return MyBase.Channel.GETRDPCertificateAsync(request)
        End Function
        
        ''' <summary>
        ''' The async form returns the response task. The certificate object is in
        ''' Body.GETRDPCertificateResult.
        ''' </summary>
        Public Function GETRDPCertificateAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETRDPCertificateResponse)
            Dim inValue As RalmeVan.QuadaRix.GETRDPCertificateRequest = New RalmeVan.QuadaRix.GETRDPCertificateRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETRDPCertificateRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETRDPCertificateAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed online check for a single endpoint forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isEndPointOnline(ByVal request As RalmeVan.QuadaRix.isEndPointOnlineRequest) As RalmeVan.QuadaRix.isEndPointOnlineResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isEndPointOnline
            Return MyBase.Channel.isEndPointOnline(request)
        End Function
        
        ''' <summary>
        ''' This machine makes no connection to endPoint itself. The Boolean is whatever the service
        ''' reports, and a failed exchange with the service throws rather than returning False.
        ''' </summary>
        Public Function isEndPointOnline(ByVal AuthToken As String, ByVal endPoint As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.isEndPointOnlineRequest = New RalmeVan.QuadaRix.isEndPointOnlineRequest()
            inValue.Body = New RalmeVan.QuadaRix.isEndPointOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.endPoint = endPoint
            Dim retVal As RalmeVan.QuadaRix.isEndPointOnlineResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isEndPointOnline(inValue)
            Return retVal.Body.isEndPointOnlineResult
        End Function
        
        ''' <summary>
        ''' This message-typed async endpoint check returns the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isEndPointOnlineAsync(ByVal request As RalmeVan.QuadaRix.isEndPointOnlineRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isEndPointOnlineResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isEndPointOnlineAsync
            Return MyBase.Channel.isEndPointOnlineAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns the response task. The Boolean is in Body.isEndPointOnlineResult once
        ''' awaited.
        ''' </summary>
        Public Function isEndPointOnlineAsync(ByVal AuthToken As String, ByVal endPoint As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isEndPointOnlineResponse)
            Dim inValue As RalmeVan.QuadaRix.isEndPointOnlineRequest = New RalmeVan.QuadaRix.isEndPointOnlineRequest()
            inValue.Body = New RalmeVan.QuadaRix.isEndPointOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.endPoint = endPoint
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isEndPointOnlineAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed company online check forwards the caller's request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isCompanyOnline(ByVal request As RalmeVan.QuadaRix.isCompanyOnlineRequest) As RalmeVan.QuadaRix.isCompanyOnlineResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isCompanyOnline
            Return MyBase.Channel.isCompanyOnline(request)
        End Function
        
        ''' <summary>
        ''' powerUser is a Boolean, so it has no Nothing state and is always sent.
        ''' powerUserServerName is sent whatever powerUser is, even when it is Nothing, and how the
        ''' service weighs the pair is left to the service.
        ''' </summary>
        Public Function isCompanyOnline(ByVal AuthToken As String, ByVal companyCode As String, ByVal powerUser As Boolean, ByVal powerUserServerName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.isCompanyOnlineRequest = New RalmeVan.QuadaRix.isCompanyOnlineRequest()
            inValue.Body = New RalmeVan.QuadaRix.isCompanyOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.powerUser = powerUser
            inValue.Body.powerUserServerName = powerUserServerName
            ' This blocks until the reply arrives. Only the Boolean result field is taken from it.
            Dim retVal As RalmeVan.QuadaRix.isCompanyOnlineResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isCompanyOnline(inValue)
            Return retVal.Body.isCompanyOnlineResult
        End Function
        
        ''' <summary>
        ''' This message-typed async company check returns the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isCompanyOnlineAsync(ByVal request As RalmeVan.QuadaRix.isCompanyOnlineRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isCompanyOnlineResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isCompanyOnlineAsync
            Return MyBase.Channel.isCompanyOnlineAsync(request)
        End Function
        
        ''' <summary>
        ''' The async company check returns the full response task. Its four body fields must stay
        ''' in step with the synchronous form.
        ''' </summary>
        Public Function isCompanyOnlineAsync(ByVal AuthToken As String, ByVal companyCode As String, ByVal powerUser As Boolean, ByVal powerUserServerName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isCompanyOnlineResponse)
            Dim inValue As RalmeVan.QuadaRix.isCompanyOnlineRequest = New RalmeVan.QuadaRix.isCompanyOnlineRequest()
            inValue.Body = New RalmeVan.QuadaRix.isCompanyOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.powerUser = powerUser
            inValue.Body.powerUserServerName = powerUserServerName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isCompanyOnlineAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed server-list check forwards the request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isValidServerList(ByVal request As RalmeVan.QuadaRix.isValidServerListRequest) As RalmeVan.QuadaRix.isValidServerListResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isValidServerList
            Return MyBase.Channel.isValidServerList(request)
        End Function
        
        ''' <summary>
        ''' The verdict comes back as a String, not a Boolean, and is returned without parsing, so
        ''' callers interpret it themselves.
        ''' </summary>
        Public Function isValidServerList(ByVal AuthToken As String, ByVal Servers As RalmeVan.QuadaRix.ArrayOfString) As String
            Dim inValue As RalmeVan.QuadaRix.isValidServerListRequest = New RalmeVan.QuadaRix.isValidServerListRequest()
            inValue.Body = New RalmeVan.QuadaRix.isValidServerListRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The body is given a reference to the caller's ArrayOfString instance, not a copy.
            inValue.Body.Servers = Servers
            Dim retVal As RalmeVan.QuadaRix.isValidServerListResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isValidServerList(inValue)
            Return retVal.Body.isValidServerListResult
        End Function
        
        ''' <summary>
        ''' This message-typed async server-list check returns the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isValidServerListAsync(ByVal request As RalmeVan.QuadaRix.isValidServerListRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isValidServerListResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.isValidServerListAsync
            Return MyBase.Channel.isValidServerListAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns a task of the whole response. The String verdict is in
        ''' Body.isValidServerListResult after awaiting.
        ''' </summary>
        Public Function isValidServerListAsync(ByVal AuthToken As String, ByVal Servers As RalmeVan.QuadaRix.ArrayOfString) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.isValidServerListResponse)
            Dim inValue As RalmeVan.QuadaRix.isValidServerListRequest = New RalmeVan.QuadaRix.isValidServerListRequest()
            inValue.Body = New RalmeVan.QuadaRix.isValidServerListRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Servers = Servers
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).isValidServerListAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed wake request forwards to the channel without reading the request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WakeOnDemand(ByVal request As RalmeVan.QuadaRix.WakeOnDemandRequest) As RalmeVan.QuadaRix.WakeOnDemandResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.WakeOnDemand
            Return MyBase.Channel.WakeOnDemand(request)
        End Function
        
        ''' <summary>
        ''' The parameters and body fields here are lower case, such as authToken, username and
        ''' requestedBy, unlike the AuthToken used elsewhere in this class. This call is
        ''' synchronous, so the calling thread stays blocked until the reply arrives or the
        ''' binding's send timeout ends the call.
        ''' </summary>
        Public Function WakeOnDemand(ByVal authToken As String, ByVal companyCode As String, ByVal resourcePoolName As String, ByVal waitForStart As Boolean, ByVal username As String, ByVal requestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.WakeOnDemandRequest = New RalmeVan.QuadaRix.WakeOnDemandRequest()
            inValue.Body = New RalmeVan.QuadaRix.WakeOnDemandRequestBody()
            inValue.Body.authToken = authToken
            inValue.Body.companyCode = companyCode
            inValue.Body.resourcePoolName = resourcePoolName
            ' waitForStart is a plain Boolean flag passed through. Nothing on this side waits,
            ' polls or retries based on it.
            inValue.Body.waitForStart = waitForStart
            inValue.Body.username = username
            inValue.Body.requestedBy = requestedBy
            Dim retVal As RalmeVan.QuadaRix.WakeOnDemandResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).WakeOnDemand(inValue)
            Return retVal.Body.WakeOnDemandResult
        End Function
        
        ''' <summary>
        ''' This message-typed async wake request returns the channel's task unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WakeOnDemandAsync(ByVal request As RalmeVan.QuadaRix.WakeOnDemandRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.WakeOnDemandResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.WakeOnDemandAsync
            Return MyBase.Channel.WakeOnDemandAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns a task of the whole response without blocking the caller's thread, which
        ''' suits wakes that may take long. The Boolean is in Body.WakeOnDemandResult.
        ''' </summary>
        Public Function WakeOnDemandAsync(ByVal authToken As String, ByVal companyCode As String, ByVal resourcePoolName As String, ByVal waitForStart As Boolean, ByVal username As String, ByVal requestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.WakeOnDemandResponse)
            Dim inValue As RalmeVan.QuadaRix.WakeOnDemandRequest = New RalmeVan.QuadaRix.WakeOnDemandRequest()
            inValue.Body = New RalmeVan.QuadaRix.WakeOnDemandRequestBody()
            inValue.Body.authToken = authToken
            inValue.Body.companyCode = companyCode
            inValue.Body.resourcePoolName = resourcePoolName
            inValue.Body.waitForStart = waitForStart
            inValue.Body.username = username
            inValue.Body.requestedBy = requestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).WakeOnDemandAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This message-typed WVD wake request forwards the caller's request unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WakeOnDemandWVD(ByVal request As RalmeVan.QuadaRix.WakeOnDemandWVDRequest) As RalmeVan.QuadaRix.WakeOnDemandWVDResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.WakeOnDemandWVD
            Return MyBase.Channel.WakeOnDemandWVD(request)
        End Function
        
        ''' <summary>
        ''' Unlike WakeOnDemand, this names a hostPoolName instead of a resourcePoolName and sends
        ''' no username. Its body fields also use mixed casing, AuthToken and WaitForStart beside
        ''' companyCode and hostPoolName.
        ''' </summary>
        Public Function WakeOnDemandWVD(ByVal AuthToken As String, ByVal companyCode As String, ByVal hostPoolName As String, ByVal WaitForStart As Boolean, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.WakeOnDemandWVDRequest = New RalmeVan.QuadaRix.WakeOnDemandWVDRequest()
            inValue.Body = New RalmeVan.QuadaRix.WakeOnDemandWVDRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.hostPoolName = hostPoolName
            inValue.Body.WaitForStart = WaitForStart
            inValue.Body.RequestedBy = RequestedBy
            ' This blocks until the service replies. Only the Boolean result is returned, and an
            ' exception from the exchange propagates to the caller.
            Dim retVal As RalmeVan.QuadaRix.WakeOnDemandWVDResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).WakeOnDemandWVD(inValue)
            Return retVal.Body.WakeOnDemandWVDResult
        End Function
        
        ''' <summary>
        ''' The caller must build WakeOnDemandWVDRequest and its Body, since this member takes the
        ''' message type. It returns the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WakeOnDemandWVDAsync(ByVal request As RalmeVan.QuadaRix.WakeOnDemandWVDRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.WakeOnDemandWVDResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.WakeOnDemandWVDAsync
            Return MyBase.Channel.WakeOnDemandWVDAsync(request)
        End Function
        
    End Class
    
End Namespace
