' Defines five data-contract classes, each holding an AuthToken string followed by one or two
' other string fields, all in the same XML namespace. The DataContractSerializer writes fields by
' their Order values, so AuthToken always comes first. The classes share no state and call
' nothing. A caller either sets the public fields after the parameterless constructor or passes
' every value to the full constructor. A field left as Nothing is dropped from the serialized form
' rather than written as an empty element.
Namespace QuadaRix
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members, and EditorBrowsable Advanced
    ''' lets editors hide the class from default completion lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class ValidateApplicationIconPathByServerRequestBody
        
        ''' <summary>
        ''' EmitDefaultValue false omits a Nothing string from the output, and Order fixes the
        ''' element position, so renumbering changes the serialized layout.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ApplicationIconPath As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Server As String
        
        ''' <summary>
        ''' Leaves all three fields Nothing, so serializing this object straight away writes the
        ''' outer element with no member elements inside it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the arguments unchanged with no checks. The Me qualifier is needed because each
        ''' parameter has the same name as the field it fills.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ApplicationIconPath As String, ByVal Server As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ApplicationIconPath = ApplicationIconPath
            Me.Server = Server
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class ListApplicationIconPathsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the arguments as given. An empty string is still written, because only Nothing
        ''' counts as the default value for a String member.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class ListApplicationIconPathsByServerRequestBody
        
        ''' <summary>
        ''' This field is named ServerName, while the validation class uses Server. The element
        ''' names therefore differ between the two messages even though both carry a server.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ServerName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal ServerName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ServerName = ServerName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class PutSharedProfileServerRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public SharedProfileServer As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public SharedProfileServerStorageDrive As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter order matches the field Order values, so positional calls line up with the
        ''' serialized sequence: AuthToken, then the server, then the storage drive.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal SharedProfileServer As String, ByVal SharedProfileServerStorageDrive As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.SharedProfileServer = SharedProfileServer
            Me.SharedProfileServerStorageDrive = SharedProfileServerStorageDrive
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class isEndPointOnlineRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' The DataMember attribute sets no Name, so the lower-case field name endPoint is used as
        ''' the element name. Renaming the field changes what is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public endPoint As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Both fields are set directly from the arguments. Passing Nothing for either one leaves
        ''' that element out of the serialized body.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal endPoint As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.endPoint = endPoint
        End Sub
    End Class
End Namespace
