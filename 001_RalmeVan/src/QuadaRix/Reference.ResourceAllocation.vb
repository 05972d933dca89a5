' Defines the serializable settings records for a resource pool and for its three allocation
' styles: per-user sizing, fixed sizing and server-load thresholds. A ResourcePool holds one
' settings object for each style and an enum that selects a style, plus its servers, scaling
' settings and schedule. Every class is a data contract whose members are read and written in a
' fixed element order. Every class also raises PropertyChanged whenever a setter stores a value
' that differs from the current one. UserResourceAllocationType extends the per-user settings with
' server totals and minimums and reuses the base class's change event.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace QuadaRix
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserResourceAllocationTypeSettings", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(UserResourceAllocationType))>  _
    Partial Public Class UserResourceAllocationTypeSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds XML elements that arrived on deserialization but match no member here, so that a
        ''' later serialization writes them back unchanged. NonSerialized keeps it out of the
        ''' [Serializable] field-based formats; the data contract path reaches it only through the
        ''' IExtensibleDataObject property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Backing fields hold the raw values with no range checks; zero is the value until a
        ''' setter or the serializer stores something else.
        ''' </summary>
        Private RamPerUserField As Decimal
        
        Private CpuPerUserField As Decimal
        
        Private MaxRamPerServerField As Integer
        
        Private MaxCpuPerServerField As Integer
        
        Private AdditionalRamGBPerServerField As Integer
        
        Private AdditionalCpusPerServerField As Integer
        
        ''' <summary>
        ''' OptionalField lets field-based deserialization accept input that lacks this field and
        ''' leave it Nothing instead of failing; the value-type fields carry no such marker.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSeriesField As String
        
        ''' <summary>
        ''' Raised synchronously on the setter's thread after the backing field has changed, so
        ''' handlers that read the property see the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Unlike the data properties, this setter stores every value it is given and raises no
        ''' PropertyChanged.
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
        ''' IsRequired makes the data contract serializer throw on deserialization if the RamPerUser
        ''' element is absent. Because no Order is given, the element is written before the ordered
        ''' members that follow.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property RamPerUser() As Decimal
            Get
                Return Me.RamPerUserField
            End Get
            Set
                ' Decimal equality compares numeric value, not scale, so assigning 2.50 when the
                ' field holds 2.5 raises no event.
                If (Me.RamPerUserField.Equals(value) <> true) Then
                    Me.RamPerUserField = value
                    Me.RaisePropertyChanged("RamPerUser")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 1 to 6 fix the element sequence after RamPerUser. Renumbering or renaming a
        ''' member changes the wire format that the other side must match.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CpuPerUser() As Decimal
            Get
                Return Me.CpuPerUserField
            End Get
            Set
                If (Me.CpuPerUserField.Equals(value) <> true) Then
                    Me.CpuPerUserField = value
                    Me.RaisePropertyChanged("CpuPerUser")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Whole numbers, unlike the decimal per-user values; nothing here checks that they are
        ''' positive or consistent with the per-user amounts.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property MaxRamPerServer() As Integer
            Get
                Return Me.MaxRamPerServerField
            End Get
            Set
                If (Me.MaxRamPerServerField.Equals(value) <> true) Then
                    Me.MaxRamPerServerField = value
                    Me.RaisePropertyChanged("MaxRamPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property MaxCpuPerServer() As Integer
            Get
                Return Me.MaxCpuPerServerField
            End Get
            Set
                If (Me.MaxCpuPerServerField.Equals(value) <> true) Then
                    Me.MaxCpuPerServerField = value
                    Me.RaisePropertyChanged("MaxCpuPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property AdditionalRamGBPerServer() As Integer
            Get
                Return Me.AdditionalRamGBPerServerField
            End Get
            Set
                If (Me.AdditionalRamGBPerServerField.Equals(value) <> true) Then
                    Me.AdditionalRamGBPerServerField = value
                    Me.RaisePropertyChanged("AdditionalRamGBPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property AdditionalCpusPerServer() As Integer
            Get
                Return Me.AdditionalCpusPerServerField
            End Get
            Set
                If (Me.AdditionalCpusPerServerField.Equals(value) <> true) Then
                    Me.AdditionalCpusPerServerField = value
                    Me.RaisePropertyChanged("AdditionalCpusPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue false leaves the element out of the output when the value is Nothing;
        ''' on input a missing element leaves Nothing because the member is not required.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property MachineSeries() As String
            Get
                Return Me.MachineSeriesField
            End Get
            Set
                ' String change detection uses reference identity, so assigning a different string
                ' instance with the same text still stores it and raises the event, while
                ' assigning Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.MachineSeriesField, value) <> true) Then
                    Me.MachineSeriesField = value
                    Me.RaisePropertyChanged("MachineSeries")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Protected so derived classes such as UserResourceAllocationType can report changes to
        ''' their own members. RaiseEvent does nothing when no handler is attached, so no null check
        ''' is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FixedResourceAllocationTypeSettings", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class FixedResourceAllocationTypeSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Carries the fixed-size allocation settings: memory and CPU counts, machine size and
        ''' series, disk, template, server count and spot pricing. Field layout and change handling
        ''' follow the same pattern as the per-user settings.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable lets the memory and CPU values be absent, which a plain Integer could only show
        ''' as zero.
        ''' </summary>
        Private RamField As System.Nullable(Of Integer)
        
        Private CpuField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSizeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSeriesField As String
        
        Private EphemeralDiskField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TemplateNameField As String
        
        Private ServerCountField As Integer
        
        Private SpotInstanceField As Boolean
        
        Private maxSpotCostPercentField As Integer
        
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
        ''' Required yet nullable: the element must appear in the XML, but it may be marked nil,
        ''' which deserializes to a Ram with no value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Ram() As System.Nullable(Of Integer)
            Get
                Return Me.RamField
            End Get
            Set
                ' Nullable equality treats two empty values as equal and an empty value as
                ' different from any number. For example, going from Nothing to 8 raises the
                ' event, but going from Nothing to Nothing does not.
                If (Me.RamField.Equals(value) <> true) Then
                    Me.RamField = value
                    Me.RaisePropertyChanged("Ram")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Cpu() As System.Nullable(Of Integer)
            Get
                Return Me.CpuField
            End Get
            Set
                If (Me.CpuField.Equals(value) <> true) Then
                    Me.CpuField = value
                    Me.RaisePropertyChanged("Cpu")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' MachineSize, MachineSeries and TemplateName are optional strings and are left out of the
        ''' XML when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property MachineSize() As String
            Get
                Return Me.MachineSizeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MachineSizeField, value) <> true) Then
                    Me.MachineSizeField = value
                    Me.RaisePropertyChanged("MachineSize")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property MachineSeries() As String
            Get
                Return Me.MachineSeriesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MachineSeriesField, value) <> true) Then
                    Me.MachineSeriesField = value
                    Me.RaisePropertyChanged("MachineSeries")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EphemeralDisk and SpotInstance are required, so a reader must always supply them even
        ''' when they are False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property EphemeralDisk() As Boolean
            Get
                Return Me.EphemeralDiskField
            End Get
            Set
                If (Me.EphemeralDiskField.Equals(value) <> true) Then
                    Me.EphemeralDiskField = value
                    Me.RaisePropertyChanged("EphemeralDisk")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property TemplateName() As String
            Get
                Return Me.TemplateNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TemplateNameField, value) <> true) Then
                    Me.TemplateNameField = value
                    Me.RaisePropertyChanged("TemplateName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No lower bound is enforced; a zero or negative count is stored and serialized as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property ServerCount() As Integer
            Get
                Return Me.ServerCountField
            End Get
            Set
                If (Me.ServerCountField.Equals(value) <> true) Then
                    Me.ServerCountField = value
                    Me.RaisePropertyChanged("ServerCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property SpotInstance() As Boolean
            Get
                Return Me.SpotInstanceField
            End Get
            Set
                If (Me.SpotInstanceField.Equals(value) <> true) Then
                    Me.SpotInstanceField = value
                    Me.RaisePropertyChanged("SpotInstance")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The member name, including its lowercase first letter, is the XML element name; data
        ''' contract matching is case-sensitive, so the spelling must stay as is.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property maxSpotCostPercent() As Integer
            Get
                Return Me.maxSpotCostPercentField
            End Get
            Set
                ' The value is an unconstrained integer; nothing here limits it to a 0 to 100
                ' range.
                If (Me.maxSpotCostPercentField.Equals(value) <> true) Then
                    Me.maxSpotCostPercentField = value
                    Me.RaisePropertyChanged("maxSpotCostPercent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each class has its own copy of this helper because it is declared per class rather than
        ''' in a shared base.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServerLoadAllocationTypeSettings", [Namespace]:="http://quadaRix.independenceit.net/"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ServerLoadAllocationType))>  _
    Partial Public Class ServerLoadAllocationTypeSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Carries the server-load thresholds as integer percentages for RAM and CPU, plus
        ''' per-server maximums and a machine series. The class-level KnownType lets the serializer
        ''' accept ServerLoadAllocationType wherever a ServerLoadAllocationTypeSettings is expected.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing here keeps a minimum at or below its matching maximum, or any percentage between
        ''' 0 and 100; any such rule must be checked by the callers.
        ''' </summary>
        Private MaxRamPercentField As Integer
        
        Private MaxCpuPercentField As Integer
        
        Private MinRamPercentField As Integer
        
        Private MinCpuPercentField As Integer
        
        Private MaxRamPerServerField As Integer
        
        Private MaxCpuPerServerField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSeriesField As String
        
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
        ''' Required members with orders 0 to 5 fix the element sequence; MachineSeries comes last
        ''' and is optional.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property MaxRamPercent() As Integer
            Get
                Return Me.MaxRamPercentField
            End Get
            Set
                ' Integer equality check: assigning the current value, for example 80 over 80,
                ' stores nothing and raises no event.
                If (Me.MaxRamPercentField.Equals(value) <> true) Then
                    Me.MaxRamPercentField = value
                    Me.RaisePropertyChanged("MaxRamPercent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property MaxCpuPercent() As Integer
            Get
                Return Me.MaxCpuPercentField
            End Get
            Set
                If (Me.MaxCpuPercentField.Equals(value) <> true) Then
                    Me.MaxCpuPercentField = value
                    Me.RaisePropertyChanged("MaxCpuPercent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property MinRamPercent() As Integer
            Get
                Return Me.MinRamPercentField
            End Get
            Set
                If (Me.MinRamPercentField.Equals(value) <> true) Then
                    Me.MinRamPercentField = value
                    Me.RaisePropertyChanged("MinRamPercent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property MinCpuPercent() As Integer
            Get
                Return Me.MinCpuPercentField
            End Get
            Set
                If (Me.MinCpuPercentField.Equals(value) <> true) Then
                    Me.MinCpuPercentField = value
                    Me.RaisePropertyChanged("MinCpuPercent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property MaxRamPerServer() As Integer
            Get
                Return Me.MaxRamPerServerField
            End Get
            Set
                If (Me.MaxRamPerServerField.Equals(value) <> true) Then
                    Me.MaxRamPerServerField = value
                    Me.RaisePropertyChanged("MaxRamPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property MaxCpuPerServer() As Integer
            Get
                Return Me.MaxCpuPerServerField
            End Get
            Set
                If (Me.MaxCpuPerServerField.Equals(value) <> true) Then
                    Me.MaxCpuPerServerField = value
                    Me.RaisePropertyChanged("MaxCpuPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted from the output when Nothing, which matches the OptionalField marker on its
        ''' backing field.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property MachineSeries() As String
            Get
                Return Me.MachineSeriesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MachineSeriesField, value) <> true) Then
                    Me.MachineSeriesField = value
                    Me.RaisePropertyChanged("MachineSeries")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This raises only this instance's event; an object that holds this settings object is not
        ''' told of changes unless it subscribes itself.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResourcePool", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class ResourcePool
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Describes one resource pool: its on/off state, the chosen allocation style, one settings
        ''' object for each style, its server list, site and profile path, and live scaling and
        ''' schedule settings. Only ResourceAllocationType records which settings object applies;
        ''' the others may still be set or be Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private EnabledField As Boolean
        
        Private UseDefaultConfigField As Boolean
        
        ''' <summary>
        ''' An enum field starts at the enum's zero value, and that value is what gets serialized if
        ''' nothing else is assigned.
        ''' </summary>
        Private ResourceAllocationTypeField As ResourceAllocationTypes
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserResourceAllocationTypeSettingsField As UserResourceAllocationType
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FixedResourceAllocationTypeSettingsField As FixedResourceAllocationTypeSettings
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerLoadAllocationTypeSettingsField As ServerLoadAllocationType
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResourcePoolNameField As String
        
        Private ResourcePoolTypeField As ResourcePoolTypes
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServersField() As ResourcePoolServer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private siteNameField As String
        
        Private isWVDField As Boolean
        
        ''' <summary>
        ''' isWVD and isWVDv2 are separate required flags, and nothing here stops both from being
        ''' True at once.
        ''' </summary>
        Private isWVDv2Field As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LiveScalingSettingsField As LiveScalingSettings
        
        ''' <summary>
        ''' The schedule and scaling settings are separate objects; their own changes do not raise
        ''' this object's PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkloadScheduleField As Schedule
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProfileSharePathField As String
        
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
        ''' Enabled and UseDefaultConfig both lack an Order, so they are written first, in
        ''' alphabetical order, before the ordered members. Order 1 is unused, so the sequence
        ''' resumes at 2.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        ''' <summary>
        ''' Required like Enabled: input that lacks this element fails to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property UseDefaultConfig() As Boolean
            Get
                Return Me.UseDefaultConfigField
            End Get
            Set
                If (Me.UseDefaultConfigField.Equals(value) <> true) Then
                    Me.UseDefaultConfigField = value
                    Me.RaisePropertyChanged("UseDefaultConfig")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Selects which settings object applies. Changing it only swaps the selection; the three
        ''' settings objects below are kept as they are.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property ResourceAllocationType() As ResourceAllocationTypes
            Get
                Return Me.ResourceAllocationTypeField
            End Get
            Set
                If (Me.ResourceAllocationTypeField.Equals(value) <> true) Then
                    Me.ResourceAllocationTypeField = value
                    Me.RaisePropertyChanged("ResourceAllocationType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property UserResourceAllocationTypeSettings() As UserResourceAllocationType
            Get
                Return Me.UserResourceAllocationTypeSettingsField
            End Get
            Set
                ' Compared by reference, so assigning the same object again raises nothing, and
                ' edits made inside the held object are reported only by that object's own event.
                If (Object.ReferenceEquals(Me.UserResourceAllocationTypeSettingsField, value) <> true) Then
                    Me.UserResourceAllocationTypeSettingsField = value
                    Me.RaisePropertyChanged("UserResourceAllocationTypeSettings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The only settings slot that uses the same type as its name; the other two slots hold
        ''' derived or related types.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property FixedResourceAllocationTypeSettings() As FixedResourceAllocationTypeSettings
            Get
                Return Me.FixedResourceAllocationTypeSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FixedResourceAllocationTypeSettingsField, value) <> true) Then
                    Me.FixedResourceAllocationTypeSettingsField = value
                    Me.RaisePropertyChanged("FixedResourceAllocationTypeSettings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional and omitted when Nothing, like the other two settings slots, so a pool may
        ''' carry settings for only its selected style.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property ServerLoadAllocationTypeSettings() As ServerLoadAllocationType
            Get
                Return Me.ServerLoadAllocationTypeSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerLoadAllocationTypeSettingsField, value) <> true) Then
                    Me.ServerLoadAllocationTypeSettingsField = value
                    Me.RaisePropertyChanged("ServerLoadAllocationTypeSettings")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property ResourcePoolType() As ResourcePoolTypes
            Get
                Return Me.ResourcePoolTypeField
            End Get
            Set
                If (Me.ResourcePoolTypeField.Equals(value) <> true) Then
                    Me.ResourcePoolTypeField = value
                    Me.RaisePropertyChanged("ResourcePoolType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted from the XML when Nothing; an empty array is still written as an empty element,
        ''' so Nothing and empty stay distinct across a round trip.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property Servers() As ResourcePoolServer()
            Get
                Return Me.ServersField
            End Get
            Set
                ' Replacing an element inside the same array does not raise the event; only
                ' assigning a different array does.
                If (Object.ReferenceEquals(Me.ServersField, value) <> true) Then
                    Me.ServersField = value
                    Me.RaisePropertyChanged("Servers")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The lowercase member name is the exact element name the serializer matches.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property siteName() As String
            Get
                Return Me.siteNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.siteNameField, value) <> true) Then
                    Me.siteNameField = value
                    Me.RaisePropertyChanged("siteName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required flag. False is always written because IsRequired members keep the default of
        ''' emitting their values.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property isWVD() As Boolean
            Get
                Return Me.isWVDField
            End Get
            Set
                If (Me.isWVDField.Equals(value) <> true) Then
                    Me.isWVDField = value
                    Me.RaisePropertyChanged("isWVD")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property isWVDv2() As Boolean
            Get
                Return Me.isWVDv2Field
            End Get
            Set
                If (Me.isWVDv2Field.Equals(value) <> true) Then
                    Me.isWVDv2Field = value
                    Me.RaisePropertyChanged("isWVDv2")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 12 to 14 place the scaling, schedule and profile path after the flags; all three
        ''' are optional and omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property LiveScalingSettings() As LiveScalingSettings
            Get
                Return Me.LiveScalingSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LiveScalingSettingsField, value) <> true) Then
                    Me.LiveScalingSettingsField = value
                    Me.RaisePropertyChanged("LiveScalingSettings")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property WorkloadSchedule() As Schedule
            Get
                Return Me.WorkloadScheduleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WorkloadScheduleField, value) <> true) Then
                    Me.WorkloadScheduleField = value
                    Me.RaisePropertyChanged("WorkloadSchedule")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public Property ProfileSharePath() As String
            Get
                Return Me.ProfileSharePathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProfileSharePathField, value) <> true) Then
                    Me.ProfileSharePathField = value
                    Me.RaisePropertyChanged("ProfileSharePath")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Called from every data setter after the backing field is updated, never before, so
        ''' handlers never read a stale value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserResourceAllocationType", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Partial Public Class UserResourceAllocationType
        Inherits UserResourceAllocationTypeSettings
        
        ''' <summary>
        ''' Adds server totals and per-server minimums to the per-user settings. These elements
        ''' follow all base-class elements in the XML, because the serializer writes inherited
        ''' members before a derived class's own.
        ''' </summary>
        Private TotalServersField As Integer
        
        Private MinRamPerServerField As Integer
        
        Private MinCpuPerServerField As Integer
        
        ''' <summary>
        ''' Has no Order, so it is written first among the derived members; MinRamPerServer and
        ''' MinCpuPerServer follow as orders 1 and 2.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property TotalServers() As Integer
            Get
                Return Me.TotalServersField
            End Get
            Set
                ' Reports through the inherited protected RaisePropertyChanged, so subscribers to
                ' the base event also see changes to these members.
                If (Me.TotalServersField.Equals(value) <> true) Then
                    Me.TotalServersField = value
                    Me.RaisePropertyChanged("TotalServers")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No check ties the minimum to the inherited MaxRamPerServer; a minimum of 16 with a
        ''' maximum of 8 is stored as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property MinRamPerServer() As Integer
            Get
                Return Me.MinRamPerServerField
            End Get
            Set
                If (Me.MinRamPerServerField.Equals(value) <> true) Then
                    Me.MinRamPerServerField = value
                    Me.RaisePropertyChanged("MinRamPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like the RAM minimum, this value is stored without comparison to the inherited
        ''' MaxCpuPerServer.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property MinCpuPerServer() As Integer
            Get
                Return Me.MinCpuPerServerField
            End Get
            Set
                If (Me.MinCpuPerServerField.Equals(value) <> true) Then
                    Me.MinCpuPerServerField = value
                    Me.RaisePropertyChanged("MinCpuPerServer")
                End If
            End Set
        End Property
    End Class
    
End Namespace
