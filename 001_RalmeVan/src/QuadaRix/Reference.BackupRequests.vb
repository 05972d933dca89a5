' Defines the request bodies that are serialized into messages for a server backup service:
' creating, updating and removing a backup schedule, listing backups and logs, asking for a
' backup, and restoring to a drive or a server. Each class is a data contract whose public fields
' the serializer reads in the sequence set by each DataMember Order value, all under one shared
' XML namespace. String and schedule fields use EmitDefaultValue false, so a field left Nothing is
' dropped from the message rather than sent empty. The Date and Boolean fields are always written.
' Callers either set fields one by one after the parameterless constructor or pass every value to
' the full constructor, which copies them in unchanged.
Namespace QuadaRix
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. EditorBrowsable Advanced can
    ''' hide the type from code completion. The DataContract namespace must match the one the
    ''' receiving side uses, or the elements will not bind to its members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class PUTServerBackupScheduleRequestBody
        
        ''' <summary>
        ''' Order fixes element position in the serialized body (AuthToken first, ModifiedBy last),
        ''' so reordering or renumbering changes the wire format even if the field names stay the
        ''' same.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' The schedule is serialized as a nested element, and because EmitDefaultValue is false a
        ''' Nothing schedule is omitted entirely rather than sent as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public BackupSchedule As UpdatedBackupSchedule
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ModifiedBy As String
        
        ''' <summary>
        ''' The parameterless constructor leaves every field Nothing, so a body built this way and
        ''' sent unchanged carries no elements at all.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the same-named field with no null or format check, so a
        ''' Nothing argument simply drops that element from the message.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As UpdatedBackupSchedule, ByVal ModifiedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.BackupSchedule = BackupSchedule
            Me.ModifiedBy = ModifiedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as the PUT schedule body, except the last element is CreatedBy instead of
    ''' ModifiedBy, so the two bodies are not interchangeable on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class POSTServerBackupScheduleRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public BackupSchedule As UpdatedBackupSchedule
        
        ''' <summary>
        ''' Shares Order 4 with ModifiedBy in the PUT body, but the element name comes from the
        ''' field name, so the receiver sees a different element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public CreatedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments go straight into fields; passing Nothing for BackupSchedule yields a create
        ''' request with no schedule element.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupSchedule As UpdatedBackupSchedule, ByVal CreatedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.BackupSchedule = BackupSchedule
            Me.CreatedBy = CreatedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries no schedule, only the identifying fields and RemovedBy, so removal is identified by
    ''' company code and server name alone.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class DELETEServerBackupScheduleRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RemovedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Four arguments in contract order; any left Nothing are omitted from the serialized body
        ''' rather than sent blank.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RemovedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.RemovedBy = RemovedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' The only body here without CompanyCode, so the list lookup is keyed by AuthToken and
    ''' ServerName only.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GETServerBackupListRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, an unset ServerName produces a body holding just the token.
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
    
    ''' <summary>
    ''' Log queries add a time window to the usual identifying fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class GETServerBackupLogsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' No EmitDefaultValue false here, so the start date is always written; an unset field goes
        ''' out as Date.MinValue rather than being left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public StartDateTimeUTC As Date
        
        ''' <summary>
        ''' Also always emitted. Nothing checks that the end follows the start, so a reversed or
        ''' empty window reaches the receiver as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public EndDateTimeUTC As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The dates are stored exactly as passed, with no conversion to UTC, so the caller must
        ''' supply values already in UTC for the field names to hold.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal StartDateTimeUTC As Date, ByVal EndDateTimeUTC As Date)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.StartDateTimeUTC = StartDateTimeUTC
            Me.EndDateTimeUTC = EndDateTimeUTC
        End Sub
    End Class
    
    ''' <summary>
    ''' Requests a backup of one server; apart from the type and namespace it matches the removal
    ''' body field for field, with RequestedBy in place of RemovedBy.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class PUTBackupServerRequestRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' Last in Order and omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' Restore-to-drive body; the backup to restore is chosen by its creation date, passed as a
    ''' string, not a Date.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class PUTBackupsRestoreToDriveRequestRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        ''' <summary>
        ''' The element name comes from this field's lower-case spelling, unlike
        ''' BackupCreationDateUTC in the restore-to-server body, so renaming either changes what the
        ''' receiver must match.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public backupCreationDateUTC As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the creation date string without parsing it, so its format is whatever the caller
        ''' passes in.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal backupCreationDateUTC As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.backupCreationDateUTC = backupCreationDateUTC
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
    ''' <summary>
    ''' The widest body here, and the only one with a Boolean member that is always serialized.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class PUTClientBackupsRestoreToServerRequestRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ServerName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public BackupCreationDateUTC As String
        
        ''' <summary>
        ''' Without EmitDefaultValue false, False is written explicitly, so a body built with the
        ''' parameterless constructor still sends RestoreToNewServer as False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public RestoreToNewServer As Boolean
        
        ''' <summary>
        ''' Omitted when Nothing; it follows the Boolean at Order 5, so the element sequence stays
        ''' fixed whether or not it is set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public ServerType As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public RequestedBy As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Seven arguments in contract order. For example, passing True and Nothing for the server
        ''' type yields a body with RestoreToNewServer True and no ServerType element.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As String, ByVal RestoreToNewServer As Boolean, ByVal ServerType As String, ByVal RequestedBy As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.BackupCreationDateUTC = BackupCreationDateUTC
            Me.RestoreToNewServer = RestoreToNewServer
            Me.ServerType = ServerType
            Me.RequestedBy = RequestedBy
        End Sub
    End Class
    
End Namespace
