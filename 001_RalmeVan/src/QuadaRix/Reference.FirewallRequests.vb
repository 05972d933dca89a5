' Request bodies for a remote service, each a plain class whose public fields are serialized as a
' data contract in the order set by each member's Order value. Every class puts the caller's
' AuthToken first at Order 0, followed by the values that one operation needs. The operations
' include setting a processing status, reading data center logs, managing client firewall rules,
' listing client server addresses and checking an application icon path. Callers either use the
' full constructor or call the parameterless one and assign fields afterwards. The classes hold no
' logic or shared state, so the order of calls does not matter.
Namespace QuadaRix
    
    ''' <summary>
    ''' The debugger steps over this class's members, and editors may hide it from member lists. The
    ''' DataContract attribute gives it the XML namespace used when it is serialized.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class SetProcessingStatusRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing token is left out of the message entirely rather
        ''' than written as an empty or nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' StatusThread and Status have no EmitDefaultValue setting, so they are always written,
        ''' even when they still hold their type's default value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public StatusThread As RalmeVan.QuadaRix.StatusThread
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Status As RalmeVan.QuadaRix.Status
        
        ''' <summary>
        ''' RequestedBy is omitted from the message when it is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RequestedBy As String
        
        ''' <summary>
        ''' All fields keep their defaults: strings are Nothing, and StatusThread and Status hold
        ''' their types' defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are copied to the fields as given, with no validation.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal StatusThread As StatusThread, ByVal Status As Status, ByVal RequestedBy As String)
            MyBase.New
            ' The Me. qualifier is required because each parameter has the same name as its field;
            ' without it the parameter would be assigned to itself.
            Me.AuthToken = AuthToken
            Me.StatusThread = StatusThread
            Me.Status = Status
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetDataCenterLogsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Date fields are always serialized. If StartDate is never set, it goes out as the Date
        ''' default, midnight on 1/1/0001.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public StartDate As Date
        
        ''' <summary>
        ''' Nothing here checks that EndDate is on or after StartDate. A reversed range is sent as
        ''' it is.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public EndDate As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The dates are stored unchanged, including their Kind, so how they serialize depends on
        ''' what the caller passed in.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal StartDate As Date, ByVal EndDate As Date)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.StartDate = StartDate
            Me.EndDate = EndDate
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetDataCenterLogDetailRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' LogID is a string and is not parsed here. If it is Nothing, it is left out of the
        ''' message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public LogID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal LogID As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.LogID = LogID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ListClientFirewallRulesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' ClientCompanyCode selects whose rules are listed. When Nothing, only the token is sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class CreateClientFirewallRuleRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Each rule field uses EmitDefaultValue false. A rule built with some fields left as
        ''' Nothing is therefore serialized with fewer elements, not with empty ones.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RuleName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public AllowFromIP As String
        
        ''' <summary>
        ''' Port type and port are both plain strings, so a value such as "3389" is passed through
        ''' without being checked as a number.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public AllowToPortType As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public AllowToPort As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public AllowToIP As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' All seven parameters are String, so passing arguments out of order still compiles. For
        ''' example, swapping AllowFromIP and AllowToIP sends a rule with its source and target
        ''' reversed. Pass them in the same order as the Order values 0 to 6.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String, ByVal AllowFromIP As String, ByVal AllowToPortType As String, ByVal AllowToPort As String, ByVal AllowToIP As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RuleName = RuleName
            Me.AllowFromIP = AllowFromIP
            Me.AllowToPortType = AllowToPortType
            Me.AllowToPort = AllowToPort
            Me.AllowToIP = AllowToIP
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class DeleteClientFirewallRuleRequestBody
        
        ''' <summary>
        ''' The token is again first, at Order 0, matching the other request bodies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Only the company code and the rule name identify the rule to delete. No IP or port
        ''' fields are sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RuleName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The constructor assigns its three strings in the same order as their Order values.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal RuleName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RuleName = RuleName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetClientServerIPAddressesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' ClientCompanyCode is omitted when Nothing, so the message then carries only the token.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ValidateApplicationIconPathRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' In this class ApplicationIconPath is at Order 1 and ClientCompanyCode at Order 2. This
        ''' is the reverse of the other bodies, where the company code comes second.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ApplicationIconPath As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The constructor takes the path before the company code, matching the Order values. Both
        ''' are strings, so swapped arguments compile without error.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ApplicationIconPath = ApplicationIconPath
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
End Namespace
