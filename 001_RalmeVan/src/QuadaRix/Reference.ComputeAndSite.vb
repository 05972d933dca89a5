' Defines the data contracts this program exchanges with a service: numeric per-user and
' per-server quantities with a few descriptive strings, a set of per-server counts, a status with
' a message, a container with no declared members, and a holder for four optional nested objects.
' Every class uses the same pattern. Each private backing field sits behind a public property
' whose setter writes only when the value differs and then raises PropertyChanged. An
' ExtensionData slot keeps elements the contract does not declare, so reading and rewriting a
' message does not drop them. The classes share no state. Their only link is that ActionResult
' holds an ExtensionDataObject, and no call order is required.
Namespace QuadaRix
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these accessors. Serializable and
    ''' DataContract together let both the field-based formatter path and DataContractSerializer
    ''' handle the class, each reading different attributes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ComputeValues", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class ComputeValues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from the field-based formatter path. DataContractSerializer reaches it only
        ''' through the ExtensionData property: it stores unrecognised elements here on read and
        ''' writes them back on write.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' On the field-based path, OptionalField lets a stream that lacks this string still load.
        ''' The Nullable and Boolean fields below carry no such mark, so such a stream must contain
        ''' them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResourcePoolNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private resourceAllocationTypeField As String
        
        ''' <summary>
        ''' Nullable keeps "no value" distinct from 0. Because the property is IsRequired, the
        ''' element must still appear, but it may be nil, which reads back as Nothing.
        ''' </summary>
        Private numConfiguredUsersField As System.Nullable(Of Integer)
        
        Private numActiveUsersField As System.Nullable(Of Integer)
        
        Private ramGBPerUserField As System.Nullable(Of Double)
        
        Private cpuPerUserField As System.Nullable(Of Double)
        
        Private minRamGBPerServerField As System.Nullable(Of Integer)
        
        Private maxRamGBPerServerField As System.Nullable(Of Integer)
        
        Private minCpuPerServerField As System.Nullable(Of Integer)
        
        Private maxCpuPerServerField As System.Nullable(Of Integer)
        
        Private additionalRamGBPerServerField As System.Nullable(Of Integer)
        
        Private additionalCpuPerServerField As System.Nullable(Of Integer)
        
        Private fixedRamGBField As System.Nullable(Of Integer)
        
        Private fixedCpuField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private seriesField As String
        
        ''' <summary>
        ''' A plain Boolean with default False, so unlike the Nullable members it cannot express
        ''' that no value was supplied.
        ''' </summary>
        Private isApplicationServiceField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StorageTypeField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This setter has no change check and raises no event, so replacing the extension data is
        ''' invisible to PropertyChanged listeners.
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
        ''' With EmitDefaultValue false, a Nothing value causes the element to be left out entirely
        ''' rather than written as nil. An empty string is not the default, so it is still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property CompanyCode() As String
            Get
                Return Me.CompanyCodeField
            End Get
            Set
                ' ReferenceEquals compares identity, not text. If the field holds "A" and a
                ' separately built string "A" is assigned, the field is replaced and the event
                ' fires. Assigning Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.CompanyCodeField, value) <> true) Then
                    Me.CompanyCodeField = value
                    Me.RaisePropertyChanged("CompanyCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ResourcePoolName() As String
            Get
                Return Me.ResourcePoolNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResourcePoolNameField, value) <> true) Then
                    Me.ResourcePoolNameField = value
                    Me.RaisePropertyChanged("ResourcePoolName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property resourceAllocationType() As String
            Get
                Return Me.resourceAllocationTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.resourceAllocationTypeField, value) <> true) Then
                    Me.resourceAllocationTypeField = value
                    Me.RaisePropertyChanged("resourceAllocationType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired means a message missing this element fails deserialization with a
        ''' SerializationException. It also means the element is always written, as nil when the
        ''' value is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property numConfiguredUsers() As System.Nullable(Of Integer)
            Get
                Return Me.numConfiguredUsersField
            End Get
            Set
                ' Nullable Equals treats Nothing and Nothing as equal, so no event fires. Nothing
                ' versus 0 is unequal, so clearing a stored zero does raise PropertyChanged.
                If (Me.numConfiguredUsersField.Equals(value) <> true) Then
                    Me.numConfiguredUsersField = value
                    Me.RaisePropertyChanged("numConfiguredUsers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property numActiveUsers() As System.Nullable(Of Integer)
            Get
                Return Me.numActiveUsersField
            End Get
            Set
                If (Me.numActiveUsersField.Equals(value) <> true) Then
                    Me.numActiveUsersField = value
                    Me.RaisePropertyChanged("numActiveUsers")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 5 places this element after numActiveUsers. Like the other required members it
        ''' must be present on read, although it may be nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property ramGBPerUser() As System.Nullable(Of Double)
            Get
                Return Me.ramGBPerUserField
            End Get
            Set
                ' The comparison is exact, with no tolerance. If the field holds 0.3 and 0.1 + 0.2
                ' is assigned, the values differ in the last bit, so the field changes and the
                ' event fires. NaN over NaN raises nothing, because Double.Equals counts NaN as
                ' equal to itself even though NaN = NaN is False.
                If (Me.ramGBPerUserField.Equals(value) <> true) Then
                    Me.ramGBPerUserField = value
                    Me.RaisePropertyChanged("ramGBPerUser")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property cpuPerUser() As System.Nullable(Of Double)
            Get
                Return Me.cpuPerUserField
            End Get
            Set
                If (Me.cpuPerUserField.Equals(value) <> true) Then
                    Me.cpuPerUserField = value
                    Me.RaisePropertyChanged("cpuPerUser")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The min and max pairs here and below are stored independently. Setting one never checks
        ''' or adjusts its partner.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property minRamGBPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.minRamGBPerServerField
            End Get
            Set
                If (Me.minRamGBPerServerField.Equals(value) <> true) Then
                    Me.minRamGBPerServerField = value
                    Me.RaisePropertyChanged("minRamGBPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property maxRamGBPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.maxRamGBPerServerField
            End Get
            Set
                If (Me.maxRamGBPerServerField.Equals(value) <> true) Then
                    Me.maxRamGBPerServerField = value
                    Me.RaisePropertyChanged("maxRamGBPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property minCpuPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.minCpuPerServerField
            End Get
            Set
                If (Me.minCpuPerServerField.Equals(value) <> true) Then
                    Me.minCpuPerServerField = value
                    Me.RaisePropertyChanged("minCpuPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property maxCpuPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.maxCpuPerServerField
            End Get
            Set
                If (Me.maxCpuPerServerField.Equals(value) <> true) Then
                    Me.maxCpuPerServerField = value
                    Me.RaisePropertyChanged("maxCpuPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property additionalRamGBPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.additionalRamGBPerServerField
            End Get
            Set
                If (Me.additionalRamGBPerServerField.Equals(value) <> true) Then
                    Me.additionalRamGBPerServerField = value
                    Me.RaisePropertyChanged("additionalRamGBPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property additionalCpuPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.additionalCpuPerServerField
            End Get
            Set
                If (Me.additionalCpuPerServerField.Equals(value) <> true) Then
                    Me.additionalCpuPerServerField = value
                    Me.RaisePropertyChanged("additionalCpuPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 13 and 14 make fixedRamGB and fixedCpu the last required numeric elements before
        ''' the optional series string.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property fixedRamGB() As System.Nullable(Of Integer)
            Get
                Return Me.fixedRamGBField
            End Get
            Set
                If (Me.fixedRamGBField.Equals(value) <> true) Then
                    Me.fixedRamGBField = value
                    Me.RaisePropertyChanged("fixedRamGB")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property fixedCpu() As System.Nullable(Of Integer)
            Get
                Return Me.fixedCpuField
            End Get
            Set
                If (Me.fixedCpuField.Equals(value) <> true) Then
                    Me.fixedCpuField = value
                    Me.RaisePropertyChanged("fixedCpu")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' An optional member at position 15. It is omitted when Nothing, unlike the required
        ''' members on either side of it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public Property series() As String
            Get
                Return Me.seriesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.seriesField, value) <> true) Then
                    Me.seriesField = value
                    Me.RaisePropertyChanged("series")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Because the member is required, False is still written even though it is the type's
        ''' default. It must also be present on read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property isApplicationService() As Boolean
            Get
                Return Me.isApplicationServiceField
            End Get
            Set
                If (Me.isApplicationServiceField.Equals(value) <> true) Then
                    Me.isApplicationServiceField = value
                    Me.RaisePropertyChanged("isApplicationService")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 17 makes this the final element of the contract. It is omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=17)>  _
        Public Property StorageType() As String
            Get
                Return Me.StorageTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageTypeField, value) <> true) Then
                    Me.StorageTypeField = value
                    Me.RaisePropertyChanged("StorageType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Called only after the field has been written, so handlers that read the property see the
        ''' new value. RaiseEvent does nothing when no handler is attached. Handlers run
        ''' synchronously inside the setter, so an exception from a handler leaves the setter with
        ''' the field already changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ComputeResult", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class ComputeResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from the field-based path in the same way as in ComputeValues.
        ''' DataContractSerializer fills and empties it through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A plain Integer defaulting to 0, with no HasValue to tell "unset" from zero.
        ''' </summary>
        Private RamGBPerServerField As Integer
        
        Private CpuPerServerField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SizeField As String
        
        Private NumUsersPerServerField As Integer
        
        Private NumServersField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StorageTypeField As String
        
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
        ''' This member has no Order, so it sorts ahead of the Order 1 to 5 members and is written
        ''' as the first element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property RamGBPerServer() As Integer
            Get
                Return Me.RamGBPerServerField
            End Get
            Set
                ' On a fresh instance, assigning 0 raises no event, because the field already
                ' holds 0.
                If (Me.RamGBPerServerField.Equals(value) <> true) Then
                    Me.RamGBPerServerField = value
                    Me.RaisePropertyChanged("RamGBPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CpuPerServer() As Integer
            Get
                Return Me.CpuPerServerField
            End Get
            Set
                If (Me.CpuPerServerField.Equals(value) <> true) Then
                    Me.CpuPerServerField = value
                    Me.RaisePropertyChanged("CpuPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' An optional string. When Nothing, the element is omitted, so readers must tolerate its
        ''' absence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Size() As String
            Get
                Return Me.SizeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SizeField, value) <> true) Then
                    Me.SizeField = value
                    Me.RaisePropertyChanged("Size")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required. A message without this element fails to deserialize, and a value of 0 is still
        ''' written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property NumUsersPerServer() As Integer
            Get
                Return Me.NumUsersPerServerField
            End Get
            Set
                If (Me.NumUsersPerServerField.Equals(value) <> true) Then
                    Me.NumUsersPerServerField = value
                    Me.RaisePropertyChanged("NumUsersPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property NumServers() As Integer
            Get
                Return Me.NumServersField
            End Get
            Set
                If (Me.NumServersField.Equals(value) <> true) Then
                    Me.NumServersField = value
                    Me.RaisePropertyChanged("NumServers")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Shares its name with the ComputeValues member, but the two are independent fields with
        ''' no code linking them.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property StorageType() As String
            Get
                Return Me.StorageTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageTypeField, value) <> true) Then
                    Me.StorageTypeField = value
                    Me.RaisePropertyChanged("StorageType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same contract as in ComputeValues: the field is set first, and the event is raised
        ''' synchronously only if handlers exist.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ActionResult", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class ActionResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This slot is the interface-based store for undeclared elements. It is kept separate from
        ''' the ExtensionData1 member below.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The unqualified type name resolves to the ExtensionDataObject class declared later in
        ''' this namespace, not to the System.Runtime.Serialization type with the same name.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtensionData1Field As ExtensionDataObject
        
        Private ResultField As ResultEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultMessageField As String
        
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
        ''' The wire name is ExtensionData, so an incoming element of that name fills this property,
        ''' not the interface slot. Renaming the property keeps the wire name, but removing Name
        ''' would change the element to ExtensionData1.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Name:="ExtensionData", EmitDefaultValue:=false)>  _
        Public Property ExtensionData1() As ExtensionDataObject
            Get
                Return Me.ExtensionData1Field
            End Get
            Set
                ' Identity comparison: changing the nested object in place raises no event here.
                ' Only assigning a different instance, or Nothing, does.
                If (Object.ReferenceEquals(Me.ExtensionData1Field, value) <> true) Then
                    Me.ExtensionData1Field = value
                    Me.RaisePropertyChanged("ExtensionData1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so a message without Result fails to deserialize. The field defaults to the
        ''' enum's zero value until one is assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Result() As ResultEnum
            Get
                Return Me.ResultField
            End Get
            Set
                ' Enum Equals compares the underlying values, so reassigning the current member
                ' raises no event.
                If (Me.ResultField.Equals(value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' An optional message. It is omitted when Nothing and may therefore be absent on read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ResultMessage() As String
            Get
                Return Me.ResultMessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResultMessageField, value) <> true) Then
                    Me.ResultMessageField = value
                    Me.RaisePropertyChanged("ResultMessage")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExtensionDataObject", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class ExtensionDataObject
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="siteConfig", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class siteConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The store for elements this contract does not declare, preserved across read and write
        ''' through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Optional on the field-based path as well, so a stream missing any of these nested
        ''' objects still loads with the field left as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AzureSiteConfigField As AzureSiteConfig
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GCPSiteConfigField As GCPSiteConfig
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AWSSiteConfigField As AWSSiteConfig
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VsphereConfigField As VsphereConfig
        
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
        Public Property AzureSiteConfig() As AzureSiteConfig
            Get
                Return Me.AzureSiteConfigField
            End Get
            Set
                ' Identity comparison: editing the nested object's own properties raises no event
                ' on this holder. Only swapping in a different instance, or Nothing, does.
                If (Object.ReferenceEquals(Me.AzureSiteConfigField, value) <> true) Then
                    Me.AzureSiteConfigField = value
                    Me.RaisePropertyChanged("AzureSiteConfig")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property GCPSiteConfig() As GCPSiteConfig
            Get
                Return Me.GCPSiteConfigField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GCPSiteConfigField, value) <> true) Then
                    Me.GCPSiteConfigField = value
                    Me.RaisePropertyChanged("GCPSiteConfig")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places this member after the two members without an Order, and ahead of the
        ''' Order 3 member below.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property AWSSiteConfig() As AWSSiteConfig
            Get
                Return Me.AWSSiteConfigField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AWSSiteConfigField, value) <> true) Then
                    Me.AWSSiteConfigField = value
                    Me.RaisePropertyChanged("AWSSiteConfig")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 makes this the last element. Like the others, it is omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property VsphereConfig() As VsphereConfig
            Get
                Return Me.VsphereConfigField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VsphereConfigField, value) <> true) Then
                    Me.VsphereConfigField = value
                    Me.RaisePropertyChanged("VsphereConfig")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised after the field changes. Handlers run synchronously, and with no subscribers the
        ''' call does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
