' Defines four serializable data contracts that carry configuration data as nested records:
' HypervisorConfigOption at the top, with a required Success flag, an optional Message and many
' optional name lists. HypervisorConfigOption.Vdcs holds DCConfigOption_Vdc entries and
' HypervisorConfigOption.Networks holds VirtualNetworkInfo entries; each VirtualNetworkInfo in
' turn holds SubnetInfo entries in Subnets. Every class keeps its values in private backing fields
' and exposes them through properties the data contract serializer reads and writes. Each setter
' raises PropertyChanged only when the stored value differs from the new one. No member depends on
' call order, so properties can be read or written independently and in any sequence.
Namespace QuadaRix
    
    ''' <summary>
    ''' The contract Name fixes the element name on the wire apart from the VB class name, so
    ''' renaming the class leaves the serialized form unchanged. Serializable also lets field-based
    ''' formatters persist the class, which is why each backing field carries NonSerialized or
    ''' OptionalField. DebuggerStepThrough makes the debugger step over these accessors instead of
    ''' into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="HypervisorConfigOption", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class HypervisorConfigOption
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing store for IExtensibleDataObject. During deserialization the contract serializer
        ''' places elements it cannot map to a member here, and on serialization it writes them
        ''' back, so data unknown to this contract survives a round trip. NonSerialized keeps it out
        ''' of field-based serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a field-based deserializer accept a stream that lacks this field and
        ''' leave it as Nothing. Every field below marked the same way is tolerated when absent in
        ''' the same manner.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtensionData1Field As ExtensionDataObject
        
        ''' <summary>
        ''' This is the only field in the class without OptionalField, which matches the IsRequired
        ''' contract member Success that it backs.
        ''' </summary>
        Private SuccessField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As String
        
        ''' <summary>
        ''' Held as a plain array of DCConfigOption_Vdc rather than ArrayOfString, so each entry is
        ''' serialized with the DCConfigOption_Vdc contract below.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VdcsField() As DCConfigOption_Vdc
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CpuFamiliesField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocationsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecurityGroupsField As ArrayOfString
        
        ''' <summary>
        ''' Array of VirtualNetworkInfo records; DCConfigOption_Vdc also has a member named
        ''' Networks, but there it is an ArrayOfString, so the two must not be treated as
        ''' interchangeable.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NetworksField() As VirtualNetworkInfo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StorageAccountsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CloudServicesField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResourceGroupsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ZonesField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OrganizationsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DatacentersField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResourcePoolsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HostsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FoldersField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HardwareProfileField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LibraryServerField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StorageSyncServicesField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RecoveryVaultsField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AzureNetAppAccountsField As ArrayOfString
        
        ''' <summary>
        ''' Browsable(false) hides this from property grids. Its setter assigns without comparing or
        ''' raising PropertyChanged, unlike every other setter in the class, because the serializer
        ''' sets it during deserialization.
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
        ''' Serialized under the element name "ExtensionData" but stored in its own field, separate
        ''' from the IExtensibleDataObject store above. It has no Order, so it sorts with the other
        ''' unordered members by name; EmitDefaultValue false means nothing is written while it is
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Name:="ExtensionData", EmitDefaultValue:=false)>  _
        Public Property ExtensionData1() As ExtensionDataObject
            Get
                Return Me.ExtensionData1Field
            End Get
            Set
                ' Reference comparison: assigning the instance already held, or Nothing when the
                ' field is already Nothing, raises no event.
                If (Object.ReferenceEquals(Me.ExtensionData1Field, value) <> true) Then
                    Me.ExtensionData1Field = value
                    Me.RaisePropertyChanged("ExtensionData1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw a SerializationException when the payload lacks a
        ''' Success element. EmitDefaultValue is left at its default, so False is still written.
        ''' Members without Order are written first in name order, then ordered ones by number:
        ''' ExtensionData, Success, then Message (2) through AzureNetAppAccounts (21).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Success() As Boolean
            Get
                Return Me.SuccessField
            End Get
            Set
                ' Boolean Equals compares by value, so setting True twice in a row raises
                ' PropertyChanged once, on the first assignment only.
                If (Me.SuccessField.Equals(value) <> true) Then
                    Me.SuccessField = value
                    Me.RaisePropertyChanged("Success")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places Message directly after the unordered members. The contract serializer
        ''' reads elements in this order, and an element arriving out of place is not mapped to its
        ''' member and ends up in extension data instead.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                ' Strings are compared by reference, not by text: a separately built string with
                ' the same characters counts as a change and raises the event, while the same
                ' instance does not.
                If (Object.ReferenceEquals(Me.MessageField, value) <> true) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 follows Message. While Vdcs is Nothing the element is omitted entirely, so a
        ''' reader sees no element at all rather than an empty list.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Vdcs() As DCConfigOption_Vdc()
            Get
                Return Me.VdcsField
            End Get
            Set
                ' Only the array reference is compared, so replacing an element inside the
                ' existing array raises no event; assign a new array to notify listeners.
                If (Object.ReferenceEquals(Me.VdcsField, value) <> true) Then
                    Me.VdcsField = value
                    Me.RaisePropertyChanged("Vdcs")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The list members from Order 4 to 21 follow one pattern: omitted when Nothing, compared
        ''' by reference on set, and notified under their own property name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property CpuFamilies() As ArrayOfString
            Get
                Return Me.CpuFamiliesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CpuFamiliesField, value) <> true) Then
                    Me.CpuFamiliesField = value
                    Me.RaisePropertyChanged("CpuFamilies")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 5 puts Locations after CpuFamilies (4) and before SecurityGroups (6); changing any
        ''' of these numbers changes the element sequence readers expect.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Locations() As ArrayOfString
            Get
                Return Me.LocationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocationsField, value) <> true) Then
                    Me.LocationsField = value
                    Me.RaisePropertyChanged("Locations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property SecurityGroups() As ArrayOfString
            Get
                Return Me.SecurityGroupsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecurityGroupsField, value) <> true) Then
                    Me.SecurityGroupsField = value
                    Me.RaisePropertyChanged("SecurityGroups")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 7 sits between SecurityGroups (6) and StorageAccounts (8); each element in the
        ''' array is written with the VirtualNetworkInfo contract, including its nested Subnets.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property Networks() As VirtualNetworkInfo()
            Get
                Return Me.NetworksField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NetworksField, value) <> true) Then
                    Me.NetworksField = value
                    Me.RaisePropertyChanged("Networks")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property StorageAccounts() As ArrayOfString
            Get
                Return Me.StorageAccountsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageAccountsField, value) <> true) Then
                    Me.StorageAccountsField = value
                    Me.RaisePropertyChanged("StorageAccounts")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property CloudServices() As ArrayOfString
            Get
                Return Me.CloudServicesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CloudServicesField, value) <> true) Then
                    Me.CloudServicesField = value
                    Me.RaisePropertyChanged("CloudServices")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ResourceGroups (10) and Zones (11) follow CloudServices (9); the Order numbers run
        ''' without gaps from 2 to 21 in this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property ResourceGroups() As ArrayOfString
            Get
                Return Me.ResourceGroupsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResourceGroupsField, value) <> true) Then
                    Me.ResourceGroupsField = value
                    Me.RaisePropertyChanged("ResourceGroups")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property Zones() As ArrayOfString
            Get
                Return Me.ZonesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ZonesField, value) <> true) Then
                    Me.ZonesField = value
                    Me.RaisePropertyChanged("Zones")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property Organizations() As ArrayOfString
            Get
                Return Me.OrganizationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OrganizationsField, value) <> true) Then
                    Me.OrganizationsField = value
                    Me.RaisePropertyChanged("Organizations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property Datacenters() As ArrayOfString
            Get
                Return Me.DatacentersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DatacentersField, value) <> true) Then
                    Me.DatacentersField = value
                    Me.RaisePropertyChanged("Datacenters")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public Property ResourcePools() As ArrayOfString
            Get
                Return Me.ResourcePoolsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResourcePoolsField, value) <> true) Then
                    Me.ResourcePoolsField = value
                    Me.RaisePropertyChanged("ResourcePools")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public Property Hosts() As ArrayOfString
            Get
                Return Me.HostsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HostsField, value) <> true) Then
                    Me.HostsField = value
                    Me.RaisePropertyChanged("Hosts")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The string passed to RaisePropertyChanged must match the property name exactly, because
        ''' listeners that bind by name react only to matching names; renaming Folders without
        ''' updating this literal would silence its notifications.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=16)>  _
        Public Property Folders() As ArrayOfString
            Get
                Return Me.FoldersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FoldersField, value) <> true) Then
                    Me.FoldersField = value
                    Me.RaisePropertyChanged("Folders")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=17)>  _
        Public Property HardwareProfile() As ArrayOfString
            Get
                Return Me.HardwareProfileField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HardwareProfileField, value) <> true) Then
                    Me.HardwareProfileField = value
                    Me.RaisePropertyChanged("HardwareProfile")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=18)>  _
        Public Property LibraryServer() As ArrayOfString
            Get
                Return Me.LibraryServerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LibraryServerField, value) <> true) Then
                    Me.LibraryServerField = value
                    Me.RaisePropertyChanged("LibraryServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=19)>  _
        Public Property StorageSyncServices() As ArrayOfString
            Get
                Return Me.StorageSyncServicesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageSyncServicesField, value) <> true) Then
                    Me.StorageSyncServicesField = value
                    Me.RaisePropertyChanged("StorageSyncServices")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=20)>  _
        Public Property RecoveryVaults() As ArrayOfString
            Get
                Return Me.RecoveryVaultsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RecoveryVaultsField, value) <> true) Then
                    Me.RecoveryVaultsField = value
                    Me.RaisePropertyChanged("RecoveryVaults")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The highest Order in this class; a member given Order 22 or above lands after this one
        ''' without moving any existing element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=21)>  _
        Public Property AzureNetAppAccounts() As ArrayOfString
            Get
                Return Me.AzureNetAppAccountsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AzureNetAppAccountsField, value) <> true) Then
                    Me.AzureNetAppAccountsField = value
                    Me.RaisePropertyChanged("AzureNetAppAccounts")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers receive the sender and the name of the property that changed, not its old or
        ''' new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived classes can raise the event for their own members. RaiseEvent does
        ''' nothing when no handler is attached, so setters can call this unconditionally. Each call
        ''' allocates new event arguments carrying the given name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Contract for one entry of HypervisorConfigOption.Vdcs, pairing a name with a list of network
    ''' names.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DCConfigOption_Vdc", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class DCConfigOption_Vdc
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same role as extensionDataField in HypervisorConfigOption: unknown elements read by the
        ''' contract serializer are kept here for the round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtensionData1Field As ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VdcNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NetworksField As ArrayOfString
        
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
        ''' Written as "ExtensionData" and, having no Order, sorted by name with VdcName; the
        ''' sequence on the wire is ExtensionData, VdcName, then Networks.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Name:="ExtensionData", EmitDefaultValue:=false)>  _
        Public Property ExtensionData1() As ExtensionDataObject
            Get
                Return Me.ExtensionData1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExtensionData1Field, value) <> true) Then
                    Me.ExtensionData1Field = value
                    Me.RaisePropertyChanged("ExtensionData1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No Order is given, so VdcName stays among the unordered members, written before Networks
        ''' (Order 2) and placed among them by its name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property VdcName() As String
            Get
                Return Me.VdcNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VdcNameField, value) <> true) Then
                    Me.VdcNameField = value
                    Me.RaisePropertyChanged("VdcName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Networks here is an ArrayOfString, unlike the VirtualNetworkInfo array of the same name
        ''' in HypervisorConfigOption.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Networks() As ArrayOfString
            Get
                Return Me.NetworksField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NetworksField, value) <> true) Then
                    Me.NetworksField = value
                    Me.RaisePropertyChanged("Networks")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Contract for one entry of HypervisorConfigOption.Networks; it nests its own SubnetInfo array
    ''' under Subnets.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VirtualNetworkInfo", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class VirtualNetworkInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Carries the element named "ExtensionData" through its ExtensionData1 property and is
        ''' written only when not Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtensionData1Field As ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SubnetsField() As SubnetInfo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RangeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddressPrefixesField As ArrayOfString
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Name:="ExtensionData", EmitDefaultValue:=false)>  _
        Public Property ExtensionData1() As ExtensionDataObject
            Get
                Return Me.ExtensionData1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExtensionData1Field, value) <> true) Then
                    Me.ExtensionData1Field = value
                    Me.RaisePropertyChanged("ExtensionData1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Name has no Order, so the sequence here is ExtensionData, Name, then Id (2), Subnets
        ''' (3), Range (4) and AddressPrefixes (5).
        ''' </summary>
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
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Id() As String
            Get
                Return Me.IdField
            End Get
            Set
                ' Id is a String compared by reference, so an equal but separately created
                ' identifier string still raises PropertyChanged for "Id".
                If (Object.ReferenceEquals(Me.IdField, value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each element is written with the SubnetInfo contract; as elsewhere, changing entries
        ''' inside the array raises no event here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Subnets() As SubnetInfo()
            Get
                Return Me.SubnetsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubnetsField, value) <> true) Then
                    Me.SubnetsField = value
                    Me.RaisePropertyChanged("Subnets")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Range and AddressPrefixes are independent members; setting one never updates or
        ''' validates the other.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Range() As String
            Get
                Return Me.RangeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RangeField, value) <> true) Then
                    Me.RangeField = value
                    Me.RaisePropertyChanged("Range")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property AddressPrefixes() As ArrayOfString
            Get
                Return Me.AddressPrefixesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AddressPrefixesField, value) <> true) Then
                    Me.AddressPrefixesField = value
                    Me.RaisePropertyChanged("AddressPrefixes")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Leaf contract for entries of VirtualNetworkInfo.Subnets, holding only strings and no nested
    ''' records.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubnetInfo", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class SubnetInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Backs the ExtensionData1 property below, kept apart from the IExtensibleDataObject store
        ''' in extensionDataField.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtensionData1Field As ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RegionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Name:="ExtensionData", EmitDefaultValue:=false)>  _
        Public Property ExtensionData1() As ExtensionDataObject
            Get
                Return Me.ExtensionData1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExtensionData1Field, value) <> true) Then
                    Me.ExtensionData1Field = value
                    Me.RaisePropertyChanged("ExtensionData1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Name and Region both lack Order, so they are written first by name, giving the sequence
        ''' ExtensionData, Name, Region, and then Id.
        ''' </summary>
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
        ''' Because Region has no Order, its place rests on its name; renaming the member would move
        ''' its element relative to Name and ExtensionData.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Region() As String
            Get
                Return Me.RegionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RegionField, value) <> true) Then
                    Me.RegionField = value
                    Me.RaisePropertyChanged("Region")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 with no Order 2 in this class: Order values only rank members, so gaps are
        ''' allowed and Id still follows the unordered ones.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Id() As String
            Get
                Return Me.IdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IdField, value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same event shape as in the other contracts; handlers get the property name as a string.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The contract serializer builds objects without calling a constructor and sets members
        ''' through these setters, so notifications raised during deserialization reach only
        ''' handlers already attached, which a fresh object does not have.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
