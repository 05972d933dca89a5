' Four message-body classes carry the arguments of service requests. Each holds an auth token plus
' the values for one operation. DataContractSerializer writes their public fields as elements in
' the namespace named on the class, in ascending Order. A body is built either with the
' parameterless constructor and then filled field by field, or with the constructor that takes
' every field at once. The classes share no state and need no call order.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace QuadaRix
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class GetLiveScalingRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue set to false, a Nothing token is left out of the message entirely
        ''' rather than sent as an empty or nil element. Order 0 makes it the first element written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters have the same names as the fields and shadow them, so Me is needed.
        ''' Without it, each line would assign a parameter to itself and leave the field Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class GetResourcePoolSiteNameRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        ''' <summary>
        ''' Order 2 places the pool name after CompanyCode. Like the other strings here, it is
        ''' omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ResourcePoolName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ResourcePoolName = ResourcePoolName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class CreateSiteResourcesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' This member has no EmitDefaultValue:=false, unlike the string members. An Integer can
        ''' never be Nothing, and its default is always written, so an id of 0 still appears in the
        ''' message as an element holding 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public dataCenterId As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public siteName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public addressRange As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public peerToDataCenterSite As String
        
        ''' <summary>
        ''' A body built this way has every string Nothing and dataCenterId at 0. If it is sent
        ''' unchanged, dataCenterId is the only element serialized.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal dataCenterId As Integer, ByVal siteName As String, ByVal addressRange As String, ByVal peerToDataCenterSite As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.dataCenterId = dataCenterId
            Me.siteName = siteName
            Me.addressRange = addressRange
            Me.peerToDataCenterSite = peerToDataCenterSite
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class DeleteDataCenterSiteRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Order 1 puts siteName after AuthToken. A Nothing site name is dropped from the message
        ''' rather than sent empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public siteName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters shadow the fields here as well, so each assignment must go through Me to
        ''' reach the field.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal siteName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.siteName = siteName
        End Sub
    End Class
End Namespace
