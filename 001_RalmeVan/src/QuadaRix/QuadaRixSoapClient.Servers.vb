' Wraps a SOAP service contract in a typed WCF client, and each of its fifteen operations comes in
' four forms: synchronous and asynchronous methods that take the wrapped request message, and
' synchronous and asynchronous methods that take plain arguments. A plain-argument method builds a
' request, gives it a fresh Body and copies every argument into that body. It then casts Me to the
' contract interface, so the call lands on the matching message-level method, which hands the
' request to the channel held by ClientBase. Synchronous plain methods unwrap the result from the
' response body, while asynchronous ones return the task of the whole response. All calls on one
' instance share that single channel, so connection state and lifetime are governed by ClientBase
' rather than by anything kept in this class.
Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Message-level implementation of the contract member: the request is passed unchanged to
        ''' MyBase.Channel and the response comes back unchanged. The Advanced editor-browsable
        ''' setting keeps this form out of ordinary IntelliSense lists, so callers are steered
        ''' toward the plain-argument overload that follows.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteFolder(ByVal request As RalmeVan.QuadaRix.DeleteFolderRequest) As RalmeVan.QuadaRix.DeleteFolderResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteFolder
            ' Faults and communication errors raised by the channel reach the caller as they are,
            ' because nothing in this method catches or translates them.
            Return MyBase.Channel.DeleteFolder(request)
        End Function
        
        ''' <summary>
        ''' Plain-argument form of the folder deletion. The four strings are copied into the body
        ''' exactly as given: none is trimmed, checked for emptiness or tested for Nothing on this
        ''' side.
        ''' </summary>
        Public Function DeleteFolder(ByVal AuthToken As String, ByVal FolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            Dim inValue As RalmeVan.QuadaRix.DeleteFolderRequest = New RalmeVan.QuadaRix.DeleteFolderRequest()
            ' A new body object is created for every call, so values set on one request never
            ' carry over into the next call made through this client.
            inValue.Body = New RalmeVan.QuadaRix.DeleteFolderRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.FolderName = FolderName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' Casting Me to the contract interface routes this call through the Advanced
            ' message-level method above, because that is the member implementing the interface.
            ' Both forms therefore reach the channel by a single path.
            Dim retVal As RalmeVan.QuadaRix.DeleteFolderResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteFolder(inValue)
            ' Only the result member of the body is handed back, and the message wrapper is
            ' discarded. A response arriving with no body would raise NullReferenceException at
            ' this line, since Body is read without a check.
            Return retVal.Body.DeleteFolderResult
        End Function
        
        ''' <summary>
        ''' Asynchronous twin of the message-level method. The task is the channel's own, returned
        ''' with no continuation or error handling added here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteFolderAsync(ByVal request As RalmeVan.QuadaRix.DeleteFolderRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteFolderResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteFolderAsync
            Return MyBase.Channel.DeleteFolderAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous overload, this returns a task of the full DeleteFolderResponse
        ''' rather than GeneralCommandReturnValues. After awaiting, the caller must read
        ''' Body.DeleteFolderResult itself.
        ''' </summary>
        Public Function DeleteFolderAsync(ByVal AuthToken As String, ByVal FolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteFolderResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteFolderRequest = New RalmeVan.QuadaRix.DeleteFolderRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteFolderRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.FolderName = FolderName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' The task is returned without Await, so the method finishes as soon as the request is
            ' built. Any exception thrown while the call is being started reaches the caller
            ' directly instead of through the task.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteFolderAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level resource data call. It follows the same forwarding rule as the other
        ''' Advanced members: one request message in, one response message out, with no inspection
        ''' in between.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ClientResourceData(ByVal request As RalmeVan.QuadaRix.ClientResourceDataRequest) As RalmeVan.QuadaRix.ClientResourceDataResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ClientResourceData
            Return MyBase.Channel.ClientResourceData(request)
        End Function
        
        ''' <summary>
        ''' Needs only the token and the client company code. The ClientResourceDataReturnValues
        ''' object is returned exactly as it sits in the response body.
        ''' </summary>
        Public Function ClientResourceData(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ClientResourceDataReturnValues
            Dim inValue As RalmeVan.QuadaRix.ClientResourceDataRequest = New RalmeVan.QuadaRix.ClientResourceDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.ClientResourceDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.ClientResourceDataResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ClientResourceData(inValue)
            Return retVal.Body.ClientResourceDataResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level resource data call. The channel task is returned as is, so
        ''' its completion and any fault belong to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ClientResourceDataAsync(ByVal request As RalmeVan.QuadaRix.ClientResourceDataRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ClientResourceDataResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ClientResourceDataAsync
            Return MyBase.Channel.ClientResourceDataAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the response task, not the ClientResourceDataReturnValues object. Await it and
        ''' read Body.ClientResourceDataResult to get the same value the synchronous overload gives.
        ''' </summary>
        Public Function ClientResourceDataAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ClientResourceDataResponse)
            Dim inValue As RalmeVan.QuadaRix.ClientResourceDataRequest = New RalmeVan.QuadaRix.ClientResourceDataRequest()
            inValue.Body = New RalmeVan.QuadaRix.ClientResourceDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ClientResourceDataAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level lookup of a single server's details, passed straight to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetServerDetailed(ByVal request As RalmeVan.QuadaRix.GetServerDetailedRequest) As RalmeVan.QuadaRix.GetServerDetailedResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetServerDetailed
            Return MyBase.Channel.GetServerDetailed(request)
        End Function
        
        ''' <summary>
        ''' Argument order is token, company code, then server name, and the async overload keeps
        ''' the same order. Switching a caller between the two forms needs no reordering. The result
        ''' is one ClientServer object, whereas GetClientServersBasic returns an array.
        ''' </summary>
        Public Function GetServerDetailed(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal servername As String) As RalmeVan.QuadaRix.ClientServer
            Dim inValue As RalmeVan.QuadaRix.GetServerDetailedRequest = New RalmeVan.QuadaRix.GetServerDetailedRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetServerDetailedRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.servername = servername
            Dim retVal As RalmeVan.QuadaRix.GetServerDetailedResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetServerDetailed(inValue)
            ' The ClientServer object is returned as received. If the body's result is Nothing,
            ' the caller gets Nothing and no exception is raised here.
            Return retVal.Body.GetServerDetailedResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level detail lookup, returning the channel's task directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetServerDetailedAsync(ByVal request As RalmeVan.QuadaRix.GetServerDetailedRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetServerDetailedResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetServerDetailedAsync
            Return MyBase.Channel.GetServerDetailedAsync(request)
        End Function
        
        ''' <summary>
        ''' Builds the same three-field body as the synchronous overload, but the caller gets the
        ''' whole GetServerDetailedResponse and must read its Body for the ClientServer.
        ''' </summary>
        Public Function GetServerDetailedAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal servername As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetServerDetailedResponse)
            Dim inValue As RalmeVan.QuadaRix.GetServerDetailedRequest = New RalmeVan.QuadaRix.GetServerDetailedRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetServerDetailedRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.servername = servername
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetServerDetailedAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level listing of a company's servers in basic form.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetClientServersBasic(ByVal request As RalmeVan.QuadaRix.GetClientServersBasicRequest) As RalmeVan.QuadaRix.GetClientServersBasicResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServersBasic
            Return MyBase.Channel.GetClientServersBasic(request)
        End Function
        
        ''' <summary>
        ''' Returns a ClientServerBasic() array straight from the body. Nothing here replaces a
        ''' missing result with an empty array, so callers should allow for Nothing as well as for
        ''' zero elements.
        ''' </summary>
        Public Function GetClientServersBasic(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.ClientServerBasic()
            Dim inValue As RalmeVan.QuadaRix.GetClientServersBasicRequest = New RalmeVan.QuadaRix.GetClientServersBasicRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServersBasicRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.GetClientServersBasicResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServersBasic(inValue)
            Return retVal.Body.GetClientServersBasicResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level basic server listing, forwarded without change.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetClientServersBasicAsync(ByVal request As RalmeVan.QuadaRix.GetClientServersBasicRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServersBasicResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServersBasicAsync
            Return MyBase.Channel.GetClientServersBasicAsync(request)
        End Function
        
        ''' <summary>
        ''' Two-field body, as in the synchronous form. The awaited response holds the array in
        ''' Body.GetClientServersBasicResult.
        ''' </summary>
        Public Function GetClientServersBasicAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServersBasicResponse)
            Dim inValue As RalmeVan.QuadaRix.GetClientServersBasicRequest = New RalmeVan.QuadaRix.GetClientServersBasicRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServersBasicRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServersBasicAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This implementing member has a different name from its public counterpart. As a result,
        ''' a call written as GetPlatformServers(x) can only reach the one-string overload below,
        ''' and code holding a request message reaches this member through the QuadaRixSoap
        ''' interface. The same naming applies to every operation here whose plain form takes the
        ''' token alone.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetPlatformServers(ByVal request As RalmeVan.QuadaRix.GetPlatformServersRequest) As RalmeVan.QuadaRix.GetPlatformServersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetPlatformServers
            ' Forwards the request message to the channel unchanged.
            Return MyBase.Channel.GetPlatformServers(request)
        End Function
        
        ''' <summary>
        ''' Token-only query. Unlike the client-scoped lookups above, the request carries no company
        ''' code, and the PlatformServer() array is returned as the service sent it.
        ''' </summary>
        Public Function GetPlatformServers(ByVal AuthToken As String) As RalmeVan.QuadaRix.PlatformServer()
            Dim inValue As RalmeVan.QuadaRix.GetPlatformServersRequest = New RalmeVan.QuadaRix.GetPlatformServersRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetPlatformServersRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetPlatformServersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetPlatformServers(inValue)
            Return retVal.Body.GetPlatformServersResult
        End Function
        
        ''' <summary>
        ''' Asynchronous member under the distinct name, forwarding to the channel's asynchronous
        ''' platform server query.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetPlatformServersAsync(ByVal request As RalmeVan.QuadaRix.GetPlatformServersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetPlatformServersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetPlatformServersAsync
            Return MyBase.Channel.GetPlatformServersAsync(request)
        End Function
        
        ''' <summary>
        ''' The returned task yields the full response, and the PlatformServer() array sits in
        ''' Body.GetPlatformServersResult.
        ''' </summary>
        Public Function GetPlatformServersAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetPlatformServersResponse)
            Dim inValue As RalmeVan.QuadaRix.GetPlatformServersRequest = New RalmeVan.QuadaRix.GetPlatformServersRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetPlatformServersRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetPlatformServersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level credential request, passed to the channel as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetClientServerConnectionCredentials(ByVal request As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest) As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServerConnectionCredentials
            Return MyBase.Channel.GetClientServerConnectionCredentials(request)
        End Function
        
        ''' <summary>
        ''' Five strings go into the body in the order token, server name, connecting user, company
        ''' code and requester. Because every parameter is a String, swapping two at the call site
        ''' still compiles and silently places each value in the wrong field.
        ''' </summary>
        Public Function GetClientServerConnectionCredentials(ByVal AuthToken As String, ByVal ClientServerName As String, ByVal ConnectingUser As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.ClientServerConnectionCredentialsReturnValues
            Dim inValue As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest = New RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientServerName = ClientServerName
            inValue.Body.ConnectingUser = ConnectingUser
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServerConnectionCredentials(inValue)
            ' The ClientServerConnectionCredentialsReturnValues object is handed back as received.
            ' This client stores no copy of it in any field.
            Return retVal.Body.GetClientServerConnectionCredentialsResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level credential request, returning the channel's task without
        ''' change.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetClientServerConnectionCredentialsAsync(ByVal request As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServerConnectionCredentialsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetClientServerConnectionCredentialsAsync
            Return MyBase.Channel.GetClientServerConnectionCredentialsAsync(request)
        End Function
        
        ''' <summary>
        ''' Same five-field body as the synchronous overload, in the same order. The caller reads
        ''' the result from Body.GetClientServerConnectionCredentialsResult after awaiting.
        ''' </summary>
        Public Function GetClientServerConnectionCredentialsAsync(ByVal AuthToken As String, ByVal ClientServerName As String, ByVal ConnectingUser As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetClientServerConnectionCredentialsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest = New RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetClientServerConnectionCredentialsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientServerName = ClientServerName
            inValue.Body.ConnectingUser = ConnectingUser
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetClientServerConnectionCredentialsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level virtual machine action, forwarded unchanged to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function RequestVirtualMachineAction(ByVal request As RalmeVan.QuadaRix.RequestVirtualMachineActionRequest) As RalmeVan.QuadaRix.RequestVirtualMachineActionResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.RequestVirtualMachineAction
            Return MyBase.Channel.RequestVirtualMachineAction(request)
        End Function
        
        ''' <summary>
        ''' Largest request in this client: nineteen arguments mixing String, Boolean and Integer
        ''' are copied one to one into the body. Boolean and Integer are value types, so passing
        ''' Nothing for one of them sets the body field to False or 0 rather than leaving it unset.
        ''' </summary>
        Public Function RequestVirtualMachineAction(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal VirtualMachineName As String, ByVal HyperVisorTemplateName As String, ByVal StorageType As String, ByVal ServerRole As String, ByVal MachineSizeType As String, ByVal Action As String, ByVal RequestedBy As String, ByVal DataDrive As Boolean, ByVal DataDriveSizeGB As Integer, ByVal DataDriveStorageType As String, ByVal WVDHostPoolName As String, ByVal WVDTenantName As String, ByVal NewServerQTY As Integer, ByVal EphemeralDisk As Boolean, ByVal Site As String, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            Dim inValue As RalmeVan.QuadaRix.RequestVirtualMachineActionRequest = New RalmeVan.QuadaRix.RequestVirtualMachineActionRequest()
            inValue.Body = New RalmeVan.QuadaRix.RequestVirtualMachineActionRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.VirtualMachineName = VirtualMachineName
            inValue.Body.HyperVisorTemplateName = HyperVisorTemplateName
            inValue.Body.StorageType = StorageType
            inValue.Body.ServerRole = ServerRole
            inValue.Body.MachineSizeType = MachineSizeType
            inValue.Body.Action = Action
            inValue.Body.RequestedBy = RequestedBy
            ' Data drive settings follow. DataDriveSizeGB and DataDriveStorageType are copied even
            ' when DataDrive is False, because no branch here skips them. For example, False with
            ' 128 still puts 128 in the body.
            inValue.Body.DataDrive = DataDrive
            inValue.Body.DataDriveSizeGB = DataDriveSizeGB
            inValue.Body.DataDriveStorageType = DataDriveStorageType
            inValue.Body.WVDHostPoolName = WVDHostPoolName
            inValue.Body.WVDTenantName = WVDTenantName
            ' NewServerQTY is copied as given. Zero or negative counts are not rejected on this
            ' side and are left for the service to handle.
            inValue.Body.NewServerQTY = NewServerQTY
            inValue.Body.EphemeralDisk = EphemeralDisk
            inValue.Body.Site = Site
            inValue.Body.SpotInstance = SpotInstance
            ' maxSpotCostPercent is copied whether or not SpotInstance is True, and no range check
            ' is made. A value of 150 therefore goes into the body as 150.
            inValue.Body.maxSpotCostPercent = maxSpotCostPercent
            Dim retVal As RalmeVan.QuadaRix.RequestVirtualMachineActionResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RequestVirtualMachineAction(inValue)
            ' The result has the same GeneralCommandReturnValues type that DeleteFolder returns,
            ' so code reading command outcomes can handle both operations alike.
            Return retVal.Body.RequestVirtualMachineActionResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level virtual machine action, returning the channel's task
        ''' directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function RequestVirtualMachineActionAsync(ByVal request As RalmeVan.QuadaRix.RequestVirtualMachineActionRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RequestVirtualMachineActionResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.RequestVirtualMachineActionAsync
            Return MyBase.Channel.RequestVirtualMachineActionAsync(request)
        End Function
        
        ''' <summary>
        ''' Copies the same nineteen fields as the synchronous overload. A body field added to one
        ''' overload but not the other would make the two forms send different requests for the same
        ''' arguments.
        ''' </summary>
        Public Function RequestVirtualMachineActionAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal VirtualMachineName As String, ByVal HyperVisorTemplateName As String, ByVal StorageType As String, ByVal ServerRole As String, ByVal MachineSizeType As String, ByVal Action As String, ByVal RequestedBy As String, ByVal DataDrive As Boolean, ByVal DataDriveSizeGB As Integer, ByVal DataDriveStorageType As String, ByVal WVDHostPoolName As String, ByVal WVDTenantName As String, ByVal NewServerQTY As Integer, ByVal EphemeralDisk As Boolean, ByVal Site As String, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.RequestVirtualMachineActionResponse)
            Dim inValue As RalmeVan.QuadaRix.RequestVirtualMachineActionRequest = New RalmeVan.QuadaRix.RequestVirtualMachineActionRequest()
            inValue.Body = New RalmeVan.QuadaRix.RequestVirtualMachineActionRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.VirtualMachineName = VirtualMachineName
            inValue.Body.HyperVisorTemplateName = HyperVisorTemplateName
            inValue.Body.StorageType = StorageType
            inValue.Body.ServerRole = ServerRole
            inValue.Body.MachineSizeType = MachineSizeType
            inValue.Body.Action = Action
            inValue.Body.RequestedBy = RequestedBy
            inValue.Body.DataDrive = DataDrive
            inValue.Body.DataDriveSizeGB = DataDriveSizeGB
            inValue.Body.DataDriveStorageType = DataDriveStorageType
            inValue.Body.WVDHostPoolName = WVDHostPoolName
            inValue.Body.WVDTenantName = WVDTenantName
            inValue.Body.NewServerQTY = NewServerQTY
            inValue.Body.EphemeralDisk = EphemeralDisk
            inValue.Body.Site = Site
            inValue.Body.SpotInstance = SpotInstance
            inValue.Body.maxSpotCostPercent = maxSpotCostPercent
            ' Returns the task of the full RequestVirtualMachineActionResponse. The command
            ' outcome is in Body.RequestVirtualMachineActionResult once the task completes.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).RequestVirtualMachineActionAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Distinct-named implementing member for the data center server listing. The plain name
        ''' GETAllDataCenterServers resolves only to the token-only overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETAllDataCenterServers(ByVal request As RalmeVan.QuadaRix.GETAllDataCenterServersRequest) As RalmeVan.QuadaRix.GETAllDataCenterServersResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETAllDataCenterServers
            Return MyBase.Channel.GETAllDataCenterServers(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other listings here, which return arrays of element types, this one returns
        ''' ArrayOfString. That is the same type ApplyNewRegistrationToken takes for its server
        ''' names.
        ''' </summary>
        Public Function GETAllDataCenterServers(ByVal AuthToken As String) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.GETAllDataCenterServersRequest = New RalmeVan.QuadaRix.GETAllDataCenterServersRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETAllDataCenterServersRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GETAllDataCenterServersResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETAllDataCenterServers(inValue)
            Return retVal.Body.GETAllDataCenterServersResult
        End Function
        
        ''' <summary>
        ''' Asynchronous distinct-named member, forwarding to the channel's data center server
        ''' listing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETAllDataCenterServersAsync(ByVal request As RalmeVan.QuadaRix.GETAllDataCenterServersRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETAllDataCenterServersResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETAllDataCenterServersAsync
            Return MyBase.Channel.GETAllDataCenterServersAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited response holds the ArrayOfString in Body.GETAllDataCenterServersResult.
        ''' </summary>
        Public Function GETAllDataCenterServersAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETAllDataCenterServersResponse)
            Dim inValue As RalmeVan.QuadaRix.GETAllDataCenterServersRequest = New RalmeVan.QuadaRix.GETAllDataCenterServersRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETAllDataCenterServersRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETAllDataCenterServersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Distinct-named implementing member for the staging listing, following the same naming
        ''' rule as the other token-only operations.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETServersInStaging(ByVal request As RalmeVan.QuadaRix.GETServersInStagingRequest) As RalmeVan.QuadaRix.GETServersInStagingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServersInStaging
            Return MyBase.Channel.GETServersInStaging(request)
        End Function
        
        ''' <summary>
        ''' Token-only query returning StagedServer(). As with the other token-only calls, the
        ''' request has no company scope and the array is returned without filtering.
        ''' </summary>
        Public Function GETServersInStaging(ByVal AuthToken As String) As RalmeVan.QuadaRix.StagedServer()
            Dim inValue As RalmeVan.QuadaRix.GETServersInStagingRequest = New RalmeVan.QuadaRix.GETServersInStagingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServersInStagingRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GETServersInStagingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServersInStaging(inValue)
            Return retVal.Body.GETServersInStagingResult
        End Function
        
        ''' <summary>
        ''' Asynchronous distinct-named member, returning the channel's task unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GETServersInStagingAsync(ByVal request As RalmeVan.QuadaRix.GETServersInStagingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServersInStagingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GETServersInStagingAsync
            Return MyBase.Channel.GETServersInStagingAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller gets the whole GETServersInStagingResponse and reads the StagedServer() array
        ''' from its Body.
        ''' </summary>
        Public Function GETServersInStagingAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GETServersInStagingResponse)
            Dim inValue As RalmeVan.QuadaRix.GETServersInStagingRequest = New RalmeVan.QuadaRix.GETServersInStagingRequest()
            inValue.Body = New RalmeVan.QuadaRix.GETServersInStagingRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GETServersInStagingAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level time zone change, forwarded to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function SetServerTimeZone(ByVal request As RalmeVan.QuadaRix.SetServerTimeZoneRequest) As RalmeVan.QuadaRix.SetServerTimeZoneResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.SetServerTimeZone
            Return MyBase.Channel.SetServerTimeZone(request)
        End Function
        
        ''' <summary>
        ''' The TimeZone string goes into the body exactly as given, with no format check or
        ''' conversion on this side. The Boolean result is read from the response body.
        ''' </summary>
        Public Function SetServerTimeZone(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal TimeZone As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.SetServerTimeZoneRequest = New RalmeVan.QuadaRix.SetServerTimeZoneRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetServerTimeZoneRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.TimeZone = TimeZone
            Dim retVal As RalmeVan.QuadaRix.SetServerTimeZoneResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetServerTimeZone(inValue)
            Return retVal.Body.SetServerTimeZoneResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level time zone change, forwarded without change.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function SetServerTimeZoneAsync(ByVal request As RalmeVan.QuadaRix.SetServerTimeZoneRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetServerTimeZoneResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.SetServerTimeZoneAsync
            Return MyBase.Channel.SetServerTimeZoneAsync(request)
        End Function
        
        ''' <summary>
        ''' Four-field body as in the synchronous overload. The Boolean outcome is
        ''' Body.SetServerTimeZoneResult on the awaited response.
        ''' </summary>
        Public Function SetServerTimeZoneAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal TimeZone As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetServerTimeZoneResponse)
            Dim inValue As RalmeVan.QuadaRix.SetServerTimeZoneRequest = New RalmeVan.QuadaRix.SetServerTimeZoneRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetServerTimeZoneRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.TimeZone = TimeZone
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetServerTimeZoneAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level remote desktop connection setting, forwarded to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureNewRDPConnections(ByVal request As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest) As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureNewRDPConnections
            Return MyBase.Channel.ConfigureNewRDPConnections(request)
        End Function
        
        ''' <summary>
        ''' Enabled and WVD are independent flags copied as given, so all four True/False
        ''' combinations produce a request. The String result is returned without parsing or
        ''' checking.
        ''' </summary>
        Public Function ConfigureNewRDPConnections(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal Enabled As Boolean, ByVal WVD As Boolean, ByVal RequestedBy As String) As String
            Dim inValue As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest = New RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.Enabled = Enabled
            inValue.Body.WVD = WVD
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureNewRDPConnections(inValue)
            Return retVal.Body.ConfigureNewRDPConnectionsResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level remote desktop setting, returning the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureNewRDPConnectionsAsync(ByVal request As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureNewRDPConnectionsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureNewRDPConnectionsAsync
            Return MyBase.Channel.ConfigureNewRDPConnectionsAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller gets the full ConfigureNewRDPConnectionsResponse, and the String result sits
        ''' in Body.ConfigureNewRDPConnectionsResult.
        ''' </summary>
        Public Function ConfigureNewRDPConnectionsAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal Enabled As Boolean, ByVal WVD As Boolean, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureNewRDPConnectionsResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest = New RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureNewRDPConnectionsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.Enabled = Enabled
            inValue.Body.WVD = WVD
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureNewRDPConnectionsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level host pool migration, forwarded unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function MigrateWVDv1ResourcePool(ByVal request As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest) As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.MigrateWVDv1ResourcePool
            Return MyBase.Channel.MigrateWVDv1ResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Takes only the token and two pool names, with no company code or requester. The first
        ''' name goes to v1HostPoolName and the second to v2HostPoolName. Both are Strings, so
        ''' swapping them at the call site compiles and sends each name in the other's field.
        ''' </summary>
        Public Function MigrateWVDv1ResourcePool(ByVal AuthToken As String, ByVal v1HostPoolName As String, ByVal v2HostPoolName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest = New RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.v1HostPoolName = v1HostPoolName
            inValue.Body.v2HostPoolName = v2HostPoolName
            Dim retVal As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).MigrateWVDv1ResourcePool(inValue)
            ' The Boolean in the body is the only outcome returned. Errors raised as faults
            ' propagate instead of turning into False here.
            Return retVal.Body.MigrateWVDv1ResourcePoolResult
        End Function
        
        ''' <summary>
        ''' Asynchronous message-level migration, returning the channel's task directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function MigrateWVDv1ResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.MigrateWVDv1ResourcePoolAsync
            Return MyBase.Channel.MigrateWVDv1ResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Same two-name body as the synchronous form. The Boolean outcome is read from
        ''' Body.MigrateWVDv1ResourcePoolResult after awaiting.
        ''' </summary>
        Public Function MigrateWVDv1ResourcePoolAsync(ByVal AuthToken As String, ByVal v1HostPoolName As String, ByVal v2HostPoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest = New RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.MigrateWVDv1ResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.v1HostPoolName = v1HostPoolName
            inValue.Body.v2HostPoolName = v2HostPoolName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).MigrateWVDv1ResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level registration token request, forwarded to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ApplyNewRegistrationToken(ByVal request As RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest) As RalmeVan.QuadaRix.ApplyNewRegistrationTokenResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ApplyNewRegistrationToken
            Return MyBase.Channel.ApplyNewRegistrationToken(request)
        End Function
        
        ''' <summary>
        ''' One request carries both the list of server names and a single registrationToken string,
        ''' so every listed server is paired with the same token in the body. The String result is
        ''' returned unparsed.
        ''' </summary>
        Public Function ApplyNewRegistrationToken(ByVal AuthToken As String, ByVal serverNames As RalmeVan.QuadaRix.ArrayOfString, ByVal registrationToken As String) As String
            Dim inValue As RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest = New RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest()
            inValue.Body = New RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.serverNames = serverNames
            inValue.Body.registrationToken = registrationToken
            Dim retVal As RalmeVan.QuadaRix.ApplyNewRegistrationTokenResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ApplyNewRegistrationToken(inValue)
            Return retVal.Body.ApplyNewRegistrationTokenResult
        End Function
        
        ''' <summary>
        ''' Declared Public explicitly, unlike its neighbours. In a VB class, a Function with no
        ''' access modifier is Public anyway, so this member is no more reachable than the other
        ''' message-level forms.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function ApplyNewRegistrationTokenAsync(ByVal request As RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ApplyNewRegistrationTokenResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ApplyNewRegistrationTokenAsync
            Return MyBase.Channel.ApplyNewRegistrationTokenAsync(request)
        End Function
        
        ''' <summary>
        ''' Three-field body as in the synchronous overload. The caller reads
        ''' Body.ApplyNewRegistrationTokenResult from the awaited response.
        ''' </summary>
        Public Function ApplyNewRegistrationTokenAsync(ByVal AuthToken As String, ByVal serverNames As RalmeVan.QuadaRix.ArrayOfString, ByVal registrationToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ApplyNewRegistrationTokenResponse)
            Dim inValue As RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest = New RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequest()
            inValue.Body = New RalmeVan.QuadaRix.ApplyNewRegistrationTokenRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.serverNames = serverNames
            inValue.Body.registrationToken = registrationToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ApplyNewRegistrationTokenAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Distinct-named implementing member for the template listing, following the token-only
        ''' naming rule described above.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorTemplates(ByVal request As RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest) As RalmeVan.QuadaRix.ListHyperVisorTemplatesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorTemplates
            Return MyBase.Channel.ListHyperVisorTemplates(request)
        End Function
        
        ''' <summary>
        ''' Token-only listing that returns the HyperVisorTemplate() array as received, with no
        ''' sorting, filtering or caching in this client.
        ''' </summary>
        Public Function ListHyperVisorTemplates(ByVal AuthToken As String) As RalmeVan.QuadaRix.HyperVisorTemplate()
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest = New RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorTemplatesRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.ListHyperVisorTemplatesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorTemplates(inValue)
            Return retVal.Body.ListHyperVisorTemplatesResult
        End Function
        
        ''' <summary>
        ''' Asynchronous distinct-named member, forwarding to the channel's template listing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorTemplatesAsync(ByVal request As RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorTemplatesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorTemplatesAsync
            Return MyBase.Channel.ListHyperVisorTemplatesAsync(request)
        End Function
        
        ''' <summary>
        ''' The awaited response holds the template array in Body.ListHyperVisorTemplatesResult.
        ''' </summary>
        Public Function ListHyperVisorTemplatesAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorTemplatesResponse)
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest = New RalmeVan.QuadaRix.ListHyperVisorTemplatesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorTemplatesRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorTemplatesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Distinct-named implementing member for the size type listing, forwarded unchanged to the
        ''' channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSizeTypes(ByVal request As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest) As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorVirtualMachineSizeTypes
            Return MyBase.Channel.ListHyperVisorVirtualMachineSizeTypes(request)
        End Function
        
        ''' <summary>
        ''' Token-only listing that returns HyperVisorVirtualMachineSizeType() from the body. A
        ''' fresh request is built on each call, so every call asks the service again.
        ''' </summary>
        Public Function ListHyperVisorVirtualMachineSizeTypes(ByVal AuthToken As String) As RalmeVan.QuadaRix.HyperVisorVirtualMachineSizeType()
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorVirtualMachineSizeTypes(inValue)
            Return retVal.Body.ListHyperVisorVirtualMachineSizeTypesResult
        End Function
        
        ''' <summary>
        ''' Asynchronous distinct-named member, returning the channel's task for the size type
        ''' listing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSizeTypesAsync(ByVal request As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorVirtualMachineSizeTypesAsync
            Return MyBase.Channel.ListHyperVisorVirtualMachineSizeTypesAsync(request)
        End Function
        
        ''' <summary>
        ''' The caller awaits the full response and reads the size type array from
        ''' Body.ListHyperVisorVirtualMachineSizeTypesResult.
        ''' </summary>
        Public Function ListHyperVisorVirtualMachineSizeTypesAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesResponse)
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSizeTypesRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorVirtualMachineSizeTypesAsync(inValue)
        End Function
        
    End Class
    
End Namespace
