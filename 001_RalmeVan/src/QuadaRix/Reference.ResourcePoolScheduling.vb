' Defines serializable data contracts that carry resource-pool settings: load-allocation
' thresholds, one server's name, RAM and CPU, live scaling options, and a weekly start/stop
' schedule. Each class keeps its state in private fields and exposes it through properties. Each
' setter writes the field and raises PropertyChanged only when the incoming value differs from the
' stored one. The DataMember attributes decide which elements the DataContractSerializer writes
' and expects, and in what order. Serializable and the field-level attributes govern the older
' field-based formatters. None of the setters checks ranges or formats, so any value of the
' declared type is stored as given.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace QuadaRix
    
    ''' <summary>
    ''' Load-allocation figures, all held as Integers. The class declares no PropertyChanged event
    ''' of its own, so its setters call the RaisePropertyChanged it inherits from
    ''' ServerLoadAllocationTypeSettings. The serializer first writes the three members that have no
    ''' Order, in alphabetical order: MinCpuPerServer, MinRamPerServer, TotalServers. It then writes
    ''' HighestHourlyAvgRamUsage at Order 3 and HighestHourlyAvgCpuUsage at Order 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServerLoadAllocationType", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ServerLoadAllocationType
        Inherits ServerLoadAllocationTypeSettings
        
        ''' <summary>
        ''' Starts at 0. Because the member is required, an incoming document without it fails to
        ''' deserialize rather than silently leaving this field at 0.
        ''' </summary>
        Private MinCpuPerServerField As Integer
        
        Private MinRamPerServerField As Integer
        
        Private TotalServersField As Integer
        
        Private HighestHourlyAvgRamUsageField As Integer
        
        Private HighestHourlyAvgCpuUsageField As Integer
        
        ''' <summary>
        ''' IsRequired makes the serializer throw on read when the element is absent. A value of 0
        ''' is still written, because EmitDefaultValue keeps its default of True.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property MinCpuPerServer() As Integer
            Get
                Return Me.MinCpuPerServerField
            End Get
            Set
                ' Integer.Equals compares numbers, so reassigning the current value does nothing
                ' and listeners hear only real changes. For example, setting 4 over 4 raises
                ' nothing, while setting 8 over 4 raises one event.
                If (Me.MinCpuPerServerField.Equals(value) <> true) Then
                    Me.MinCpuPerServerField = value
                    ' The string must match the property name exactly, because listeners use it to
                    ' tell which property changed. Renaming the property without updating this
                    ' literal breaks those notifications without any compile error.
                    Me.RaisePropertyChanged("MinCpuPerServer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        ''' Nothing in this class relates TotalServers to the per-server minimums. Any Integer,
        ''' including 0 or a negative number, is stored and announced as a change.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property TotalServers() As Integer
            Get
                Return Me.TotalServersField
            End Get
            Set
                If (Me.TotalServersField.Equals(value) <> true) Then
                    Me.TotalServersField = value
                    Me.RaisePropertyChanged("TotalServers")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 places this after the unordered members. No members use Orders 0 to 2, and that
        ''' gap is allowed because only the relative order of the numbers matters.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property HighestHourlyAvgRamUsage() As Integer
            Get
                Return Me.HighestHourlyAvgRamUsageField
            End Get
            Set
                If (Me.HighestHourlyAvgRamUsageField.Equals(value) <> true) Then
                    Me.HighestHourlyAvgRamUsageField = value
                    Me.RaisePropertyChanged("HighestHourlyAvgRamUsage")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 puts the CPU figure after the RAM figure, the reverse of their declaration
        ''' order. The XML sequence comes from these numbers, not from where the properties are
        ''' declared.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property HighestHourlyAvgCpuUsage() As Integer
            Get
                Return Me.HighestHourlyAvgCpuUsageField
            End Get
            Set
                If (Me.HighestHourlyAvgCpuUsageField.Equals(value) <> true) Then
                    Me.HighestHourlyAvgCpuUsageField = value
                    Me.RaisePropertyChanged("HighestHourlyAvgCpuUsage")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One server in the pool: an optional name, RAM as a Decimal and CPU as an Integer. On the
    ''' wire ServerName comes first because it has no Order, then Ram at Order 1 and Cpu at Order 2.
    ''' A missing Ram or Cpu element fails deserialization, while a missing name leaves ServerName
    ''' as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResourcePoolServer", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class ResourcePoolServer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements from incoming XML that match no member here, so they are written back out
        ''' when the object is serialized again. NonSerialized keeps this round-trip store out of
        ''' the field-based Serializable formatters.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the field-based formatters read streams that lack this field without
        ''' failing. It has no effect on the data contract serializer, which follows the DataMember
        ''' attribute on the property instead.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerNameField As String
        
        Private RamField As Decimal
        
        Private CpuField As Integer
        
        ''' <summary>
        ''' Browsable(False) hides this from property grids. The setter assigns directly, with no
        ''' change check and no PropertyChanged notification.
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
        ''' EmitDefaultValue False omits the element when ServerName is Nothing, so a nameless
        ''' server serializes with no ServerName element at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ServerName() As String
            Get
                Return Me.ServerNameField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning a different String
                ' instance with the same characters counts as a change and raises PropertyChanged,
                ' while reassigning the same instance does not.
                If (Object.ReferenceEquals(Me.ServerNameField, value) <> true) Then
                    Me.ServerNameField = value
                    Me.RaisePropertyChanged("ServerName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the Integer Cpu, this is a Decimal, so fractional amounts survive a round trip.
        ''' Order 1 places it after ServerName and before Cpu.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Ram() As Decimal
            Get
                Return Me.RamField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale. Setting 1.50 over a
                ' stored 1.5 therefore counts as unchanged: no event fires, and the field keeps
                ' 1.5 with its original scale.
                If (Me.RamField.Equals(value) <> true) Then
                    Me.RamField = value
                    Me.RaisePropertyChanged("Ram")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property Cpu() As Integer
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
        ''' Raised through RaisePropertyChanged after a setter stores a new value. Handlers run
        ''' synchronously on the setter's thread before the setter returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that derived types can raise notifications for their own properties. The
        ''' name arrives as a plain string, so callers must keep it in step with the real property
        ''' names.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the hidden delegate field VB creates for the event. Copying
            ' it to a local first means a handler removed on another thread, between the Nothing
            ' check and the call, cannot leave a null delegate to invoke.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Options for live scaling: an Enabled flag, three nullable per-server counts, and
    ''' UseDefaultConfig. The serialized order is Enabled, ExtraPoweredOnServers and
    ''' SharedUsersPerServer (unordered, so alphabetical), then MaxSharedUsersPerServer at Order 3
    ''' and UseDefaultConfig at Order 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LiveScalingSettings", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class LiveScalingSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private EnabledField As Boolean
        
        ''' <summary>
        ''' Nullable, so "not set" (Nothing) stays distinct from an explicit 0. The same holds for
        ''' the two user-count fields below it.
        ''' </summary>
        Private ExtraPoweredOnServersField As System.Nullable(Of Integer)
        
        Private SharedUsersPerServerField As System.Nullable(Of Integer)
        
        Private MaxSharedUsersPerServerField As System.Nullable(Of Integer)
        
        Private UseDefaultConfigField As Boolean
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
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
        ''' Required yet nullable: the element must be present in incoming data, but a Nothing value
        ''' is written as a nil element instead of being left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ExtraPoweredOnServers() As System.Nullable(Of Integer)
            Get
                Return Me.ExtraPoweredOnServersField
            End Get
            Set
                ' Nullable.Equals treats two Nothing values as equal and Nothing versus 0 as
                ' different. Moving from Nothing to 0 raises PropertyChanged, while setting
                ' Nothing over Nothing does not.
                If (Me.ExtraPoweredOnServersField.Equals(value) <> true) Then
                    Me.ExtraPoweredOnServersField = value
                    Me.RaisePropertyChanged("ExtraPoweredOnServers")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SharedUsersPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.SharedUsersPerServerField
            End Get
            Set
                If (Me.SharedUsersPerServerField.Equals(value) <> true) Then
                    Me.SharedUsersPerServerField = value
                    Me.RaisePropertyChanged("SharedUsersPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here ties this maximum to SharedUsersPerServer. For example,
        ''' SharedUsersPerServer of 10 with a maximum of 5 is stored and serialized exactly as
        ''' given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property MaxSharedUsersPerServer() As System.Nullable(Of Integer)
            Get
                Return Me.MaxSharedUsersPerServerField
            End Get
            Set
                If (Me.MaxSharedUsersPerServerField.Equals(value) <> true) Then
                    Me.MaxSharedUsersPerServerField = value
                    Me.RaisePropertyChanged("MaxSharedUsersPerServer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 makes this the last element written for this type.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Uses the same copy-then-invoke pattern as ResourcePoolServer. Each class carries its own
        ''' event and helper because none of these classes inherits from another.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A weekly on/off schedule: an Enabled flag, a start time and a stop time for each day from
    ''' Sunday to Saturday, and UseDefaultConfig. The times are plain strings that are neither
    ''' parsed nor checked here, so any text is accepted and passed through unchanged, as is Nothing
    ''' for an unset day.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Schedule", [Namespace]:="http://quadaRix.zenmemex.net/")>  _
    Public Class Schedule
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Keeps unrecognized schedule elements so they survive a read-modify-write cycle.
        ''' NonSerialized excludes it from field-based formatting.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Only Enabled and UseDefaultConfig are required in Schedule; every day time is optional
        ''' on the wire.
        ''' </summary>
        Private EnabledField As Boolean
        
        ''' <summary>
        ''' OptionalField on each day-time field lets field-based formatters accept streams that
        ''' lack it. Each start field is independent of its stop field, so a day may have one
        ''' without the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SundayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SundayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MondayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MondayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TuesdayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TuesdayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WednesdayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WednesdayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ThursdayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ThursdayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FridayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FridayStopTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SaturdayStartTimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SaturdayStopTimeField As String
        
        Private UseDefaultConfigField As Boolean
        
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
        ''' Enabled and the two Sunday members have no Order, so they are written first in
        ''' alphabetical order: Enabled, SundayStartTime, SundayStopTime. That order happens to
        ''' match a Sunday-first week.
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
        ''' EmitDefaultValue False drops the element when the time is Nothing. An unset day
        ''' therefore produces no element and reads back as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property SundayStartTime() As String
            Get
                Return Me.SundayStartTimeField
            End Get
            Set
                ' This is a reference comparison, so a freshly built string with the same text as
                ' the stored one still counts as a change and raises PropertyChanged.
                If (Object.ReferenceEquals(Me.SundayStartTimeField, value) <> true) Then
                    Me.SundayStartTimeField = value
                    Me.RaisePropertyChanged("SundayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property SundayStopTime() As String
            Get
                Return Me.SundayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SundayStopTimeField, value) <> true) Then
                    Me.SundayStopTimeField = value
                    Me.RaisePropertyChanged("SundayStopTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 3 to 14 continue through the week two at a time, start before stop. Monday uses 3
        ''' and 4, Tuesday 5 and 6, and so on up to Saturday at 13 and 14.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property MondayStartTime() As String
            Get
                Return Me.MondayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MondayStartTimeField, value) <> true) Then
                    Me.MondayStartTimeField = value
                    Me.RaisePropertyChanged("MondayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property MondayStopTime() As String
            Get
                Return Me.MondayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MondayStopTimeField, value) <> true) Then
                    Me.MondayStopTimeField = value
                    Me.RaisePropertyChanged("MondayStopTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property TuesdayStartTime() As String
            Get
                Return Me.TuesdayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TuesdayStartTimeField, value) <> true) Then
                    Me.TuesdayStartTimeField = value
                    Me.RaisePropertyChanged("TuesdayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property TuesdayStopTime() As String
            Get
                Return Me.TuesdayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TuesdayStopTimeField, value) <> true) Then
                    Me.TuesdayStopTimeField = value
                    Me.RaisePropertyChanged("TuesdayStopTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Wednesday's pair sits at Orders 7 and 8. Inserting a new member between days requires
        ''' renumbering every later Order to keep the start-before-stop sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property WednesdayStartTime() As String
            Get
                Return Me.WednesdayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WednesdayStartTimeField, value) <> true) Then
                    Me.WednesdayStartTimeField = value
                    Me.RaisePropertyChanged("WednesdayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property WednesdayStopTime() As String
            Get
                Return Me.WednesdayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WednesdayStopTimeField, value) <> true) Then
                    Me.WednesdayStopTimeField = value
                    Me.RaisePropertyChanged("WednesdayStopTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property ThursdayStartTime() As String
            Get
                Return Me.ThursdayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ThursdayStartTimeField, value) <> true) Then
                    Me.ThursdayStartTimeField = value
                    Me.RaisePropertyChanged("ThursdayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property ThursdayStopTime() As String
            Get
                Return Me.ThursdayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ThursdayStopTimeField, value) <> true) Then
                    Me.ThursdayStopTimeField = value
                    Me.RaisePropertyChanged("ThursdayStopTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property FridayStartTime() As String
            Get
                Return Me.FridayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FridayStartTimeField, value) <> true) Then
                    Me.FridayStartTimeField = value
                    Me.RaisePropertyChanged("FridayStartTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property FridayStopTime() As String
            Get
                Return Me.FridayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FridayStopTimeField, value) <> true) Then
                    Me.FridayStopTimeField = value
                    Me.RaisePropertyChanged("FridayStopTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property SaturdayStartTime() As String
            Get
                Return Me.SaturdayStartTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SaturdayStartTimeField, value) <> true) Then
                    Me.SaturdayStartTimeField = value
                    Me.RaisePropertyChanged("SaturdayStartTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' At Order 14 this is the last day member. Nothing here compares it with
        ''' SaturdayStartTime, so a stop time earlier than the start time is stored as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public Property SaturdayStopTime() As String
            Get
                Return Me.SaturdayStopTimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SaturdayStopTimeField, value) <> true) Then
                    Me.SaturdayStopTimeField = value
                    Me.RaisePropertyChanged("SaturdayStopTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 15 writes this after all the day times. Because it is required, an incoming
        ''' schedule without it fails to deserialize even when every day time is present.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every Schedule setter calls this after updating its field, so a handler that reads the
        ''' property inside the callback sees the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
