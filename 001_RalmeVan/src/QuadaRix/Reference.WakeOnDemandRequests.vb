' Defines the request payloads a client serializes when calling the QuadaRix service. Each class
' is a data contract whose public fields are written in the sequence set by their Order values,
' under one contract namespace shared by all four classes. A caller fills a body through the empty
' constructor plus field assignments, or through the full constructor, then hands it to the
' service call. The classes share no state, and Partial lets other code add members to them.
Option Strict On
Option Explicit On

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace QuadaRix
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Partial Public Class isCompanyOnlineRequestBody
        Inherits Object
        
        ''' <summary>
        ''' EmitDefaultValue false means a Nothing token is left out of the message entirely rather
        ''' than sent as an empty or nil element. Order 0 makes it the first element written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public companyCode As String
        
        ''' <summary>
        ''' Unlike the string fields, this Boolean keeps the default emit behaviour. A body with
        ''' powerUser = False therefore still carries a false element instead of dropping it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public powerUser As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public powerUserServerName As String
        
        ''' <summary>
        ''' Leaves every field at its default, Nothing for strings and False for Booleans, so
        ''' callers can assign fields one at a time.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Me. is required because each parameter shadows the field of the same name. Without it,
        ''' the assignments would write the parameters back to themselves and leave the fields
        ''' unset.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal companyCode As String, ByVal powerUser As Boolean, ByVal powerUserServerName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.companyCode = companyCode
            Me.powerUser = powerUser
            Me.powerUserServerName = powerUserServerName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Partial Public Class isValidServerListRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' When Servers is Nothing the element is omitted, so the receiver sees no server list at
        ''' all rather than an empty one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Servers As ArrayOfString
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given Servers reference directly on the field.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal Servers As ArrayOfString)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.Servers = Servers
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Partial Public Class WakeOnDemandWVDRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public companyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public hostPoolName As String
        
        ''' <summary>
        ''' Always serialized, even when False, because EmitDefaultValue is not turned off here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public WaitForStart As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters follow the same order as the Order values, from 0 for AuthToken to 4 for
        ''' RequestedBy. Positional calls therefore line up with the serialized element order.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal companyCode As String, ByVal hostPoolName As String, ByVal WaitForStart As Boolean, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.companyCode = companyCode
            Me.hostPoolName = hostPoolName
            Me.WaitForStart = WaitForStart
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Partial Public Class GetWakeOnDemandScheduleOnlineRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public companyCode As String
        
        ''' <summary>
        ''' As with the other strings, a Nothing pool name is dropped from the message instead of
        ''' sent empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public resourcePoolName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three strings into the fields. A Nothing argument simply leaves that field
        ''' out of the serialized body.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal companyCode As String, ByVal resourcePoolName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.companyCode = companyCode
            Me.resourcePoolName = resourcePoolName
        End Sub
    End Class
    
End Namespace
