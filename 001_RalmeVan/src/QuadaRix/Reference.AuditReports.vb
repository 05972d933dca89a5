' Defines the data contracts that carry replies for audit report features: an enabled flag,
' account lockout notification settings with recipients, file change records and user activity
' records. Each class keeps private backing fields behind properties whose setters store a value
' and raise PropertyChanged only when it differs. Strings and arrays are compared by reference,
' and Booleans and dates by Equals. The four ReturnValues classes share errordescription and
' CommandSuccessful, and two of them wrap arrays of the record classes FileAuditReportData and
' UserActivityReportData declared further down. Every class implements IExtensibleDataObject, so
' elements it does not know survive a deserialize and serialize round trip.
Namespace QuadaRix
    
    ''' <summary>
    ''' Reply holding a success flag, an enabled flag and an optional error text. The DataContract
    ''' Name and Namespace set the XML names, so renaming the class leaves the wire format alone,
    ''' but changing either attribute value stops it matching the other side. DebuggerStepThrough
    ''' makes the debugger step over its accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GeneralIsEnabledCommandReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class GeneralIsEnabledCommandReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements read from the wire that match no member here, so they can be written back
        ''' out. NonSerialized keeps it out of binary serialization, while the data contract
        ''' serializer reaches it through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of a stream that lacks this field succeed and
        ''' leave it Nothing. The Boolean fields carry no such mark, so such streams are expected to
        ''' contain them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        ''' <summary>
        ''' Defaults to False until set, so a reply built without assigning it reports failure.
        ''' </summary>
        Private CommandSuccessfulField As Boolean
        
        ''' <summary>
        ''' Its property is marked IsRequired, so the XML must contain an Enabled element, and False
        ''' is written out rather than omitted.
        ''' </summary>
        Private EnabledField As Boolean
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Assigned without a change check and without raising PropertyChanged, unlike the
                ' data members below.
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''errordescription
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property errordescription() As String
            Get
                ' EmitDefaultValue false leaves a Nothing description out of the XML entirely.
                ' With no Order set, this member is written before the ordered ones.
                Return Me.errordescriptionField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. Replacing "x" with a different
                ' string instance that also holds "x" still stores it and raises the event, while
                ' setting Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.errordescriptionField, value) <> true) Then
                    Me.errordescriptionField = value
                    ' Raised after the field is updated, so handlers that read the property see
                    ' the new value.
                    Me.RaisePropertyChanged("errordescription")
                End If
            End Set
        End Property
        
        '''<summary>
        '''CommandSuccessful
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                ' IsRequired with Order 1: deserialization throws a SerializationException when
                ' the CommandSuccessful element is absent, and on write the element follows
                ' errordescription.
                Return Me.CommandSuccessfulField
            End Get
            Set
                ' Boolean Equals compares values, so assigning True twice in a row raises the
                ' event only the first time.
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Enabled
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property Enabled() As Boolean
            Get
                Return Me.EnabledField
            End Get
            Set
                ' Same value check as CommandSuccessful; Order 2 places Enabled after it in the
                ' XML.
                If (Me.EnabledField.Equals(value) <> true) Then
                    Me.EnabledField = value
                    Me.RaisePropertyChanged("Enabled")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters need no null check.
            ' Handlers run synchronously on the thread that called the setter. The method is
            ' Protected, so a derived class can raise the event for its own property names.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Repeats the shape of GeneralIsEnabledCommandReturnValues and adds Recipients as element
    ''' order 3. The two classes are unrelated types, so code handling both cannot treat one as the
    ''' other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AccountLockoutNotificationsReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class AccountLockoutNotificationsReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        Private CommandSuccessfulField As Boolean
        
        Private EnabledField As Boolean
        
        ''' <summary>
        ''' OptionalField lets binary streams without recipients load with Nothing here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RecipientsField As ArrayOfString
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''errordescription
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property errordescription() As String
            Get
                ' Same omission rule as in the other replies: a Nothing description produces no
                ' element.
                Return Me.errordescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.errordescriptionField, value) <> true) Then
                    Me.errordescriptionField = value
                    Me.RaisePropertyChanged("errordescription")
                End If
            End Set
        End Property
        
        '''<summary>
        '''CommandSuccessful
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                Return Me.CommandSuccessfulField
            End Get
            Set
                ' A change raises the event; re-assigning the current value is silent.
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Enabled
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property Enabled() As Boolean
            Get
                Return Me.EnabledField
            End Get
            Set
                If (Me.EnabledField.Equals(value) <> true) Then
                    Me.EnabledField = value
                    Me.RaisePropertyChanged("Enabled")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Recipients
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Recipients() As ArrayOfString
            Get
                ' EmitDefaultValue false omits a Nothing Recipients from the XML. It then
                ' deserializes as Nothing rather than an empty instance, so readers see Nothing
                ' when no recipients were sent.
                Return Me.RecipientsField
            End Get
            Set
                ' Only replacing the reference raises the event. Edits made inside the held
                ' ArrayOfString instance pass unnoticed here.
                If (Object.ReferenceEquals(Me.RecipientsField, value) <> true) Then
                    Me.RecipientsField = value
                    Me.RaisePropertyChanged("Recipients")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply carrying an array of FileAuditReportData records. It has no Enabled member, so the
    ''' list takes element order 2 right after CommandSuccessful.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FileAuditReportDataReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class FileAuditReportDataReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        Private CommandSuccessfulField As Boolean
        
        ''' <summary>
        ''' Array field that stays Nothing until assigned. OptionalField lets binary streams omit
        ''' it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileAuditReportDataListField() As FileAuditReportData
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''errordescription
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property errordescription() As String
            Get
                ' Left out of the XML when Nothing, as in the other replies.
                Return Me.errordescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.errordescriptionField, value) <> true) Then
                    Me.errordescriptionField = value
                    Me.RaisePropertyChanged("errordescription")
                End If
            End Set
        End Property
        
        '''<summary>
        '''CommandSuccessful
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                ' Required on read. A reply missing this element fails to deserialize instead of
                ' defaulting to False.
                Return Me.CommandSuccessfulField
            End Get
            Set
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        '''<summary>
        '''FileAuditReportDataList
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property FileAuditReportDataList() As FileAuditReportData()
            Get
                ' Returns the held array itself, so a caller writing into its slots changes this
                ' object's data without any PropertyChanged.
                Return Me.FileAuditReportDataListField
            End Get
            Set
                ' Only a new array reference raises the event. Nothing and an empty array differ:
                ' Nothing is omitted on write, while an empty array is written as an empty element
                ' and reads back as a zero-length array.
                If (Object.ReferenceEquals(Me.FileAuditReportDataListField, value) <> true) Then
                    Me.FileAuditReportDataListField = value
                    Me.RaisePropertyChanged("FileAuditReportDataList")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One file change record. All seven members are strings marked optional, so any of them comes
    ''' back as Nothing when the sender omits it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FileAuditReportData", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class FileAuditReportData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PathField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NewPathField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserNameField As String
        
        ''' <summary>
        ''' Kept as text, not Date, so no parsing or time zone conversion happens here; the string's
        ''' format is whatever the sender wrote.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ChangeTimeUTCField As String
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''Name
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Name() As String
            Get
                ' Name and Path have no Order, so the serializer writes them first in alphabetical
                ' order, Name then Path. NewName at order 2 through ChangeTimeUTC at order 6
                ' follow.
                Return Me.NameField
            End Get
            Set
                ' Clearing Name by setting Nothing raises the event once; a second Nothing raises
                ' none.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Path
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Path() As String
            Get
                Return Me.PathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PathField, value) <> true) Then
                    Me.PathField = value
                    Me.RaisePropertyChanged("Path")
                End If
            End Set
        End Property
        
        '''<summary>
        '''NewName
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property NewName() As String
            Get
                ' No member here uses Order 1. Orders only rank members, so the gap changes
                ' nothing on the wire.
                Return Me.NewNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NewNameField, value) <> true) Then
                    Me.NewNameField = value
                    Me.RaisePropertyChanged("NewName")
                End If
            End Set
        End Property
        
        '''<summary>
        '''NewPath
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property NewPath() As String
            Get
                Return Me.NewPathField
            End Get
            Set
                ' NewPath follows the same reference check, so assigning an equal path held in a
                ' new string instance still counts as a change.
                If (Object.ReferenceEquals(Me.NewPathField, value) <> true) Then
                    Me.NewPathField = value
                    Me.RaisePropertyChanged("NewPath")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Action
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Action() As String
            Get
                Return Me.ActionField
            End Get
            Set
                ' Action is free text. No set of allowed values is checked on assignment.
                If (Object.ReferenceEquals(Me.ActionField, value) <> true) Then
                    Me.ActionField = value
                    Me.RaisePropertyChanged("Action")
                End If
            End Set
        End Property
        
        '''<summary>
        '''UserName
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                ' An empty string and Nothing are different references here, and only Nothing is
                ' omitted on write.
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property
        
        '''<summary>
        '''ChangeTimeUTC
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property ChangeTimeUTC() As String
            Get
                Return Me.ChangeTimeUTCField
            End Get
            Set
                ' References are compared, not timestamps, so two strings naming the same instant
                ' in different text still count as a change.
                If (Object.ReferenceEquals(Me.ChangeTimeUTCField, value) <> true) Then
                    Me.ChangeTimeUTCField = value
                    Me.RaisePropertyChanged("ChangeTimeUTC")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Parallel to FileAuditReportDataReturnValues, wrapping UserActivityReportData records at
    ''' element order 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserActivityReportDataReturnValues", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class UserActivityReportDataReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        Private CommandSuccessfulField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserActivityReportDataListField() As UserActivityReportData
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''errordescription
        '''</summary>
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
        
        '''<summary>
        '''CommandSuccessful
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                Return Me.CommandSuccessfulField
            End Get
            Set
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        '''<summary>
        '''UserActivityReportDataList
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property UserActivityReportDataList() As UserActivityReportData()
            Get
                ' Same reference behaviour as the file list: edits inside the returned array's
                ' elements bypass PropertyChanged on this object.
                Return Me.UserActivityReportDataListField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserActivityReportDataListField, value) <> true) Then
                    Me.UserActivityReportDataListField = value
                    Me.RaisePropertyChanged("UserActivityReportDataList")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One user activity entry. Unlike FileAuditReportData, its time is a Date value and is
    ''' required.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserActivityReportData", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.SerializableAttribute()>  _
    Public Class UserActivityReportData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActionField As String
        
        ''' <summary>
        ''' Starts as Date.MinValue until set. Because the member is required, a missing element
        ''' fails deserialization rather than leaving that default in place.
        ''' </summary>
        Private DateTimeUTCField As Date
        
        '''<summary>
        '''ExtensionData
        '''</summary>
        <System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''UserName
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property UserName() As String
            Get
                ' UserName has no Order, so it is written first, followed by Action at order 1 and
                ' DateTimeUTC at order 2.
                Return Me.UserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property
        
        '''<summary>
        '''Action
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Action() As String
            Get
                Return Me.ActionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ActionField, value) <> true) Then
                    Me.ActionField = value
                    Me.RaisePropertyChanged("Action")
                End If
            End Set
        End Property
        
        '''<summary>
        '''DateTimeUTC
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property DateTimeUTC() As Date
            Get
                ' The value is returned with whatever Kind it was assigned or deserialized with;
                ' no conversion to UTC happens here.
                Return Me.DateTimeUTCField
            End Get
            Set
                ' Date.Equals compares ticks and ignores Kind. Assigning a Local value with the
                ' same ticks over a Utc value raises no event and keeps the Utc value.
                If (Me.DateTimeUTCField.Equals(value) <> true) Then
                    Me.DateTimeUTCField = value
                    Me.RaisePropertyChanged("DateTimeUTC")
                End If
            End Set
        End Property
        
        '''<summary>
        '''PropertyChanged
        '''</summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''RaisePropertyChanged
        '''</summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Every setter in this class ends here when a value changes, so an attached handler is
            ' the only notification a change produces.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
