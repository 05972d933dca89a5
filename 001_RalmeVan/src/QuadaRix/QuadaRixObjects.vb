' Declares plain data-contract bodies that carry an auth token plus company, pool, schedule or
' live-scaling values in a service request. Each class is filled in one of two ways: a caller runs
' the parameterless constructor and then sets the fields, or a constructor copies every argument
' into the field of the same name. DataContractSerializer writes the fields by ascending Order
' under one shared contract namespace. Reference fields marked EmitDefaultValue False are dropped
' when Nothing, while Booleans and nullable integers are always written. No class holds logic or
' shared state, so the classes can be built and used in any order.
Imports System.ServiceModel

Namespace QuadaRix

''' <summary>
''' The debugger steps over these members and editors hide the class from ordinary member lists. The
''' DataContract namespace qualifies every serialized element, so all classes here share it to be
''' read as one contract.
''' </summary>
<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class GetResourcePoolRequestBody
    ''' <summary>
    ''' Leaves every field Nothing. Callers then assign the fields one by one.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Arguments follow the field Order values 0 to 2 and are stored without any checks, so Nothing
    ''' or empty strings pass straight through.
    ''' </summary>
    Public Sub New(AuthToken As String, CompanyCodeOrAppServiceCode As String, ResourcePoolName As String)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
        Me.ResourcePoolName = ResourcePoolName
    End Sub

    ''' <summary>
    ''' Because EmitDefaultValue is False, a Nothing token is left out of the message entirely
    ''' rather than written as a nil element. Order 0 puts it first.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCodeOrAppServiceCode As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public ResourcePoolName As String
End Class

<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class ConfigureDefaultResourcePoolRequestBody
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The argument order mirrors Order 0 to 3, so the constructor reads in the same sequence as
    ''' the serialized body.
    ''' </summary>
    Public Sub New(AuthToken As String, ResourcePoolType As ResourcePoolTypes, ResourcePoolSettings As ResourcePoolSettings, RequestedBy As String)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.ResourcePoolType = ResourcePoolType
        Me.ResourcePoolSettings = ResourcePoolSettings
        Me.RequestedBy = RequestedBy
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    ''' <summary>
    ''' Without EmitDefaultValue False, the pool type is written even when it holds its default
    ''' value.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>
    Public ResourcePoolType As ResourcePoolTypes

    ''' <summary>
    ''' When Nothing, the settings element is omitted instead of being sent as an empty element.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public ResourcePoolSettings As ResourcePoolSettings

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
    Public RequestedBy As String
End Class

<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class ConfigureResourceSchedulingRequestBody
    Public Sub New()
    End Sub


    ''' <summary>
    ''' The company-wide scheduling body: only the token, the company code and the schedule, in
    ''' Order 0 to 2.
    ''' </summary>
    Public Sub New(AuthToken As String, CompanyCode As String, Schedule As Schedule)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCode = CompanyCode
        Me.Schedule = Schedule
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCode As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public Schedule As Schedule

End Class

''' <summary>
''' Same shape as ConfigureResourceSchedulingRequestBody, except ResourcePoolName is inserted at
''' Order 2, which pushes Schedule to Order 3.
''' </summary>
<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class ConfigureResourcePoolSchedulingRequestBody
    Public Sub New()
    End Sub
    Public Sub New(AuthToken As String, CompanyCode As String, ResourcePoolName As String, Schedule As Schedule)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCode = CompanyCode
        Me.ResourcePoolName = ResourcePoolName
        Me.Schedule = Schedule
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCode As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public ResourcePoolName As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
    Public Schedule As Schedule
End Class

''' <summary>
''' Holds only a token and a company code. If both are Nothing, the body serializes with no child
''' elements.
''' </summary>
<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class GetResourceSchedulingRequestBody
    Public Sub New()
    End Sub

    Public Sub New(AuthToken As String, CompanyCode As String)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCode = CompanyCode
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCode As String
End Class

<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class ConfigureLiveScalingRequestBody
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The three counts are nullable, so a caller can pass Nothing for any of them. Each count is
    ''' stored exactly as given, negatives included.
    ''' </summary>
    Public Sub New(AuthToken As String, CompanyCode As String, Enabled As Boolean, ExtraPoweredOnServers As Integer?, SharedUsersPerServer As Integer?, MaxSharedUsersPerServer As Integer?)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCode = CompanyCode
        Me.Enabled = Enabled
        Me.ExtraPoweredOnServers = ExtraPoweredOnServers
        Me.SharedUsersPerServer = SharedUsersPerServer
        Me.MaxSharedUsersPerServer = MaxSharedUsersPerServer
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCode As String

    ''' <summary>
    ''' Enabled is always emitted, so a default-constructed body sends False rather than leaving the
    ''' flag out.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>
    Public Enabled As Boolean

    ''' <summary>
    ''' Nullable integers without EmitDefaultValue False are written as nil-marked elements when
    ''' empty. For example, passing Nothing for ExtraPoweredOnServers and 4 for SharedUsersPerServer
    ''' gives a nil element at Order 3 followed by a value of 4 at Order 4.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>
    Public ExtraPoweredOnServers As System.Nullable(Of Integer)

    <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>
    Public SharedUsersPerServer As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nothing in this class ties this maximum to SharedUsersPerServer, so a maximum lower than the
    ''' per-server value is stored as given.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>
    Public MaxSharedUsersPerServer As System.Nullable(Of Integer)
End Class

''' <summary>
''' Pool-scoped form of ConfigureLiveScalingRequestBody. ResourcePoolName takes Order 2, the scaling
''' fields shift to Orders 3 through 6, and UseDefaultConfig is added at Order 7.
''' </summary>
<System.Diagnostics.DebuggerStepThrough(),
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>
Public Class ConfigureResourcePoolLiveScalingRequestBody
    Public Sub New()
    End Sub
    ''' <summary>
    ''' All eight arguments are copied straight into fields with no validation, so a missing pool
    ''' name or a Nothing count passes through unchanged.
    ''' </summary>
    Public Sub New(AuthToken As String, CompanyCode As String, ResourcePoolName As String, Enabled As Boolean, ExtraPoweredOnServers As Integer?, SharedUsersPerServer As Integer?, MaxSharedUsersPerServer As Integer?, UseDefaultConfig As Boolean)
        MyBase.New()
        Me.AuthToken = AuthToken
        Me.CompanyCode = CompanyCode
        Me.ResourcePoolName = ResourcePoolName
        Me.Enabled = Enabled
        Me.ExtraPoweredOnServers = ExtraPoweredOnServers
        Me.SharedUsersPerServer = SharedUsersPerServer
        Me.MaxSharedUsersPerServer = MaxSharedUsersPerServer
        Me.UseDefaultConfig = UseDefaultConfig
    End Sub

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
    Public AuthToken As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
    Public CompanyCode As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public ResourcePoolName As String

    <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>
    Public Enabled As Boolean

    <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>
    Public ExtraPoweredOnServers As System.Nullable(Of Integer)

    <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>
    Public SharedUsersPerServer As System.Nullable(Of Integer)

    <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>
    Public MaxSharedUsersPerServer As System.Nullable(Of Integer)

    ''' <summary>
    ''' Like Enabled, this is always written, so an unset body sends False explicitly.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=7)>
    Public UseDefaultConfig As Boolean
End Class
End Namespace
