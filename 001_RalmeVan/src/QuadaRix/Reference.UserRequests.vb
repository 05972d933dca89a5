' Defines serializable request bodies for a WCF service client, one class per request, and every
' class puts AuthToken at Order 0 followed by its own arguments. A caller fills a body in one of
' two ways: the empty constructor plus field assignments, or the constructor that takes every
' field in Order sequence. The data contract serializer then writes the public fields as XML
' elements in the contract namespace, sorted by their Order values. The classes share no state,
' and nothing is required except filling fields before the body is sent.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace QuadaRix
    
    ''' <summary>
    ''' The debugger steps over these constructors, and default IntelliSense lists may hide the
    ''' class. The contract name defaults to the class name and each element name to its field name,
    ''' because no Name is given, so renaming either changes what goes on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class CreateClientStorageReportRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a field left as Nothing is dropped from the XML entirely,
        ''' while an empty string is still written as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public EmailTo As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public CompanyName As String
        
        ''' <summary>
        ''' Callers use this to fill fields one at a time. DataContractSerializer does not run
        ''' constructors when it deserializes, so nothing placed here would run on that path.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters share the fields' names, so Me. is required on the left side. Without it,
        ''' VB's case-insensitive lookup would assign each parameter to itself and leave the field
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal EmailTo As String, ByVal CompanyName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.EmailTo = EmailTo
            Me.CompanyName = CompanyName
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class UpdateMigrationModeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        ''' <summary>
        ''' This member lacks EmitDefaultValue false, so it is always serialized, and False is sent
        ''' as an explicit element rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Enabled As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments follow Order 0, 1, 2. Only Enabled is a value type, so it has a value even
        ''' when the empty constructor is used: False.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Enabled As Boolean)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.Enabled = Enabled
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class GetMFAUserCountRequestBody
        
        ''' <summary>
        ''' This body has only two strings; if both are Nothing, it serializes with no child
        ''' elements at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class CreateDHPRequestBody
        
        ''' <summary>
        ''' Element names here come from lowercase field names, for example companyCode rather than
        ''' CompanyCode. XML names are case-sensitive even though VB is not, so the spelling must
        ''' stay as it is.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public companyCode As String
        
        ''' <summary>
        ''' Each Boolean flag sits at an even Order (2, 4, 6) just before its path string at the
        ''' next odd Order. The flags are always written, while a path that is Nothing is omitted,
        ''' so a body with dataPath Nothing still carries dataPathIsWindowsFileServer.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public dataPathIsWindowsFileServer As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public dataPath As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public homePathIsWindowsFileServer As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public homePath As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>  _
        Public proPathIsWindowsFileServer As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public proPath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments mirror Order 0 through 7, with flag and path pairs interleaved. Swapping two
        ''' same-typed arguments, such as dataPath and homePath, still compiles, so callers must
        ''' keep positions straight.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal companyCode As String, ByVal dataPathIsWindowsFileServer As Boolean, ByVal dataPath As String, ByVal homePathIsWindowsFileServer As Boolean, ByVal homePath As String, ByVal proPathIsWindowsFileServer As Boolean, ByVal proPath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.companyCode = companyCode
            Me.dataPathIsWindowsFileServer = dataPathIsWindowsFileServer
            Me.dataPath = dataPath
            Me.homePathIsWindowsFileServer = homePathIsWindowsFileServer
            Me.homePath = homePath
            Me.proPathIsWindowsFileServer = proPathIsWindowsFileServer
            Me.proPath = proPath
        End Sub
    End Class
    
    ''' <summary>
    ''' All five members are optional strings on the wire. Any left Nothing simply disappears from
    ''' the serialized body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class GETShadowUserRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ConnectingUser As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ShadowUser As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' All five parameters are strings, so the compiler cannot catch an argument passed in the
        ''' wrong position. Match them to Order 0 through 4.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ServerName As String, ByVal ConnectingUser As String, ByVal CompanyCode As String, ByVal ShadowUser As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ServerName = ServerName
            Me.ConnectingUser = ConnectingUser
            Me.CompanyCode = CompanyCode
            Me.ShadowUser = ShadowUser
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class SetUserStartupApplicationRequestBody
        
        ''' <summary>
        ''' This is the same AuthToken and ClientCompanyCode pair as ListUsersRequestBody and
        ''' GetUserRequestBody, followed by a user name and an application string at Orders 2 and 3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public UserName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Application As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Each argument lands in the field of the same name in Order sequence, and any left
        ''' Nothing is omitted when serialized.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal Application As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.UserName = UserName
            Me.Application = Application
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class ListUsersRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' The two list members are of the contract type ArrayOfString, serialized by that type's
        ''' own contract. A member left Nothing is dropped like the string fields.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ApplicationServiceCompanyCodes As ArrayOfString
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Users As ArrayOfString
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assignment stores the references passed in, so changes made to those objects after
        ''' construction but before sending appear in the serialized body.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString, ByVal Users As ArrayOfString)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
            Me.Users = Users
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class GetUserRequestBody
        
        ''' <summary>
        ''' Unlike ListUsersRequestBody, this body takes a single UserName and no Users list, and
        ''' ApplicationServiceCompanyCodes moves from Order 2 to Order 3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public UserName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ApplicationServiceCompanyCodes As ArrayOfString
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.UserName = UserName
            Me.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
        End Sub
    End Class
    
    ''' <summary>
    ''' The first three members match GetUserRequestBody but without the company-codes list. Because
    ''' the contract name comes from the class name, the two are still distinct contracts rather
    ''' than one optional shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.independenceit.net/")>  _
    Public Class GetUser2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public UserName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments are stored in Order 0, 1, 2 sequence. An instance made with the empty
        ''' constructor serializes with no child elements until fields are set.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.UserName = UserName
        End Sub
    End Class
End Namespace
