' Holds the data contract types that a DataContractSerializer reads from and writes to service
' messages, each class carrying string, integer or date values behind properties. Each of the five
' classes that implement IExtensibleDataObject keeps unrecognised incoming XML in ExtensionData,
' so it is written back out on the next serialization. Every property setter other than
' ExtensionData's stores a value only when it is not the same reference or equal value, then
' raises PropertyChanged through RaisePropertyChanged. BackupSchedule adds two such properties on
' top of BaseBackupSchedule, and ArrayOfString is a plain string list with its own collection
' contract. Instances share no state and need no call order beyond setting properties before
' serializing.
Namespace QuadaRix
    
    ''' <summary>
    ''' The Name and Namespace given in the DataContract attribute, not the class name, decide the
    ''' XML element name and namespace. The class can therefore be renamed freely, but editing
    ''' either string breaks exchange with the other party. The Serializable attribute also opens
    ''' the type to binary formatters, which is what the NonSerialized and OptionalField markers on
    ''' the fields below act on.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="DataCenterDetails", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class DataCenterDetails
        Inherits Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of binary serialization. The data contract serializer
        ''' instead fills it through ExtensionData with any elements it does not map to a member,
        ''' and emits them again when the object is serialized, so a round trip preserves fields
        ''' this class does not know about.
        ''' </summary>
        <Global.System.NonSerializedAttribute()>  _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still deserialize, leaving the
        ''' field Nothing.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimezoneField As String
        
        ''' <summary>
        ''' Browsable false hides this property from designers and property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Setting this raises no PropertyChanged, unlike every other setter in the class.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing value is left out of the XML instead of being
        ''' written as a nil element, and a missing element on reading leaves the property Nothing.
        ''' Having no Order, Hypervisor is written before Timezone because such members sort
        ''' alphabetically.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Hypervisor() As String
            Get
                Return Me.HypervisorField
            End Get
            Set
                ' The test compares references, not text. Assigning a separately built string with
                ' the same characters as the current one still stores it and raises
                ' PropertyChanged, whereas assigning the same instance again, or Nothing over
                ' Nothing, changes nothing and raises no event.
                If (Object.ReferenceEquals(Me.HypervisorField, value) <> true) Then
                    Me.HypervisorField = value
                    Me.RaisePropertyChanged("Hypervisor")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Timezone() As String
            Get
                Return Me.TimezoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TimezoneField, value) <> true) Then
                    Me.TimezoneField = value
                    Me.RaisePropertyChanged("Timezone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Subscribers are held in the event's hidden backing field PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local before testing it means a handler removed on
            ' another thread between the test and the call cannot leave a Nothing delegate to
            ' invoke.
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the setter has still stored the new value; only the notification
            ' is skipped.
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is this object and the event args carry the property name exactly as
                ' the setter passed it, so a listener filtering by name must match those literal
                ' strings, which nothing checks against the real property names.
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Follows the same contract pattern as DataCenterDetails, except that several members carry
    ''' explicit Order values and one is required, which is where the XML layout differs.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ApplicationDetail", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ApplicationDetail
        Inherits Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged
        
        <Global.System.NonSerializedAttribute()>  _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DisplayNameField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FilePathField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IconPathField As String
        
        ''' <summary>
        ''' Unlike the string fields, this one has no OptionalField marker, so binary version
        ''' tolerance does not cover it; when never set it holds 0.
        ''' </summary>
        Private IconIndexField As Integer
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ArgumentsField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OriginalFilePathField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members without an Order are written first, alphabetically, and the rest follow by
        ''' Order, so the element sequence is DisplayName, FilePath, IconPath, IconIndex, Arguments,
        ''' OriginalFilePath. Changing any Order value changes that sequence and can break a reader
        ''' that expects it.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property DisplayName() As String
            Get
                Return Me.DisplayNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DisplayNameField, value) <> true) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FilePath() As String
            Get
                Return Me.FilePathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FilePathField, value) <> true) Then
                    Me.FilePathField = value
                    Me.RaisePropertyChanged("FilePath")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property IconPath() As String
            Get
                Return Me.IconPathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IconPathField, value) <> true) Then
                    Me.IconPathField = value
                    Me.RaisePropertyChanged("IconPath")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization fail when no IconIndex element arrives. Because
        ''' EmitDefaultValue keeps its default of true, the value is always written, 0 included.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property IconIndex() As Integer
            Get
                Return Me.IconIndexField
            End Get
            Set
                ' This is a plain value comparison: setting 3 when the index is already 3 stores
                ' nothing and raises no event, while any other number does both.
                If (Me.IconIndexField.Equals(value) <> true) Then
                    Me.IconIndexField = value
                    Me.RaisePropertyChanged("IconIndex")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 places Arguments after IconIndex and before OriginalFilePath, regardless of
        ''' where the properties sit in the class.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Arguments() As String
            Get
                Return Me.ArgumentsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ArgumentsField, value) <> true) Then
                    Me.ArgumentsField = value
                    Me.RaisePropertyChanged("Arguments")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 5 makes OriginalFilePath the last element; as an optional string it is simply
        ''' absent from the XML when Nothing.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property OriginalFilePath() As String
            Get
                Return Me.OriginalFilePathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OriginalFilePathField, value) <> true) Then
                    Me.OriginalFilePathField = value
                    Me.RaisePropertyChanged("OriginalFilePath")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The collection contract writes the list as an ArrayOfString element holding one child
    ''' element named string per item, in list order. Since this is a plain List(Of String), adding
    ''' or removing items raises no change notification.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfString", [Namespace]:="http://quadaRix.independenceit.net/", ItemName:="string")>  _
    Public Class ArrayOfString
        Inherits Global.System.Collections.Generic.List(Of String)
        
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ApplicationServiceMember", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ApplicationServiceMember
        Inherits Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged
        
        <Global.System.NonSerializedAttribute()>  _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MemberField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyCodeField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Member() As String
            Get
                Return Me.MemberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MemberField, value) <> true) Then
                    Me.MemberField = value
                    Me.RaisePropertyChanged("Member")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 puts CompanyCode after Member, which has no Order and therefore comes first.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property CompanyCode() As String
            Get
                Return Me.CompanyCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CompanyCodeField, value) <> true) Then
                    Me.CompanyCodeField = value
                    Me.RaisePropertyChanged("CompanyCode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ASAPActivityEvent", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ASAPActivityEvent
        Inherits Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged
        
        <Global.System.NonSerializedAttribute()>  _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' As with IconIndexField, the two value fields here lack OptionalField. Unset, the id is 0
        ''' and the date is Date.MinValue, and both are still written because their properties are
        ''' required.
        ''' </summary>
        Private ASAPActivityEventIdField As Integer
        
        Private EventDateTimeField As Date
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Both this and EventDateTime are required and unordered, so they are written
        ''' alphabetically ahead of Status, and a message missing either fails to deserialize.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ASAPActivityEventId() As Integer
            Get
                Return Me.ASAPActivityEventIdField
            End Get
            Set
                ' The id comparison is by value, so reassigning the current id is a no-op.
                If (Me.ASAPActivityEventIdField.Equals(value) <> true) Then
                    Me.ASAPActivityEventIdField = value
                    Me.RaisePropertyChanged("ASAPActivityEventId")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EventDateTime() As Date
            Get
                Return Me.EventDateTimeField
            End Get
            Set
                ' Date.Equals compares ticks only. Assigning the same instant with a different
                ' Kind, such as Utc over Local, neither stores the new value nor raises
                ' PropertyChanged, and the old Kind remains.
                If (Me.EventDateTimeField.Equals(value) <> true) Then
                    Me.EventDateTimeField = value
                    Me.RaisePropertyChanged("EventDateTime")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Status() As String
            Get
                Return Me.StatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatusField, value) <> true) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Compared with ASAPActivityEvent, this contract adds Detail and Server and fixes their
    ''' position with Order values.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ASAPActivityEventDetail", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class ASAPActivityEventDetail
        Inherits Object
        Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged
        
        <Global.System.NonSerializedAttribute()>  _
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject
        
        Private EventDetailDateTimeField As Date
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DetailField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Being required with no Order, this is written first, followed by Detail, Server and
        ''' Status at Orders 1, 2 and 3; a message without it fails to deserialize.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EventDetailDateTime() As Date
            Get
                Return Me.EventDetailDateTimeField
            End Get
            Set
                ' This uses the same tick-based Date comparison as EventDateTime, so a change of
                ' Kind alone is ignored.
                If (Me.EventDetailDateTimeField.Equals(value) <> true) Then
                    Me.EventDetailDateTimeField = value
                    Me.RaisePropertyChanged("EventDetailDateTime")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Detail() As String
            Get
                Return Me.DetailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DetailField, value) <> true) Then
                    Me.DetailField = value
                    Me.RaisePropertyChanged("Detail")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Server() As String
            Get
                Return Me.ServerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerField, value) <> true) Then
                    Me.ServerField = value
                    Me.RaisePropertyChanged("Server")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Status() As String
            Get
                Return Me.StatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatusField, value) <> true) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The data contract serializer writes any contract members declared by BaseBackupSchedule
    ''' before the two declared here. This class declares no ExtensionData, PropertyChanged or
    ''' RaisePropertyChanged of its own, so its setters call a RaisePropertyChanged reachable
    ''' through that base.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="BackupSchedule", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Class BackupSchedule
        Inherits BaseBackupSchedule
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerTypeField As String
        
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeField As String
        
        ''' <summary>
        ''' With no Order, ServerType precedes Time alphabetically among the members this class
        ''' adds.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ServerType() As String
            Get
                Return Me.ServerTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerTypeField, value) <> true) Then
                    Me.ServerTypeField = value
                    Me.RaisePropertyChanged("ServerType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Time is carried as text: nothing here parses or checks its format, so any string the
        ''' sender supplies, including an empty one, is kept as is.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Time() As String
            Get
                Return Me.TimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TimeField, value) <> true) Then
                    Me.TimeField = value
                    Me.RaisePropertyChanged("Time")
                End If
            End Set
        End Property
    End Class
    
End Namespace
