' Defines the request bodies a WCF client sends for user-status, tech-user and security-group
' calls. Each class is a data contract whose public fields become XML elements in the sequence set
' by their Order values. Any field left as Nothing is dropped from the message, because
' EmitDefaultValue is false. Each class has an empty constructor and one that sets every field in
' one call. The classes share no state and need no call order, and being partial they may gain
' members declared elsewhere under the same class name.
Option Strict On
Option Explicit On


Namespace QuadaRix
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class GetDetailedUserConnectionStatusesRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        ''' <summary>
        ''' Leaves both fields Nothing, so the body serializes with no child elements until the
        ''' fields are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameters follow the Order values, 0 then 1. Both are String, so passing them swapped
        ''' compiles and would send the token in the CompanyCode element.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String)
            MyBase.New
            ' Me. is required because each parameter has the same name as its field and shadows
            ' it; without it the parameter would be assigned to itself and the field would stay
            ' Nothing.
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class DisableTechUserRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Username As String
        
        ''' <summary>
        ''' Suits callers that fill AuthToken and Username one at a time after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Username has Order 1, so it follows AuthToken in the serialized body; callers must keep
        ''' this argument order, since both are String.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal Username As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.Username = Username
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class ListSecurityGroupsRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Empty body; an unset field is omitted rather than sent as an empty element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The element name comes from the field name, so this body sends ClientCompanyCode where
        ''' the user-status body sends CompanyCode; renaming either field changes what the service
        ''' receives.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class GetSecurityGroupsRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public GroupName As String
        
        ''' <summary>
        ''' Fields start as Nothing; any left unset are simply absent from the request.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes three positional strings. For example, New(token, "ABC", Nothing) leaves GroupName
        ''' Nothing, so no GroupName element is written at all rather than an empty one.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal GroupName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.GroupName = GroupName
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class UpdateSecurityGroupRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Members As ArrayOfString
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public SecurityGroup As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        ''' <summary>
        ''' Members is an ArrayOfString and, like the strings, starts as Nothing and is omitted
        ''' until set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order matches Order 0 to 4, putting Members second. The create body takes the
        ''' same kinds of values but places Members fourth, so code moved between the two
        ''' constructors must reorder its arguments.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal Members As ArrayOfString, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            ' Stores whatever ArrayOfString the caller passes, including Nothing, in which case
            ' the Members element is left out.
            Me.Members = Members
            Me.SecurityGroup = SecurityGroup
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class CreateSecurityGroupRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public SecurityGroup As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ClientCompanyCode As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Members As ArrayOfString
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Description As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public RequestedBy As String
        
        ''' <summary>
        ''' Six fields all start as Nothing, so an unfilled body carries no elements.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Five of the six parameters are String, and their order follows Order 0 to 5. Mixing up
        ''' SecurityGroup, ClientCompanyCode or Description still compiles, and values would land in
        ''' the wrong elements.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal Members As ArrayOfString, ByVal Description As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.SecurityGroup = SecurityGroup
            Me.ClientCompanyCode = ClientCompanyCode
            Me.Members = Members
            ' A Nothing Description is allowed here and simply produces no Description element.
            Me.Description = Description
            ' RequestedBy has the highest Order, 5, so it is the last element of the serialized
            ' body.
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
End Namespace
