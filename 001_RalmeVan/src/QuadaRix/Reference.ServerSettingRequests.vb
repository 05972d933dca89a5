' Declares the request-body data contracts that carry arguments to a remote service's
' server-setting, connection, pool-migration and registration-token operations. Each class pairs
' public fields with serialization attributes, and the Order values fix the sequence of elements
' in the serialized message. The constructors only copy arguments into fields, so a caller fills a
' body and a service client serializes it. All members belong to one XML namespace, and none of
' the classes shares state.
Namespace QuadaRix
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members, and EditorBrowsable Advanced
    ''' hides the type from default IntelliSense lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class SetServerTimeZoneRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a field left Nothing is left out of the message rather than
        ''' sent as an empty or nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public TimeZone As String
        
        ''' <summary>
        ''' Leaves every field Nothing, so a body sent without assignments serializes with no child
        ''' elements at all.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The Me qualifier is required because each parameter shadows the field of the same name;
        ''' without it the assignments would write to the parameters.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal TimeZone As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.TimeZone = TimeZone
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ConfigureNewRDPConnectionsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' A Boolean cannot be Nothing and this field has no EmitDefaultValue false, so False is
        ''' written explicitly instead of being dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Enabled As Boolean
        
        ''' <summary>
        ''' Serialized at position 4, after Enabled and before RequestedBy; changing Order changes
        ''' the element sequence the receiver expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public WVD As Boolean
        
        ''' <summary>
        ''' Omitted from the message when Nothing, unlike the two Boolean fields before it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal Enabled As Boolean, ByVal WVD As Boolean, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.Enabled = Enabled
            Me.WVD = WVD
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class MigrateWVDv1ResourcePoolRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Both pool names are sent only when set; a Nothing name disappears from the message
        ''' instead of arriving as empty text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public v1HostPoolName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public v2HostPoolName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal v1HostPoolName As String, ByVal v2HostPoolName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.v1HostPoolName = v1HostPoolName
            Me.v2HostPoolName = v2HostPoolName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ApplyNewRegistrationTokenRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' When this is Nothing, the whole server list element is left out, not sent as an empty
        ''' list.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public serverNames As ArrayOfString
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public registrationToken As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments map straight onto fields without checks, so Nothing or empty values pass
        ''' through to the message unchanged.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal serverNames As ArrayOfString, ByVal registrationToken As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.serverNames = serverNames
            Me.registrationToken = registrationToken
        End Sub
    End Class
    
End Namespace
