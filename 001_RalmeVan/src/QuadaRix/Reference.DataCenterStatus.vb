' Defines four data-contract classes that carry service results through DataContractSerializer: a
' status report made of paired status and error strings for each processing area, a log entry, a
' log detail entry, and a firewall rule query result. Each class keeps its values in private
' fields behind properties. Each setter compares the old and new value and raises PropertyChanged
' only when they differ, so bound views refresh only on change. Each class also keeps unrecognised
' incoming XML in ExtensionData, so reading and then writing an object keeps members this contract
' does not declare. The classes share no state, and none needs its members set in any particular
' order.
Namespace QuadaRix
    
    ''' <summary>
    ''' Name and Namespace fix the XML element name and namespace that the serializer writes and
    ''' expects, so changing either breaks reading of payloads that use the current names.
    ''' Serializable lets field-based formatters handle the type as well, which is why each field
    ''' carries its own serialization attributes in addition to the property attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetDataCenterStatusReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class GetDataCenterStatusReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of field-based serialization. It takes part only in
        ''' data-contract reads and writes, through the ExtensionData property, where it holds
        ''' elements this contract does not declare.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-based deserialization accept a stream that lacks this field,
        ''' leaving it Nothing. Every string field in this class is marked the same way, so any of
        ''' them may be Nothing after reading.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewClientProcessingStatusField As String
        
        ''' <summary>
        ''' Each status field has an Error field with the same prefix. The two are stored and set
        ''' independently, and nothing here ties a non-Nothing error to any particular status value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewClientProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientUpdateProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientUpdateProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientDeleteProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientDeleteProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewUserProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewUserProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserUpdateProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserUpdateProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserDeleteProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserDeleteProcessingStatusErrorField As String
        
        ''' <summary>
        ''' The server cache pair follows the same pattern as the client, user and application
        ''' service pairs: one status string and one error string, both optional.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerCacheProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerCacheProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewApplicationServiceProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewApplicationServiceProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationServiceUpdateProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationServiceUpdateProcessingStatusErrorField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationServiceDeleteProcessingStatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ApplicationServiceDeleteProcessingStatusErrorField As String
        
        ''' <summary>
        ''' The serializer sets this while reading and reads it back while writing. Unlike the data
        ''' members, its setter raises no PropertyChanged. Browsable(false) keeps it out of property
        ''' grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing value is left out of the written XML instead of
        ''' being written as a nil element. This member has no Order, and neither does
        ''' NewClientProcessingStatusError, so both are written before all ordered members, sorted
        ''' by name between themselves.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property NewClientProcessingStatus() As String
            Get
                Return Me.NewClientProcessingStatusField
            End Get
            Set
                ' This compares references, not contents. Assigning Nothing over Nothing, or the
                ' same instance again, does nothing. An equal string held in a different instance
                ' still replaces the field and raises the event.
                If (Object.ReferenceEquals(Me.NewClientProcessingStatusField, value) <> true) Then
                    Me.NewClientProcessingStatusField = value
                    ' The property name is passed as a literal, so renaming the property means
                    ' updating this string too. Otherwise listeners that watch the new name never
                    ' hear of changes.
                    Me.RaisePropertyChanged("NewClientProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property NewClientProcessingStatusError() As String
            Get
                Return Me.NewClientProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewClientProcessingStatusErrorField, value) <> true) Then
                    Me.NewClientProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("NewClientProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places this member right after the two unordered NewClient members. The rest
        ''' follow in ascending Order up to 19, so the written sequence is
        ''' NewClientProcessingStatus, NewClientProcessingStatusError, ClientUpdateProcessingStatus,
        ''' ClientUpdateProcessingStatusError, and onward. Readers that expect a fixed element
        ''' sequence depend on these numbers.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ClientUpdateProcessingStatus() As String
            Get
                Return Me.ClientUpdateProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientUpdateProcessingStatusField, value) <> true) Then
                    Me.ClientUpdateProcessingStatusField = value
                    Me.RaisePropertyChanged("ClientUpdateProcessingStatus")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 keeps the update error directly after its status. Inserting a new member means
        ''' choosing Order values that do not split a status from its error.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property ClientUpdateProcessingStatusError() As String
            Get
                Return Me.ClientUpdateProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientUpdateProcessingStatusErrorField, value) <> true) Then
                    Me.ClientUpdateProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("ClientUpdateProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The delete pair takes Orders 4 and 5, and the user pairs continue the same consecutive
        ''' numbering from Order 6.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ClientDeleteProcessingStatus() As String
            Get
                Return Me.ClientDeleteProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientDeleteProcessingStatusField, value) <> true) Then
                    Me.ClientDeleteProcessingStatusField = value
                    Me.RaisePropertyChanged("ClientDeleteProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property ClientDeleteProcessingStatusError() As String
            Get
                Return Me.ClientDeleteProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientDeleteProcessingStatusErrorField, value) <> true) Then
                    Me.ClientDeleteProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("ClientDeleteProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like every string member in this class, a Nothing value here is omitted on write. A
        ''' reader therefore sees a missing element and leaves its own field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property NewUserProcessingStatus() As String
            Get
                Return Me.NewUserProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewUserProcessingStatusField, value) <> true) Then
                    Me.NewUserProcessingStatusField = value
                    Me.RaisePropertyChanged("NewUserProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property NewUserProcessingStatusError() As String
            Get
                Return Me.NewUserProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewUserProcessingStatusErrorField, value) <> true) Then
                    Me.NewUserProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("NewUserProcessingStatusError")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property UserUpdateProcessingStatus() As String
            Get
                Return Me.UserUpdateProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserUpdateProcessingStatusField, value) <> true) Then
                    Me.UserUpdateProcessingStatusField = value
                    Me.RaisePropertyChanged("UserUpdateProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property UserUpdateProcessingStatusError() As String
            Get
                Return Me.UserUpdateProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserUpdateProcessingStatusErrorField, value) <> true) Then
                    Me.UserUpdateProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("UserUpdateProcessingStatusError")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property UserDeleteProcessingStatus() As String
            Get
                Return Me.UserDeleteProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserDeleteProcessingStatusField, value) <> true) Then
                    Me.UserDeleteProcessingStatusField = value
                    Me.RaisePropertyChanged("UserDeleteProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property UserDeleteProcessingStatusError() As String
            Get
                Return Me.UserDeleteProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserDeleteProcessingStatusErrorField, value) <> true) Then
                    Me.UserDeleteProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("UserDeleteProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 12 and 13 hold the server cache pair between the user pairs and the application
        ''' service pairs.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property ServerCacheProcessingStatus() As String
            Get
                Return Me.ServerCacheProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerCacheProcessingStatusField, value) <> true) Then
                    Me.ServerCacheProcessingStatusField = value
                    Me.RaisePropertyChanged("ServerCacheProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property ServerCacheProcessingStatusError() As String
            Get
                Return Me.ServerCacheProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerCacheProcessingStatusErrorField, value) <> true) Then
                    Me.ServerCacheProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("ServerCacheProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The application service pairs take Orders 14 through 19.
        ''' ApplicationServiceDeleteProcessingStatusError, at Order 19, is the last element written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public Property NewApplicationServiceProcessingStatus() As String
            Get
                Return Me.NewApplicationServiceProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewApplicationServiceProcessingStatusField, value) <> true) Then
                    Me.NewApplicationServiceProcessingStatusField = value
                    Me.RaisePropertyChanged("NewApplicationServiceProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public Property NewApplicationServiceProcessingStatusError() As String
            Get
                Return Me.NewApplicationServiceProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewApplicationServiceProcessingStatusErrorField, value) <> true) Then
                    Me.NewApplicationServiceProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("NewApplicationServiceProcessingStatusError")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=16)>  _
        Public Property ApplicationServiceUpdateProcessingStatus() As String
            Get
                Return Me.ApplicationServiceUpdateProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ApplicationServiceUpdateProcessingStatusField, value) <> true) Then
                    Me.ApplicationServiceUpdateProcessingStatusField = value
                    Me.RaisePropertyChanged("ApplicationServiceUpdateProcessingStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=17)>  _
        Public Property ApplicationServiceUpdateProcessingStatusError() As String
            Get
                Return Me.ApplicationServiceUpdateProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ApplicationServiceUpdateProcessingStatusErrorField, value) <> true) Then
                    Me.ApplicationServiceUpdateProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("ApplicationServiceUpdateProcessingStatusError")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=18)>  _
        Public Property ApplicationServiceDeleteProcessingStatus() As String
            Get
                Return Me.ApplicationServiceDeleteProcessingStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ApplicationServiceDeleteProcessingStatusField, value) <> true) Then
                    Me.ApplicationServiceDeleteProcessingStatusField = value
                    Me.RaisePropertyChanged("ApplicationServiceDeleteProcessingStatus")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The setter follows the same reference check as the other string members, so an equal but
        ''' separate string instance still raises the event.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=19)>  _
        Public Property ApplicationServiceDeleteProcessingStatusError() As String
            Get
                Return Me.ApplicationServiceDeleteProcessingStatusErrorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ApplicationServiceDeleteProcessingStatusErrorField, value) <> true) Then
                    Me.ApplicationServiceDeleteProcessingStatusErrorField = value
                    Me.RaisePropertyChanged("ApplicationServiceDeleteProcessingStatusError")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners attach here. When none are attached, the RaiseEvent in RaisePropertyChanged
        ''' does nothing rather than failing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter calls this, and Protected lets a derived class signal changes with the same
        ''' event. Handlers run synchronously on the caller's thread after the field is already
        ''' updated. A handler that throws therefore escapes from the setter while leaving the new
        ''' value stored.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''DataCenterLog
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DataCenterLog", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class DataCenterLog
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Like the status class, this holds elements the DataCenterLog contract does not declare.
        ''' Field-based formatting skips it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This string field and the other string fields here are OptionalField and may be Nothing.
        ''' DateTimeField and detailAvailableField are not marked this way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataCenterLogIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private operationField As String
        
        ''' <summary>
        ''' No OptionalField, so field-based reading treats this field as required. It holds Date's
        ''' default, the first instant of year 1, until set.
        ''' </summary>
        Private DateTimeField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private messageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientCompanyCodeField As String
        
        ''' <summary>
        ''' This value-type field has no OptionalField, like DateTimeField. It holds False until
        ''' assigned.
        ''' </summary>
        Private detailAvailableField As Boolean
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataCenterLogID and operation have no Order, so they are written first, sorted by name.
        ''' DataCenterLogID comes before operation because uppercase D sorts ahead of lowercase o.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property DataCenterLogID() As String
            Get
                Return Me.DataCenterLogIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataCenterLogIDField, value) <> true) Then
                    Me.DataCenterLogIDField = value
                    Me.RaisePropertyChanged("DataCenterLogID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property operation() As String
            Get
                Return Me.operationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.operationField, value) <> true) Then
                    Me.operationField = value
                    Me.RaisePropertyChanged("operation")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired true means the element is always written, even at its default value, and
        ''' reading fails if it is missing. Order 2 places it after the two unordered members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property [DateTime]() As Date
            Get
                Return Me.DateTimeField
            End Get
            Set
                ' Date.Equals compares ticks only, so a value with the same ticks but a different
                ' Kind counts as unchanged. For example, assigning a Utc value over a Local value
                ' with identical ticks keeps Kind as Local and raises no event.
                If ((Me.DateTimeField.Equals(value) <> true)) Then
                    Me.DateTimeField = value
                    Me.RaisePropertyChanged("DateTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 writes message after DateTime. A Nothing message is omitted rather than written
        ''' empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.messageField, value) <> true) Then
                    Me.messageField = value
                    Me.RaisePropertyChanged("message")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 places this code after message and before detailAvailable.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ClientCompanyCode() As String
            Get
                Return Me.ClientCompanyCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientCompanyCodeField, value) <> true) Then
                    Me.ClientCompanyCodeField = value
                    Me.RaisePropertyChanged("ClientCompanyCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like DateTime, so a False value is still written and a payload without it fails
        ''' to read. Order 5 makes it the last element written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property detailAvailable() As Boolean
            Get
                Return Me.detailAvailableField
            End Get
            Set
                ' Boolean Equals compares values, so assigning True twice raises the event only
                ' once.
                If ((Me.detailAvailableField.Equals(value) <> true)) Then
                    Me.detailAvailableField = value
                    Me.RaisePropertyChanged("detailAvailable")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''DataCenterLogDetail
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DataCenterLogDetail", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class DataCenterLogDetail
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept only for data-contract round trips of DataCenterLogDetail; field-based formatting
        ''' skips it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unlike messageField, this is not OptionalField, so field-based reading needs it present.
        ''' </summary>
        Private DateTimeField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private messageField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required and unordered, so it is always written. It comes before message, which is also
        ''' unordered, because the names sort with uppercase D ahead of lowercase m.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property [DateTime]() As Date
            Get
                Return Me.DateTimeField
            End Get
            Set
                ' The same ticks-only Date comparison applies as in DataCenterLog. A change of
                ' Kind alone is neither stored nor announced.
                If ((Me.DateTimeField.Equals(value) <> true)) Then
                    Me.DateTimeField = value
                    Me.RaisePropertyChanged("DateTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing message is omitted from the output, so a reader cannot tell an omitted message
        ''' from a Nothing one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.messageField, value) <> true) Then
                    Me.messageField = value
                    Me.RaisePropertyChanged("message")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''ClientFirewallRuleReturnValues
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientFirewallRuleReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class ClientFirewallRuleReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Holds False on a new instance until set, and field-based reading treats it as required
        ''' because it lacks OptionalField.
        ''' </summary>
        Private CommandSuccessfulField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        ''' <summary>
        ''' This field holds an array reference. The setter stores the caller's array itself, so
        ''' later changes the caller makes to that array show through this object.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirewallRuleListField() As FirewallRule
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so it is written even when False and must be present on read. Being unordered,
        ''' it comes before errordescription because uppercase C sorts ahead of lowercase e.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                Return Me.CommandSuccessfulField
            End Get
            Set
                If ((Me.CommandSuccessfulField.Equals(value) <> true)) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted when Nothing. Nothing here ties its presence to CommandSuccessful being False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property errordescription() As String
            Get
                Return Me.errordescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.errordescriptionField, value) <> true) Then
                    Me.errordescriptionField = value
                    Me.RaisePropertyChanged("errordescription")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 writes the list last. Omitted when Nothing, so a reader gets Nothing rather than
        ''' an empty array. An empty array, however, is not Nothing and is still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property FirewallRuleList() As FirewallRule()
            Get
                Return Me.FirewallRuleListField
            End Get
            Set
                ' Only a different array reference raises the event. Assigning the same array
                ' back, or changing elements inside the current array, raises nothing, so
                ' listeners are not told of in-place element changes.
                If (Object.ReferenceEquals(Me.FirewallRuleListField, value) <> true) Then
                    Me.FirewallRuleListField = value
                    Me.RaisePropertyChanged("FirewallRuleList")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same contract as the other classes: PropertyChanged fires once per stored change,
        ''' carrying the property name.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Runs handlers synchronously after the field is updated. With no listeners it does
        ''' nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
