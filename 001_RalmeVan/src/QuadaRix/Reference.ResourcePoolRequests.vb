' Defines the request bodies for resource-pool, profile-share-path and hypervisor-template
' operations. Each is a plain data contract whose public fields the DataContractSerializer writes
' as XML elements, in the namespace set on each class. A caller either uses the empty constructor
' and assigns fields, or uses the full constructor, which copies each argument into its matching
' field without checks. The serializer writes members in ascending Order. String and object
' members marked EmitDefaultValue false are left out when they are Nothing, while the Boolean and
' Integer members are always written. The classes share no state and need no call order beyond
' filling fields before serialization.
Imports System.Runtime.Serialization

Namespace QuadaRix
    
    ''' <summary>
    ''' Request that carries a token and a list of template names. Because of the
    ''' DebuggerStepThrough attribute, the debugger steps over its constructors, and editors may
    ''' hide the type unless advanced members are shown.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class DeleteHyperVisorTemplatesRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing token produces no element at all, but an empty
        ''' string is still written as an empty element, so the receiver sees the two cases
        ''' differently.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' The element name is taken from the field name, so renaming this field changes the XML
        ''' and the receiver will no longer match it. The same holds for every data member in this
        ''' file.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public HypervisorTemplates As ArrayOfString
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns each argument to its field with no validation. A Nothing list is accepted here
        ''' and simply causes the element to be left out during serialization.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal HypervisorTemplates As ArrayOfString)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.HypervisorTemplates = HypervisorTemplates
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a token with a single profile share path. Unlike the set request that follows, it
    ''' names no company or pool.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class ValidateProfileSharePathRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Order 1 places the path after the token. Ordered members are written by ascending Order,
        ''' so changing these numbers reorders the XML the receiver expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ProfileSharePath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal ProfileSharePath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ProfileSharePath = ProfileSharePath
        End Sub
    End Class
    
    ''' <summary>
    ''' Request that assigns a new profile share path to one pool, identified by company code and
    ''' pool name. All four members are strings and are omitted when Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class SetProfileSharePathRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ResourcePoolName As String
        
        ''' <summary>
        ''' The lower-case first letter is part of the wire name. Keep it exactly as it is, because
        ''' a change of case produces a different element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public newProfileSharePath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal newProfileSharePath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ResourcePoolName = ResourcePoolName
            Me.newProfileSharePath = newProfileSharePath
        End Sub
    End Class
    
    ''' <summary>
    ''' The largest request in the file, with thirteen members numbered Order 0 to 12. Its strings
    ''' are optional on the wire, while the three Booleans and the Integer appear in every
    ''' serialized message.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class PostWVDResourcePoolRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ResourcePoolName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public TenantName As String
        
        ''' <summary>
        ''' There is no EmitDefaultValue setting here, so False is serialized too. The receiver
        ''' always gets an explicit value, even when the caller never set this field.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public EphemeralDisk As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public TemplateName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Series As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Size As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public dataCenterSiteName As String
        
        ''' <summary>
        ''' The name's casing, isWVDv2, is the element name on the wire, so it must stay as written
        ''' even though it differs from the neighbouring members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=9)>  _
        Public isWVDv2 As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=10)>  _
        Public SpotInstance As Boolean
        
        ''' <summary>
        ''' Written even when it is zero. No range is enforced here, so a value such as 150 or -5 is
        ''' sent unchanged and any limit is left to the receiver.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=11)>  _
        Public maxSpotCostPercent As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public ProfileSharePath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Positional constructor with thirteen parameters, several of them adjacent Strings.
        ''' Swapping arguments such as Series and Size compiles cleanly and only shows up as wrong
        ''' data at the receiver, so named arguments are safer when calling it.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal TenantName As String, ByVal EphemeralDisk As Boolean, ByVal TemplateName As String, ByVal Series As String, ByVal Size As String, ByVal dataCenterSiteName As String, ByVal isWVDv2 As Boolean, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer, ByVal ProfileSharePath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ResourcePoolName = ResourcePoolName
            Me.TenantName = TenantName
            Me.EphemeralDisk = EphemeralDisk
            Me.TemplateName = TemplateName
            Me.Series = Series
            Me.Size = Size
            Me.dataCenterSiteName = dataCenterSiteName
            Me.isWVDv2 = isWVDv2
            Me.SpotInstance = SpotInstance
            Me.maxSpotCostPercent = maxSpotCostPercent
            Me.ProfileSharePath = ProfileSharePath
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies a pool by company code and pool name alongside the token. Since all three members
    ''' have EmitDefaultValue false, an instance built with the empty constructor serializes with no
    ''' child elements.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class DeleteResourcePoolRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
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
    
    ''' <summary>
    ''' Has the same shape as the delete request, but its second member is
    ''' CompanyCodeOrAppServiceCode. The element names therefore differ, and the two bodies are not
    ''' interchangeable on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class GetResourcePoolServerCountRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCodeOrAppServiceCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ResourcePoolName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            Me.ResourcePoolName = ResourcePoolName
        End Sub
    End Class
    
    ''' <summary>
    ''' Request that applies a settings object to a named pool. It also carries a force flag and the
    ''' name of whoever requested the change.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class ConfigureResourcePoolRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCodeOrAppServiceCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ResourcePoolName As String
        
        ''' <summary>
        ''' A nested contract of type ResourcePoolSettings. When it is Nothing, the whole element is
        ''' omitted rather than sent as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ResourcePoolSettings As ResourcePoolSettings
        
        ''' <summary>
        ''' Always serialized, so a request built with the empty constructor explicitly sends False
        ''' rather than leaving the flag out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public ForceUpdate As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies all six arguments as given. The settings object is stored by reference and is
        ''' serialized in whatever state it has at send time.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String, ByVal ResourcePoolSettings As ResourcePoolSettings, ByVal ForceUpdate As Boolean, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            Me.ResourcePoolName = ResourcePoolName
            Me.ResourcePoolSettings = ResourcePoolSettings
            Me.ForceUpdate = ForceUpdate
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' The smallest body in the file, holding just the token and the code. Leaving the code as
    ''' Nothing removes its element, which differs from sending an empty string.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.provider.example/")>  _
    Public Class GetResourcePoolsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCodeOrAppServiceCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
        End Sub
    End Class
    
End Namespace
