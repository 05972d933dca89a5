' Defines the request bodies for a group of service operations: account lockout notification
' settings, file audit and user activity reports, data folder info, folder listing, and folder
' permissions. Each class only holds data for DataContractSerializer. Its public fields are
' DataMember entries written in the given Order under one shared XML namespace, so renaming a
' field, reordering it or changing the namespace changes the message the service receives. Callers
' fill an instance either with the parameterless constructor and field assignments or with the
' full constructor, which copies each argument into the field of the same name. No class checks
' its values or shares state with another.
Option Strict On
Option Explicit On


Namespace QuadaRix
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. EditorBrowsable Advanced can
    ''' hide the type from IntelliSense lists, depending on editor settings. The same attribute set
    ''' recurs on every class below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class isAccountLockoutNotificationssEnabledRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue set to false, a Nothing token is left out of the message entirely
        ''' rather than sent as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' DataContractSerializer does not run constructors when it reads a message. This
        ''' parameterless form serves callers who set the fields one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Only assigns the arguments. A Nothing argument is stored as is and later dropped from
        ''' the message.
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ConfigureAccountLockoutNotificationssRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Enabled has no EmitDefaultValue setting, so False is still written. Adding
        ''' EmitDefaultValue:=false would omit the element when notifications are being turned off.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Enabled As Boolean
        
        ''' <summary>
        ''' The field holds whatever ArrayOfString instance the caller passes. When it is Nothing,
        ''' the element is omitted from the message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Recipients As ArrayOfString
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Like the other strings with EmitDefaultValue false, an unset RequestedBy disappears from
        ''' the serialized body.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Argument order matches the DataMember Order values 0 to 4, although nothing requires
        ''' that.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal Recipients As ArrayOfString, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.Enabled = Enabled
            Me.Recipients = Recipients
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetFileAuditLoggingReportDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Date is a value type and has no EmitDefaultValue setting, so both bounds are always
        ''' written. An instance built with the parameterless constructor sends Date.MinValue for
        ''' each.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public StartDateTimeUTC As Date
        
        ''' <summary>
        ''' Nothing here converts to UTC or checks that the end is after the start. Each value is
        ''' serialized with whatever DateTimeKind the caller gave it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public EndDateTimeUTC As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the two bounds exactly as passed. Any time zone handling has to happen before
        ''' this call.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.StartDateTimeUTC = StartDateTimeUTC
            Me.EndDateTimeUTC = EndDateTimeUTC
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetUserActivityReportDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Same rules as the audit report bounds: always emitted, never converted, never compared
        ''' with EndDateTimeUTC.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public StartDateTimeUTC As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public EndDateTimeUTC As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Always serialized, so an unset instance explicitly asks for False rather than leaving
        ''' the choice to the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public ServerAccessUsersOnly As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The trailing Boolean sits at Order 4, after ClientCompanyCode, in both this constructor
        ''' and the serialized body.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date, ByVal ClientCompanyCode As String, ByVal ServerAccessUsersOnly As Boolean)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.StartDateTimeUTC = StartDateTimeUTC
            Me.EndDateTimeUTC = EndDateTimeUTC
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ServerAccessUsersOnly = ServerAccessUsersOnly
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GetDataFolderInfoRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Unlike most bodies in this file, this one uses the element name CompanyCode. Renaming
        ''' the field to match the others would change the wire name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns both strings unchanged. Either may be Nothing, in which case it is omitted.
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ListClientFoldersRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' FolderPath lacks EmitDefaultValue:=false, so a Nothing path is written as an explicit
        ''' nil element instead of being omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public FolderPath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order mirrors DataMember order: token, company code, path.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.FolderPath = FolderPath
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ListAllClientFoldersRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        ''' <summary>
        ''' Shares the shape of ListClientFoldersRequestBody, including a FolderPath that is sent as
        ''' nil when Nothing. The two types still serialize as distinct contracts because their
        ''' names differ.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public FolderPath As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Identical assignment pattern to the single-level listing constructor.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal FolderPath As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.FolderPath = FolderPath
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ListFolderPermissionsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Here FolderPath is Order 1, ahead of ClientCompanyCode, and is omitted when Nothing.
        ''' Both the order and the emit rule differ from the listing bodies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FolderPath As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The constructor takes the path before the company code, matching this type's DataMember
        ''' order rather than the listing types' order.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal FolderPath As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.FolderPath = FolderPath
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ConfigureFolderPermissionRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Uses CompanyCode as the element name, as GetDataFolderInfoRequestBody does.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        ''' <summary>
        ''' The array is serialized element by element in its current order. When it is Nothing, the
        ''' whole element is omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public FolderPermissions() As FolderPermission
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference without copying it. Changes the caller makes to that
        ''' array before serialization show up in the sent message.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal FolderPermissions() As FolderPermission, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.FolderPermissions = FolderPermissions
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
End Namespace
