Namespace QuadaRix
    
    Partial Public Interface QuadaRixSoap
        
        ''' <summary>
        ''' The Action URI is what a SOAP message for this operation carries to name it. The server
        ''' must expect the same string, so changing it on this side alone breaks the call.
        ''' ReplyAction "*" lets the client accept the reply without matching its action header.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/InsertIntoQueue", ReplyAction:="*")>  _
        Function InsertIntoQueue(ByVal request As InsertIntoQueueRequest) As InsertIntoQueueResponse
        
        ''' <summary>
        ''' This shares the Action of the blocking form above. WCF treats a Task-returning method
        ''' with an Async suffix and the same action as the asynchronous face of one operation, so
        ''' the pair describes a single service call, not two.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/InsertIntoQueue", ReplyAction:="*")>  _
        Function InsertIntoQueueAsync(ByVal request As InsertIntoQueueRequest) As System.Threading.Tasks.Task(Of InsertIntoQueueResponse)
        
        ''' <summary>
        ''' The same pattern holds for every pair here. Request and response are wrapper types, and
        ''' the Action string is what links them to the server operation, so it must stay identical
        ''' in the blocking and Task forms.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AddWVDSessionHostServer", ReplyAction:="*")>  _
        Function AddWVDSessionHostServer(ByVal request As AddWVDSessionHostServerRequest) As AddWVDSessionHostServerResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/AddWVDSessionHostServer", ReplyAction:="*")>  _
        Function AddWVDSessionHostServerAsync(ByVal request As AddWVDSessionHostServerRequest) As System.Threading.Tasks.Task(Of AddWVDSessionHostServerResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetADUserFirstNameInitialLastName", ReplyAction:="*")>  _
        Function GetADUserFirstNameInitialLastName(ByVal request As GetADUserFirstNameInitialLastNameRequest) As GetADUserFirstNameInitialLastNameResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/GetADUserFirstNameInitialLastName", ReplyAction:="*")>  _
        Function GetADUserFirstNameInitialLastNameAsync(ByVal request As GetADUserFirstNameInitialLastNameRequest) As System.Threading.Tasks.Task(Of GetADUserFirstNameInitialLastNameResponse)
        
        ''' <summary>
        ''' PowerOFFVM and DeleteVM are kept apart only by their Action strings and message types,
        ''' so copying one declaration to make the other needs both to be changed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PowerOFFVM", ReplyAction:="*")>  _
        Function PowerOFFVM(ByVal request As PowerOFFVMRequest) As PowerOFFVMResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PowerOFFVM", ReplyAction:="*")>  _
        Function PowerOFFVMAsync(ByVal request As PowerOFFVMRequest) As System.Threading.Tasks.Task(Of PowerOFFVMResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteVM", ReplyAction:="*")>  _
        Function DeleteVM(ByVal request As DeleteVMRequest) As DeleteVMResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/DeleteVM", ReplyAction:="*")>  _
        Function DeleteVMAsync(ByVal request As DeleteVMRequest) As System.Threading.Tasks.Task(Of DeleteVMResponse)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PerformLiveScalingServerSpinup", ReplyAction:="*")>  _
        Function PerformLiveScalingServerSpinup(ByVal request As PerformLiveScalingServerSpinupRequest) As PerformLiveScalingServerSpinupResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PerformLiveScalingServerSpinup", ReplyAction:="*")>  _
        Function PerformLiveScalingServerSpinupAsync(ByVal request As PerformLiveScalingServerSpinupRequest) As System.Threading.Tasks.Task(Of PerformLiveScalingServerSpinupResponse)
        
        ''' <summary>
        ''' The SAN variant has its own Action and its own message types. The server therefore sees
        ''' it as an operation separate from PerformLiveScalingServerSpinup, even though the names
        ''' share a prefix.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PerformLiveScalingServerSpinupSAN", ReplyAction:="*")>  _
        Function PerformLiveScalingServerSpinupSAN(ByVal request As PerformLiveScalingServerSpinupSANRequest) As PerformLiveScalingServerSpinupSANResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://quadaRix.service.example/PerformLiveScalingServerSpinupSAN", ReplyAction:="*")>  _
        Function PerformLiveScalingServerSpinupSANAsync(ByVal request As PerformLiveScalingServerSpinupSANRequest) As System.Threading.Tasks.Task(Of PerformLiveScalingServerSpinupSANResponse)
    End Interface
End Namespace
