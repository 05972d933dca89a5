Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        
        ''' <summary>
        ''' This explicit implementation of the contract member hands the wrapped request,
        ''' unchanged, to MyBase.Channel. That is the proxy ClientBase builds for the contract, and
        ''' it serialises the message and makes the network call. The EditorBrowsable attribute
        ''' keeps these plumbing methods out of ordinary IntelliSense lists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_InsertIntoQueue(ByVal request As RalmeVan.QuadaRix.InsertIntoQueueRequest) As RalmeVan.QuadaRix.InsertIntoQueueResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.InsertIntoQueue
            Return MyBase.Channel.InsertIntoQueue(request)
        End Function
        
        ''' <summary>
        ''' Copies seven arguments into an InsertIntoQueueRequestBody and sends it on the blocking
        ''' path. Because this is a Sub, the reply is received but nothing from it reaches the
        ''' caller, so a failure can surface only as an exception thrown by the channel call.
        ''' </summary>
        Public Sub InsertIntoQueue(ByVal CompanyCode As String, ByVal QueueType As String, ByVal PartnerId As Integer, ByVal Data As String, ByVal Priority As Integer, ByVal RequestedFrom As String, ByVal RequestedBy As String)
            Dim inValue As RalmeVan.QuadaRix.InsertIntoQueueRequest = New RalmeVan.QuadaRix.InsertIntoQueueRequest()
            inValue.Body = New RalmeVan.QuadaRix.InsertIntoQueueRequestBody()
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.QueueType = QueueType
            inValue.Body.PartnerId = PartnerId
            inValue.Body.Data = Data
            inValue.Body.Priority = Priority
            inValue.Body.RequestedFrom = RequestedFrom
            inValue.Body.RequestedBy = RequestedBy
            ' Casting Me to the contract interface routes the call through the explicit
            ' implementation above, not back into this overload. That implementation puts the
            ' request on the channel.
            Dim retVal As RalmeVan.QuadaRix.InsertIntoQueueResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).InsertIntoQueue(inValue)
        End Sub
        
        ''' <summary>
        ''' This is the Task form of the same operation, and it only forwards to the channel's Task
        ''' method. Callers who want it supply an InsertIntoQueueRequest they have built themselves.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_InsertIntoQueueAsync(ByVal request As RalmeVan.QuadaRix.InsertIntoQueueRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.InsertIntoQueueResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.InsertIntoQueueAsync
            Return MyBase.Channel.InsertIntoQueueAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_AddWVDSessionHostServer(ByVal request As RalmeVan.QuadaRix.AddWVDSessionHostServerRequest) As RalmeVan.QuadaRix.AddWVDSessionHostServerResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.AddWVDSessionHostServer
            ' Like every member of this form, it neither inspects nor alters the request.
            ' Serialisation, transport and fault handling all happen inside the channel.
            Return MyBase.Channel.AddWVDSessionHostServer(request)
        End Function
        
        ''' <summary>
        ''' Copies eleven arguments one to one into the request body, sends it on the blocking path
        ''' and returns the Integer found in AddWVDSessionHostServerResult. Order matters:
        ''' neighbouring parameters share types, so swapping CpuCores and MemoryMB still compiles
        ''' but sends the wrong values.
        ''' </summary>
        Public Function AddWVDSessionHostServer(ByVal CompanyCode As String, ByVal PartnerId As Integer, ByVal TenantName As String, ByVal HostPoolName As String, ByVal ServerName As String, ByVal Location As String, ByVal StorageType As String, ByVal CpuCores As Integer, ByVal MemoryMB As Integer, ByVal TenantLocation As String, ByVal Zone As String) As Integer
            Dim inValue As RalmeVan.QuadaRix.AddWVDSessionHostServerRequest = New RalmeVan.QuadaRix.AddWVDSessionHostServerRequest()
            inValue.Body = New RalmeVan.QuadaRix.AddWVDSessionHostServerRequestBody()
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.PartnerId = PartnerId
            inValue.Body.TenantName = TenantName
            inValue.Body.HostPoolName = HostPoolName
            inValue.Body.ServerName = ServerName
            inValue.Body.Location = Location
            inValue.Body.StorageType = StorageType
            inValue.Body.CpuCores = CpuCores
            inValue.Body.MemoryMB = MemoryMB
            inValue.Body.TenantLocation = TenantLocation
            inValue.Body.Zone = Zone
            Dim retVal As RalmeVan.QuadaRix.AddWVDSessionHostServerResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).AddWVDSessionHostServer(inValue)
            ' The result is read from retVal.Body, so the response must carry a body. The Integer
            ' is handed back exactly as the service produced it, with no check here.
            Return retVal.Body.AddWVDSessionHostServerResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_AddWVDSessionHostServerAsync(ByVal request As RalmeVan.QuadaRix.AddWVDSessionHostServerRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.AddWVDSessionHostServerResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.AddWVDSessionHostServerAsync
            Return MyBase.Channel.AddWVDSessionHostServerAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetADUserFirstNameInitialLastName(ByVal request As RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameRequest) As RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetADUserFirstNameInitialLastName
            Return MyBase.Channel.GetADUserFirstNameInitialLastName(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other flat overloads, this returns a Task(Of String) rather than the String,
        ''' so callers must await it or read Result. inValue is filled on the calling thread before
        ''' Task.Run, so the worker only sends it. An exception from the channel is stored in the
        ''' returned Task and rethrown where it is awaited.
        ''' </summary>
        Public Function GetADUserFirstNameInitialLastName(ByVal AuthToken As String, ByVal Username As String) As System.Threading.Tasks.Task(Of String)
            Dim inValue As RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameRequest = New RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            ' Callers await this one. It runs the blocking operation on a worker rather than the
            ' contract's Task form, because Mono's WCF client does not pair a Task-returning method
            ' with its blocking twin and expects a differently named reply for it.
            Return System.Threading.Tasks.Task.Run(Function()
                ' This runs on a thread-pool thread and blocks it for the whole round trip. The
                ' lambda captures Me and inValue, so the client has to stay usable until the Task
                ' finishes.
                Dim retVal As RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetADUserFirstNameInitialLastName(inValue)
                Return retVal.Body.GetADUserFirstNameInitialLastNameResult
            End Function)
        End Function
        
        ''' <summary>
        ''' This is the contract's own Task form of the operation. The flat overload above does not
        ''' call it; it uses the blocking member on a worker instead.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetADUserFirstNameInitialLastNameAsync(ByVal request As RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetADUserFirstNameInitialLastNameResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetADUserFirstNameInitialLastNameAsync
            Return MyBase.Channel.GetADUserFirstNameInitialLastNameAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PowerOFFVM(ByVal request As RalmeVan.QuadaRix.PowerOFFVMRequest) As RalmeVan.QuadaRix.PowerOFFVMResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PowerOFFVM
            Return MyBase.Channel.PowerOFFVM(request)
        End Function
        
        ''' <summary>
        ''' Sends the token, company code and VM name on the blocking path and returns the Boolean
        ''' from PowerOFFVMResult. The caller's thread waits for the reply.
        ''' </summary>
        Public Function PowerOFFVM(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal VMName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PowerOFFVMRequest = New RalmeVan.QuadaRix.PowerOFFVMRequest()
            inValue.Body = New RalmeVan.QuadaRix.PowerOFFVMRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.VMName = VMName
            ' A SOAP fault or transport error surfaces here as an exception from the channel, not
            ' as a False return. False reaches the caller only when the service itself sends it.
            Dim retVal As RalmeVan.QuadaRix.PowerOFFVMResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PowerOFFVM(inValue)
            Return retVal.Body.PowerOFFVMResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PowerOFFVMAsync(ByVal request As RalmeVan.QuadaRix.PowerOFFVMRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PowerOFFVMResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PowerOFFVMAsync
            Return MyBase.Channel.PowerOFFVMAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_DeleteVM(ByVal request As RalmeVan.QuadaRix.DeleteVMRequest) As RalmeVan.QuadaRix.DeleteVMResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteVM
            Return MyBase.Channel.DeleteVM(request)
        End Function
        
        ''' <summary>
        ''' Mirrors PowerOFFVM field for field; only the request and response types differ, and with
        ''' them the Action sent. That makes the two easy to confuse when editing. Returns
        ''' DeleteVMResult as given.
        ''' </summary>
        Public Function DeleteVM(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal VMName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DeleteVMRequest = New RalmeVan.QuadaRix.DeleteVMRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteVMRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.VMName = VMName
            Dim retVal As RalmeVan.QuadaRix.DeleteVMResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteVM(inValue)
            Return retVal.Body.DeleteVMResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_DeleteVMAsync(ByVal request As RalmeVan.QuadaRix.DeleteVMRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteVMResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteVMAsync
            Return MyBase.Channel.DeleteVMAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PerformLiveScalingServerSpinup(ByVal request As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupRequest) As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PerformLiveScalingServerSpinup
            Return MyBase.Channel.PerformLiveScalingServerSpinup(request)
        End Function
        
        ''' <summary>
        ''' Needs only a token and a company code, and returns PerformLiveScalingServerSpinupResult
        ''' after a blocking round trip.
        ''' </summary>
        Public Function PerformLiveScalingServerSpinup(ByVal AuthToken As String, ByVal CompanyCode As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupRequest = New RalmeVan.QuadaRix.PerformLiveScalingServerSpinupRequest()
            inValue.Body = New RalmeVan.QuadaRix.PerformLiveScalingServerSpinupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PerformLiveScalingServerSpinup(inValue)
            Return retVal.Body.PerformLiveScalingServerSpinupResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PerformLiveScalingServerSpinupAsync(ByVal request As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PerformLiveScalingServerSpinupResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PerformLiveScalingServerSpinupAsync
            Return MyBase.Channel.PerformLiveScalingServerSpinupAsync(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PerformLiveScalingServerSpinupSAN(ByVal request As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANRequest) As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PerformLiveScalingServerSpinupSAN
            Return MyBase.Channel.PerformLiveScalingServerSpinupSAN(request)
        End Function
        
        ''' <summary>
        ''' The same as the call above plus ResourcePoolName, but sent as the SAN operation with its
        ''' own message types. The Boolean comes from PerformLiveScalingServerSpinupSANResult.
        ''' </summary>
        Public Function PerformLiveScalingServerSpinupSAN(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANRequest = New RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANRequest()
            inValue.Body = New RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Dim retVal As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PerformLiveScalingServerSpinupSAN(inValue)
            Return retVal.Body.PerformLiveScalingServerSpinupSANResult
        End Function
        
        ''' <summary>
        ''' This last Task form passes the request straight to the channel, as every other Async
        ''' member here does, and has no flat overload of its own.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_PerformLiveScalingServerSpinupSANAsync(ByVal request As RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PerformLiveScalingServerSpinupSANResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PerformLiveScalingServerSpinupSANAsync
            Return MyBase.Channel.PerformLiveScalingServerSpinupSANAsync(request)
        End Function
    End Class
End Namespace
