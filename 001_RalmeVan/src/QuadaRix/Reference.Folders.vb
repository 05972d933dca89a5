' Defines the data contracts that carry folder listings, folder permissions and resource totals
' across a DataContractSerializer-based service boundary. ClientFolderReturnValues wraps
' ClientFolder items, and ClientFolderPermissionsReturnValues wraps ClientFolderPermissions items,
' each alongside a success flag and error text. DataFolderInfo, FolderPermission and
' ClientResourceDataReturnValues stand alone. All seven classes follow one pattern: a private
' backing field per member, and a setter that stores a changed value and then raises
' PropertyChanged with the member's name. Each also has an ExtensionData slot that keeps XML
' elements the contract does not know, so they survive a read-modify-write round trip. The
' DataContract and DataMember attributes fix the element names, their order and which members are
' required, so any change to them alters what peers must send and accept.
Namespace QuadaRix
    
    ''' <summary>
    ''' The contract Name and Namespace pin the XML element name and namespace, so renaming this
    ''' class in code leaves the wire format unchanged, while editing either attribute value breaks
    ''' exchange with peers that expect the current names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DataFolderInfo", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class DataFolderInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds unknown elements read during data contract deserialization; it is marked
        ''' NonSerialized, so a copy made through Serializable-style serialization comes back with
        ''' this slot empty.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets Serializable-style deserialization succeed when a stream lacks this
        ''' field, leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataServerPathField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataServerField As String
        
        ''' <summary>
        ''' Raised only through RaisePropertyChanged from the property setters; ExtensionData has no
        ''' notification, so changes to it are never announced.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The serializer fills this on read and writes its contents back on write; replacing it
        ''' with Nothing drops any preserved unknown elements from the next message sent.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue false means a Nothing path is left out of the XML entirely, and a
        ''' receiver that finds the element absent leaves the property Nothing; an empty string is
        ''' still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property DataServerPath() As String
            Get
                Return Me.DataServerPathField
            End Get
            Set
                ' The change test is by reference, so a different String instance with the same
                ' text still counts as a change and raises PropertyChanged, while reassigning the
                ' very same instance is ignored.
                If (Object.ReferenceEquals(Me.DataServerPathField, value) <> true) Then
                    Me.DataServerPathField = value
                    ' The event fires after the field is updated, so handlers that read
                    ' DataServerPath see the new value.
                    Me.RaisePropertyChanged("DataServerPath")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With Order 1 this element is written after DataServerPath, which has no Order and so
        ''' sorts first; swapping these attributes would reverse the element sequence, and a reader
        ''' expecting the old sequence would not match the moved element to this member.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property DataServer() As String
            Get
                Return Me.DataServerField
            End Get
            Set
                ' Same reference test as DataServerPath: text parsed freshly from a new message
                ' arrives as a new instance and so raises the event even when the text is
                ' unchanged.
                If (Object.ReferenceEquals(Me.DataServerField, value) <> true) Then
                    Me.DataServerField = value
                    Me.RaisePropertyChanged("DataServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Protected so a derived class can raise notifications for its own members; RaiseEvent
        ''' does nothing when no handler is attached, so the setters work without subscribers.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a folder listing result. It is written as errordescription, then the required
    ''' CommandSuccessful, then the optional ClientFolderList, because unnumbered members come
    ''' before Order 1, which comes before Order 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientFolderReturnValues", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientFolderReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        ''' <summary>
        ''' Not marked OptionalField, unlike the string and array fields, so a Serializable-style
        ''' stream that lacks this value fails to deserialize.
        ''' </summary>
        Private CommandSuccessfulField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientFolderListField() As ClientFolder
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Name is given on the DataMember, so the lowercase property name itself is the XML
        ''' element name; renaming the property renames the element on the wire.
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
        ''' IsRequired true makes deserialization throw a SerializationException when the element is
        ''' absent, so a peer must send it even when it is False, which is also its value on a newly
        ''' built object.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CommandSuccessful() As Boolean
            Get
                Return Me.CommandSuccessfulField
            End Get
            Set
                ' Boolean.Equals compares values, so setting False when the field already holds
                ' False raises no event; only a flip from one value to the other notifies.
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing list is left out of the XML and comes back as Nothing, while an empty array is
        ''' written as an empty element and comes back as an empty array, so readers should handle
        ''' both cases.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ClientFolderList() As ClientFolder()
            Get
                Return Me.ClientFolderListField
            End Get
            Set
                ' Because the check is by reference, changing elements inside the existing array
                ' raises no notification; only assigning a different array object, or Nothing,
                ' does.
                If (Object.ReferenceEquals(Me.ClientFolderListField, value) <> true) Then
                    Me.ClientFolderListField = value
                    Me.RaisePropertyChanged("ClientFolderList")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously inside the setter on the caller's thread, so a handler that
        ''' throws aborts the assignment call after the field has already changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Item contract with a single optional FolderPath member; instances travel as the elements of
    ''' ClientFolderReturnValues.ClientFolderList.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientFolder", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientFolder
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FolderPathField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FolderPath() As String
            Get
                Return Me.FolderPathField
            End Get
            Set
                ' As elsewhere, a new String instance with equal text counts as a change and
                ' raises PropertyChanged.
                If (Object.ReferenceEquals(Me.FolderPathField, value) <> true) Then
                    Me.FolderPathField = value
                    Me.RaisePropertyChanged("FolderPath")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Result wrapper laid out like ClientFolderReturnValues. The only difference is that its Order
    ''' 2 member carries ClientFolderPermissions items in ClientFolderPermissionsList.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientFolderPermissionsReturnValues", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientFolderPermissionsReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private errordescriptionField As String
        
        Private CommandSuccessfulField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientFolderPermissionsListField() As ClientFolderPermissions
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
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
        ''' Required like ClientFolderReturnValues.CommandSuccessful: a response without this
        ''' element cannot be read into this type.
        ''' </summary>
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
        
        ''' <summary>
        ''' Written only when it is not Nothing; each item serializes under the
        ''' ClientFolderPermissions contract name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ClientFolderPermissionsList() As ClientFolderPermissions()
            Get
                Return Me.ClientFolderPermissionsListField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientFolderPermissionsListField, value) <> true) Then
                    Me.ClientFolderPermissionsListField = value
                    Me.RaisePropertyChanged("ClientFolderPermissionsList")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A single permission entry with an optional Name and three required flags. It is written as
    ''' Name, then ViewOnly (both unnumbered and sorted by name), then FullControl at Order 2 and
    ''' Pending at Order 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientFolderPermissions", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientFolderPermissions
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' The three Boolean fields lack OptionalField and start as False on a new instance;
        ''' nothing here ties ViewOnly to FullControl, so both may be True or both False.
        ''' </summary>
        Private ViewOnlyField As Boolean
        
        Private FullControlField As Boolean
        
        Private PendingField As Boolean
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required with no Order, so it sorts by name among the unnumbered members, after Name and
        ''' before every numbered member.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ViewOnly() As Boolean
            Get
                Return Me.ViewOnlyField
            End Get
            Set
                If (Me.ViewOnlyField.Equals(value) <> true) Then
                    Me.ViewOnlyField = value
                    Me.RaisePropertyChanged("ViewOnly")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 with no member at Order 1 is accepted, because only relative order matters;
        ''' FullControl follows all unnumbered members and precedes Pending.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property FullControl() As Boolean
            Get
                Return Me.FullControlField
            End Get
            Set
                If (Me.FullControlField.Equals(value) <> true) Then
                    Me.FullControlField = value
                    Me.RaisePropertyChanged("FullControl")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and last in the sequence; a message lacking this element fails to deserialize
        ''' even when the other flags are present.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property Pending() As Boolean
            Get
                Return Me.PendingField
            End Get
            Set
                If (Me.PendingField.Equals(value) <> true) Then
                    Me.PendingField = value
                    Me.RaisePropertyChanged("Pending")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Permission entry that names its folder and its user or group. FolderPath, UserOrGroupName
    ''' and ViewOnly carry no Order and are written in name order, followed by FullControl at Order
    ''' 3. Unlike ClientFolderPermissions, it has no Pending flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FolderPermission", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class FolderPermission
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FolderPathField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserOrGroupNameField As String
        
        Private ViewOnlyField As Boolean
        
        Private FullControlField As Boolean
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FolderPath() As String
            Get
                Return Me.FolderPathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FolderPathField, value) <> true) Then
                    Me.FolderPathField = value
                    Me.RaisePropertyChanged("FolderPath")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional and omitted when Nothing, so a message can carry a permission with no user or
        ''' group named; this class does not check for that.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property UserOrGroupName() As String
            Get
                Return Me.UserOrGroupNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserOrGroupNameField, value) <> true) Then
                    Me.UserOrGroupNameField = value
                    Me.RaisePropertyChanged("UserOrGroupName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required with no Order, so it is the third unnumbered member by name, after FolderPath
        ''' and UserOrGroupName.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ViewOnly() As Boolean
            Get
                Return Me.ViewOnlyField
            End Get
            Set
                If (Me.ViewOnlyField.Equals(value) <> true) Then
                    Me.ViewOnlyField = value
                    Me.RaisePropertyChanged("ViewOnly")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 places this after all three unnumbered members; a missing element throws on
        ''' deserialization because the member is required.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property FullControl() As Boolean
            Get
                Return Me.FullControlField
            End Get
            Set
                If (Me.FullControlField.Equals(value) <> true) Then
                    Me.FullControlField = value
                    Me.RaisePropertyChanged("FullControl")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Resource totals made of eight required numeric members. TotalServers has no Order and is
    ''' written first, followed by the rest at Order 1 through 7 in declaration order. A message
    ''' missing any one of them fails to deserialize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ClientResourceDataReturnValues", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ClientResourceDataReturnValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The value-type fields start at 0 on a new instance, and since EmitDefaultValue is left
        ''' at its default, zeros are still written rather than omitted.
        ''' </summary>
        Private TotalServersField As Integer
        
        Private TSDServersField As Integer
        
        Private PowerUserServersField As Integer
        
        Private DataServersField As Integer
        
        ''' <summary>
        ''' TotalRam is Decimal while the other totals are Integer, so it is the only member that
        ''' keeps fractional amounts; an Integer member cannot hold more than 2,147,483,647, and a
        ''' larger number in the XML fails to read.
        ''' </summary>
        Private TotalRamField As Decimal
        
        Private TotalCPUField As Integer
        
        Private TotalStorageField As Integer
        
        ''' <summary>
        ''' No relation between TotalStorageUsed and TotalStorage is enforced here; the setters
        ''' accept any Integer, so used may exceed total and either may be negative.
        ''' </summary>
        Private TotalStorageUsedField As Integer
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property TotalServers() As Integer
            Get
                Return Me.TotalServersField
            End Get
            Set
                ' Integer.Equals compares values, so assigning the current count again raises no
                ' event.
                If (Me.TotalServersField.Equals(value) <> true) Then
                    Me.TotalServersField = value
                    Me.RaisePropertyChanged("TotalServers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property TSDServers() As Integer
            Get
                Return Me.TSDServersField
            End Get
            Set
                If (Me.TSDServersField.Equals(value) <> true) Then
                    Me.TSDServersField = value
                    Me.RaisePropertyChanged("TSDServers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property PowerUserServers() As Integer
            Get
                Return Me.PowerUserServersField
            End Get
            Set
                If (Me.PowerUserServersField.Equals(value) <> true) Then
                    Me.PowerUserServersField = value
                    Me.RaisePropertyChanged("PowerUserServers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property DataServers() As Integer
            Get
                Return Me.DataServersField
            End Get
            Set
                If (Me.DataServersField.Equals(value) <> true) Then
                    Me.DataServersField = value
                    Me.RaisePropertyChanged("DataServers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property TotalRam() As Decimal
            Get
                Return Me.TotalRamField
            End Get
            Set
                ' Decimal.Equals compares numeric value, so 2.0 and 2.00 are equal; assigning 2.00
                ' over 2.0 raises no event and keeps the stored 2.0, which is what then
                ' serializes.
                If (Me.TotalRamField.Equals(value) <> true) Then
                    Me.TotalRamField = value
                    Me.RaisePropertyChanged("TotalRam")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property TotalCPU() As Integer
            Get
                Return Me.TotalCPUField
            End Get
            Set
                If (Me.TotalCPUField.Equals(value) <> true) Then
                    Me.TotalCPUField = value
                    Me.RaisePropertyChanged("TotalCPU")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property TotalStorage() As Integer
            Get
                Return Me.TotalStorageField
            End Get
            Set
                If (Me.TotalStorageField.Equals(value) <> true) Then
                    Me.TotalStorageField = value
                    Me.RaisePropertyChanged("TotalStorage")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 7 is the highest, so this is the last element written for the message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property TotalStorageUsed() As Integer
            Get
                Return Me.TotalStorageUsedField
            End Get
            Set
                If (Me.TotalStorageUsedField.Equals(value) <> true) Then
                    Me.TotalStorageUsedField = value
                    Me.RaisePropertyChanged("TotalStorageUsed")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' As in the other classes, handlers run inside the setter after the field changes, so a
        ''' handler that reads the other totals sees any earlier assignments but not later ones.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
