' These classes are the request bodies sent to backup, disk, consent, monitoring and
' client-information service operations, and each carries an authentication token plus the
' identifiers for its operation. A caller fills the public fields, either through the full
' constructor or by setting them after the empty one, and then hands the object to the data
' contract serializer. The serializer writes members in ascending Order and takes each element
' name from its field name, in the namespace the class declares. The classes share no state, and
' no call order is needed beyond filling fields before sending.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace QuadaRix
    
    ''' <summary>
    ''' Holds the token and server name for looking up the backup disk of one server. The debugger
    ''' steps over its members, and editors may hide it from ordinary completion lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class GETBackupDiskForServerRequestBody
        
        ''' <summary>
        ''' Always Order 0 in every body here, so the token is the first element written. With
        ''' EmitDefaultValue false, a Nothing token is left out of the message rather than sent as a
        ''' nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' Leaves every field at its default, so any string not set later is omitted on
        ''' serialization.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies both arguments in as given, with no trimming or validation.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ServerName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ServerName = ServerName
        End Sub
    End Class
    
    ''' <summary>
    ''' Names one disk on one server of one company to be removed, together with who removed it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class PUTDeleteBackupDiskFromServerRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' Sits at Order 1 between the token and the server name, so the element sequence is
        ''' AuthToken, CompanyCode, ServerName, DiskName, RemovedBy.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public DiskName As String
        
        ''' <summary>
        ''' Nothing here fills in this value; it is sent only when the caller supplies a non-Nothing
        ''' string.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RemovedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter order matches the Order values from 0 to 4, which makes positional calls easy
        ''' to check against the wire sequence.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal DiskName As String, ByVal RemovedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.DiskName = DiskName
            Me.RemovedBy = RemovedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies one server backup by its server and creation time, and records who removed it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class PUTDeleteServerBackupRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' Unlike the string members, this one keeps the default EmitDefaultValue, so it is always
        ''' written. A body built with the empty constructor therefore sends Date's default value,
        ''' midnight of 1 January in year 1, not an absent element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public BackupCreationDateUTC As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RemovedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the date exactly as passed; nothing here converts it to UTC or changes its Kind,
        ''' so the caller must supply a UTC value.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As Date, ByVal RemovedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.BackupCreationDateUTC = BackupCreationDateUTC
            Me.RemovedBy = RemovedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' Records a consent grant: which service the access is for, which company requests data from
    ''' which, and the users who asked for and granted it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class PostConsentedDataAccessRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ApplicationServiceCode As String
        
        ''' <summary>
        ''' Requester and requested companies are separate members at Order 2 and 3, so swapping the
        ''' two constructor arguments would silently reverse the direction of access.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RequesterCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RequestedCompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedCompanyName As String
        
        ''' <summary>
        ''' Both usernames are optional on the wire in the same way as the other strings, so a
        ''' Nothing value simply disappears from the message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public RequesterUsername As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public GrantedByUsername As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Seven string parameters share one type, so the compiler cannot catch arguments passed
        ''' out of order; named arguments avoid that.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ApplicationServiceCode As String, ByVal RequesterCompanyCode As String, ByVal RequestedCompanyCode As String, ByVal RequestedCompanyName As String, ByVal RequesterUsername As String, ByVal GrantedByUsername As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ApplicationServiceCode = ApplicationServiceCode
            Me.RequesterCompanyCode = RequesterCompanyCode
            Me.RequestedCompanyCode = RequestedCompanyCode
            Me.RequestedCompanyName = RequestedCompanyName
            Me.RequesterUsername = RequesterUsername
            Me.GrantedByUsername = GrantedByUsername
        End Sub
    End Class
    
    ''' <summary>
    ''' Asks for monitoring report data for one application of one company over a date range.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class GETAppMonitoringReportDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        ''' <summary>
        ''' Always serialized because it is an Integer with the default EmitDefaultValue, so an
        ''' unset id goes out as 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ApplicationId As Integer
        
        ''' <summary>
        ''' Both range bounds are always written, like the date above. The constructor stores them
        ''' as given without comparing them, so StartDate after EndDate reaches the service
        ''' unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public StartDate As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public EndDate As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the fields in Order sequence, from token through EndDate.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationId As Integer, ByVal StartDate As Date, ByVal EndDate As Date)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ApplicationId = ApplicationId
            Me.StartDate = StartDate
            Me.EndDate = EndDate
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries only the token and the company code whose client information is wanted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class GetClientInfoRequestBody
        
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
    
    ''' <summary>
    ''' Requests the storage total for one client company.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.provider.example/")>  _
    Public Class GetTotalStorageInUseRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        ''' <summary>
        ''' The element is named ClientCompanyCode on the wire because it is taken from the field
        ''' name, unlike the CompanyCode element used by the other bodies here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the token and client company code without checks, so Nothing for either leaves
        ''' that element out of the request.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
    
End Namespace
