' Defines the message bodies a client sends to a remote service for creating and deleting folders,
' querying client resources and servers, requesting server connection credentials and requesting
' virtual machine actions. Each class is a data contract of public fields, and its DataMember
' Order values fix the element sequence in the serialized message. All classes use the same
' contract namespace so the service can match them. Callers either use the parameterless
' constructor and set fields one by one, or pass every value to the full constructor, which copies
' each argument into the field of the same name. None of the classes holds logic or shared state.
Namespace QuadaRix
    
    ''' <summary>
    ''' The DataContract namespace must equal the one the service expects, or the service will not
    ''' bind these elements. DebuggerStepThrough makes the debugger step over these members, and
    ''' EditorBrowsable Advanced can hide the type from IntelliSense lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class CreateFolderRequestBody
        Inherits Object
        
        ''' <summary>
        ''' EmitDefaultValue false drops a field that is Nothing from the message instead of writing
        ''' it as nil. No Name is set, so the element takes the field's name, and renaming a field
        ''' changes the wire format the service reads.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CreateNewFolderIn As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public NewFolderName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        ''' <summary>
        ''' Leaves every field Nothing, so any field the caller never sets is left out of the
        ''' serialized body.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Each parameter shadows the field of the same name, so every assignment needs Me to reach
        ''' the field. Without it the parameter would be assigned to itself and the field would stay
        ''' Nothing. Parameter order follows the Order values 0 to 4.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CreateNewFolderIn As String, ByVal NewFolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CreateNewFolderIn = CreateNewFolderIn
            Me.NewFolderName = NewFolderName
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class DeleteFolderRequestBody
        Inherits Object
        
        ''' <summary>
        ''' Order numbering starts again at 0 in each class, so positions are compared only within
        ''' one contract. Here position 1 holds a single folder field instead of the two folder
        ''' fields of the create body.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FolderName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters follow the same Me rule and Order sequence as the create body's
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal FolderName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.FolderName = FolderName
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientResourceDataRequestBody
        Inherits Object
        
        ''' <summary>
        ''' This body has the same two fields as GetClientServersBasicRequestBody. The two remain
        ''' distinct contracts because the root element name defaults to the class name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Passing Nothing for either argument removes that element from the message rather than
        ''' sending an empty value.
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class GetServerDetailedRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' The element name is the lowercase servername exactly as written. XML names are case
        ''' sensitive, so changing its case would stop the service from matching it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public servername As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Argument order is token, company code, then server name, matching Order 0 to 2.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal servername As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.servername = servername
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class GetClientServersBasicRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class GetClientServerConnectionCredentialsRequestBody
        Inherits Object
        
        ''' <summary>
        ''' The four string fields after the token all have the same type. If a caller swaps any two
        ''' of them in the constructor, the code still compiles and the values go into the wrong
        ''' elements.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ConnectingUser As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Positional arguments land in the fields in Order sequence 0 to 4.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientServerName As String, ByVal ConnectingUser As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientServerName = ClientServerName
            Me.ConnectingUser = ConnectingUser
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class RequestVirtualMachineActionRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' This body names the company field CompanyCode, while the others use ClientCompanyCode.
        ''' The element name follows the field, so aligning the names would change what the service
        ''' receives.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public VirtualMachineName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public HyperVisorTemplateName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public StorageType As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public ServerRole As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public MachineSizeType As String
        
        ''' <summary>
        ''' Action is free text: the body neither checks nor limits which values are sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Action As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public RequestedBy As String
        
        ''' <summary>
        ''' DataDrive has no EmitDefaultValue false, so it is always written, even when False. The
        ''' same holds for every Boolean and Integer field here. For example, a body with DataDrive
        ''' False and DataDriveSizeGB 0 still sends both elements, as false and 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=9)>  _
        Public DataDrive As Boolean
        
        ''' <summary>
        ''' No range check is applied, so 0 or a negative size is serialized as given. The value is
        ''' sent whether or not DataDrive is True.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=10)>  _
        Public DataDriveSizeGB As Integer
        
        ''' <summary>
        ''' When DataDrive is False this string can stay Nothing and is then simply omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public DataDriveStorageType As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public WVDHostPoolName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public WVDTenantName As String
        
        ''' <summary>
        ''' Sent even when it is 0. Nothing here requires it to be at least 1, so the count reaches
        ''' the service unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=14)>  _
        Public NewServerQTY As Integer
        
        ''' <summary>
        ''' Always emitted, so an unset field reaches the service as false rather than missing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=15)>  _
        Public EphemeralDisk As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=16)>  _
        Public Site As String
        
        ''' <summary>
        ''' Like the other Boolean fields, this is written as false when unset. Because of that, the
        ''' service cannot tell "not chosen" from "explicitly false".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=17)>  _
        Public SpotInstance As Boolean
        
        ''' <summary>
        ''' The name starts with a lowercase m, and that spelling becomes the element name. The
        ''' percentage is not bounded here; any Integer, including 0, is sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=18)>  _
        Public maxSpotCostPercent As Integer
        
        ''' <summary>
        ''' Leaves value-type fields at False or 0. Since those fields are always emitted, a body
        ''' built this way still carries them with those values.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The 19 parameters follow the Order values 0 through 18 one for one. Many neighbouring
        ''' parameters share the String or Integer type, so a shifted argument still compiles. Named
        ''' arguments guard against that.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal VirtualMachineName As String, ByVal HyperVisorTemplateName As String, ByVal StorageType As String, ByVal ServerRole As String, ByVal MachineSizeType As String, ByVal Action As String, ByVal RequestedBy As String, ByVal DataDrive As Boolean, ByVal DataDriveSizeGB As Integer, ByVal DataDriveStorageType As String, ByVal WVDHostPoolName As String, ByVal WVDTenantName As String, ByVal NewServerQTY As Integer, ByVal EphemeralDisk As Boolean, ByVal Site As String, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.VirtualMachineName = VirtualMachineName
            Me.HyperVisorTemplateName = HyperVisorTemplateName
            Me.StorageType = StorageType
            Me.ServerRole = ServerRole
            Me.MachineSizeType = MachineSizeType
            Me.Action = Action
            Me.RequestedBy = RequestedBy
            ' The Boolean and Integer fields are copied directly. No combination is checked, for
            ' example a DataDriveSizeGB given while DataDrive is False.
            Me.DataDrive = DataDrive
            Me.DataDriveSizeGB = DataDriveSizeGB
            Me.DataDriveStorageType = DataDriveStorageType
            Me.WVDHostPoolName = WVDHostPoolName
            Me.WVDTenantName = WVDTenantName
            Me.NewServerQTY = NewServerQTY
            Me.EphemeralDisk = EphemeralDisk
            Me.Site = Site
            ' SpotInstance and maxSpotCostPercent are stored independently. A percentage is kept
            ' and sent even when SpotInstance is False.
            Me.SpotInstance = SpotInstance
            Me.maxSpotCostPercent = maxSpotCostPercent
        End Sub
    End Class
End Namespace
