' Defines the data contracts that carry server descriptions between a service and its callers: a
' detailed client server record with a list of per-drive storage entries, a reduced client server
' record, a platform server record and a staged server record. Each class keeps its data in
' private fields behind properties whose setters store a changed value and then raise
' PropertyChanged, so bound views can refresh. The DataMember attributes decide which elements
' must be present, which are left out when Nothing, and the order elements take on the wire. The
' Serializable and OptionalField attributes govern the separate field-level runtime serialization.
' Each class also keeps an ExtensionData bag so that elements it does not recognise survive a
' read-then-write round trip. No property checks ranges or content; the classes only store values
' and signal changes.
Namespace QuadaRix
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/", Name:="ClientServer")>  _
    Partial Public Class ClientServer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements from incoming data that match no member of this contract, so that writing
        ''' the object back out reproduces them. It is NonSerialized so that field-level runtime
        ''' serialization of the class skips it; only the data contract serializer fills and reads
        ''' it through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-level runtime deserialization accept a stream that lacks this
        ''' field and leave it Nothing instead of failing. The fields below that lack this
        ''' attribute, such as CPUField and OnlineField, are expected in every such stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private storageDetailsListField As ArrayOfStorageDetails
        
        ''' <summary>
        ''' Value-type fields start at 0, False or Nothing for the Nullable one. Their properties
        ''' are marked IsRequired, so an incoming contract without the element is rejected, and the
        ''' default value is still written out on serialization.
        ''' </summary>
        Private CPUField As Integer
        
        Private RAMField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSizeField As String
        
        Private OnlineField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UptimeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPAddressesField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusDetailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeZoneField As String
        
        ''' <summary>
        ''' Nullable so that the contract can tell "not reported" apart from False. Because its
        ''' property is IsRequired without EmitDefaultValue:=false, a Nothing value is still written
        ''' as a nil element rather than omitted.
        ''' </summary>
        Private NewConnectionsEnabledField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WVDHostPoolNameField As String
        
        Private isWVDField As Boolean
        
        Private activeUsersCountField As Integer
        
        ''' <summary>
        ''' Raised only by RaisePropertyChanged, after a setter has actually stored a different
        ''' value, with the property name as it is spelled in code.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Read and written by the data contract serializer. Code that copies one record into
        ''' another should carry this value along if unknown elements must survive.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ServerName() As String
            Get
                Return Me.ServerNameField
            End Get
            Set
                ' String change detection is by reference, not by content. Assigning the same
                ' instance, or Nothing over Nothing, does nothing. Assigning a different string
                ' instance with the same text still stores it and raises PropertyChanged, so
                ' handlers may fire without a visible change.
                If (Object.ReferenceEquals(Me.ServerNameField, value) <> true) Then
                    Me.ServerNameField = value
                    Me.RaisePropertyChanged("ServerName")
                End If
            End Set
        End Property
        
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
        ''' Has no Order, so together with ServerName and ServerType it is written before every
        ''' member that has an Order, whatever the declaration order. Reordering properties in code
        ''' does not change the wire layout; changing Order values does.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property storageDetailsList() As ArrayOfStorageDetails
            Get
                Return Me.storageDetailsListField
            End Get
            Set
                If (Object.ReferenceEquals(Me.storageDetailsListField, value) <> true) Then
                    Me.storageDetailsListField = value
                    Me.RaisePropertyChanged("storageDetailsList")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization fail when the element is absent, so senders must always
        ''' include a CPU count, even 0. Order 3 places it after the unordered members and before
        ''' RAM at 4.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property CPU() As Integer
            Get
                Return Me.CPUField
            End Get
            Set
                ' Value-type properties compare with Equals, so only a different number counts as
                ' a change. Setting CPU to 4 twice raises PropertyChanged once.
                If (Me.CPUField.Equals(value) <> true) Then
                    Me.CPUField = value
                    Me.RaisePropertyChanged("CPU")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property RAM() As Decimal
            Get
                Return Me.RAMField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale. Changing RAM from 16.0
                ' to 16.00 stores nothing and raises no event, so the stored value keeps the scale
                ' it had before.
                If (Me.RAMField.Equals(value) <> true) Then
                    Me.RAMField = value
                    Me.RaisePropertyChanged("RAM")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue:=false leaves the element out when MachineSize is Nothing. A receiver
        ''' therefore sees a missing element, not an empty one, and its own field stays at its
        ''' default.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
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
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property Online() As Boolean
            Get
                Return Me.OnlineField
            End Get
            Set
                If (Me.OnlineField.Equals(value) <> true) Then
                    Me.OnlineField = value
                    Me.RaisePropertyChanged("Online")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property Uptime() As String
            Get
                Return Me.UptimeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UptimeField, value) <> true) Then
                    Me.UptimeField = value
                    Me.RaisePropertyChanged("Uptime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored by reference. Adding or removing items inside the current list raises no
        ''' PropertyChanged; only assigning a different list object does.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property IPAddresses() As ArrayOfString
            Get
                Return Me.IPAddressesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPAddressesField, value) <> true) Then
                    Me.IPAddressesField = value
                    Me.RaisePropertyChanged("IPAddresses")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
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
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property StatusDetail() As String
            Get
                Return Me.StatusDetailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatusDetailField, value) <> true) Then
                    Me.StatusDetailField = value
                    Me.RaisePropertyChanged("StatusDetail")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property TimeZone() As String
            Get
                Return Me.TimeZoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TimeZoneField, value) <> true) Then
                    Me.TimeZoneField = value
                    Me.RaisePropertyChanged("TimeZone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required but nullable: the element must be present, yet it may carry nil. Order 12 puts
        ''' it after TimeZone and before WVDHostPoolName.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property NewConnectionsEnabled() As System.Nullable(Of Boolean)
            Get
                Return Me.NewConnectionsEnabledField
            End Get
            Set
                ' Nullable(Of Boolean).Equals treats two Nothing values as equal and Nothing as
                ' unequal to False. Moving from Nothing to False therefore counts as a change and
                ' raises the event, while Nothing to Nothing does not.
                If (Me.NewConnectionsEnabledField.Equals(value) <> true) Then
                    Me.NewConnectionsEnabledField = value
                    Me.RaisePropertyChanged("NewConnectionsEnabled")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property WVDHostPoolName() As String
            Get
                Return Me.WVDHostPoolNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WVDHostPoolNameField, value) <> true) Then
                    Me.WVDHostPoolNameField = value
                    Me.RaisePropertyChanged("WVDHostPoolName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required with Order 14, so an isWVD value is always written, False included, ahead of
        ''' activeUsersCount at 15.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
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
        
        ''' <summary>
        ''' Required with the highest Order in this contract, so it is the last element written for
        ''' a ClientServer.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property activeUsersCount() As Integer
            Get
                Return Me.activeUsersCountField
            End Get
            Set
                If (Me.activeUsersCountField.Equals(value) <> true) Then
                    Me.activeUsersCountField = value
                    Me.RaisePropertyChanged("activeUsersCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Shared by every setter in this class. It runs after the field is assigned, so a handler
        ''' that reads the property back sees the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the event's hidden delegate field. Copying it into a local
            ' first means a handler removed on another thread between the check and the call
            ' cannot turn the invocation into a null reference.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the caller's thread. An exception thrown by a
                ' handler propagates out of the property setter after the field has already
                ' changed.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfStorageDetails", [Namespace]:="http://quadaRix.zenmemex.net/", ItemName:="storageDetails")>  _
    Partial Public Class ArrayOfStorageDetails
        Inherits System.Collections.Generic.List(Of storageDetails)
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/", Name:="storageDetails")>  _
    Partial Public Class storageDetails
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same round-trip bag as in ClientServer, kept for each storage entry on its own.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The only optional field in this class. The space counts and the collection date are
        ''' required in field-level streams.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DriveField As String
        
        ''' <summary>
        ''' Integers with no unit stated here. The class does not tie used, free and total space to
        ''' each other, so any of them may disagree with the others as received.
        ''' </summary>
        Private UsedSpaceField As Integer
        
        Private FreeSpaceField As Integer
        
        Private TotalSpaceField As Integer
        
        ''' <summary>
        ''' A Date field defaults to its minimum value, and because its property is IsRequired that
        ''' default is written out when no date was ever set.
        ''' </summary>
        Private DataCollectedDateUTCField As Date
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Drive() As String
            Get
                Return Me.DriveField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DriveField, value) <> true) Then
                    Me.DriveField = value
                    Me.RaisePropertyChanged("Drive")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired without an Order, so UsedSpace is written with Drive in the leading unordered
        ''' group, before FreeSpace at 2.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property UsedSpace() As Integer
            Get
                Return Me.UsedSpaceField
            End Get
            Set
                If (Me.UsedSpaceField.Equals(value) <> true) Then
                    Me.UsedSpaceField = value
                    Me.RaisePropertyChanged("UsedSpace")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 2, 3 and 4 on FreeSpace, TotalSpace and DataCollectedDateUTC fix their relative
        ''' order after the unordered members.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property FreeSpace() As Integer
            Get
                Return Me.FreeSpaceField
            End Get
            Set
                If (Me.FreeSpaceField.Equals(value) <> true) Then
                    Me.FreeSpaceField = value
                    Me.RaisePropertyChanged("FreeSpace")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property TotalSpace() As Integer
            Get
                Return Me.TotalSpaceField
            End Get
            Set
                If (Me.TotalSpaceField.Equals(value) <> true) Then
                    Me.TotalSpaceField = value
                    Me.RaisePropertyChanged("TotalSpace")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property DataCollectedDateUTC() As Date
            Get
                Return Me.DataCollectedDateUTCField
            End Get
            Set
                ' DateTime.Equals compares ticks only and ignores Kind. A value with the same
                ' ticks but a different Kind is not stored, so the existing Kind stays.
                If (Me.DataCollectedDateUTCField.Equals(value) <> true) Then
                    Me.DataCollectedDateUTCField = value
                    Me.RaisePropertyChanged("DataCollectedDateUTC")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same snapshot-then-invoke pattern as in ClientServer. Each storage entry has its own
        ''' event, so a change inside the list is not reported through the owning ClientServer.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/", Name:="ClientServerBasic")>  _
    Public Partial Class ClientServerBasic
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip bag for ClientServerBasic. It is separate from ClientServer, so converting
        ''' between the two must copy it by hand if unknown elements should survive.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Carries a subset of the ClientServer fields under the same names but a different
        ''' contract name, so the two types are not interchangeable on the wire.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServerTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusDetailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WVDHostPoolNameField As String
        
        ''' <summary>
        ''' Value-type fields here start at False or 0. Their required properties write those
        ''' defaults when nothing was set.
        ''' </summary>
        Private isWVDField As Boolean
        
        Private OnlineField As Boolean
        
        Private CPUField As Integer
        
        Private RAMField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineSizeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeZoneField As String
        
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
        ''' Together with ServerType, Status, StatusDetail, WVDHostPoolName and isWVD, this member
        ''' has no Order and is written before Online. Unlike ClientServer, Status and StatusDetail
        ''' are unordered here.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ServerName() As String
            Get
                Return Me.ServerNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerNameField, value) <> true) Then
                    Me.ServerNameField = value
                    Me.RaisePropertyChanged("ServerName")
                End If
            End Set
        End Property
        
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
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property StatusDetail() As String
            Get
                Return Me.StatusDetailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StatusDetailField, value) <> true) Then
                    Me.StatusDetailField = value
                    Me.RaisePropertyChanged("StatusDetail")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property WVDHostPoolName() As String
            Get
                Return Me.WVDHostPoolNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WVDHostPoolNameField, value) <> true) Then
                    Me.WVDHostPoolNameField = value
                    Me.RaisePropertyChanged("WVDHostPoolName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' isWVD is required but has no Order, so it sits in the leading unordered group rather
        ''' than among the ordered members that follow.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        ''' <summary>
        ''' The Orders here start at 6 and run to 10. They differ from the matching ClientServer
        ''' members, for example CPU is 3 there and 7 here, so the two layouts must not be assumed
        ''' to match.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property Online() As Boolean
            Get
                Return Me.OnlineField
            End Get
            Set
                If (Me.OnlineField.Equals(value) <> true) Then
                    Me.OnlineField = value
                    Me.RaisePropertyChanged("Online")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property CPU() As Integer
            Get
                Return Me.CPUField
            End Get
            Set
                If (Me.CPUField.Equals(value) <> true) Then
                    Me.CPUField = value
                    Me.RaisePropertyChanged("CPU")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal equality ignores scale, so 8.0 and 8.00 count as the same RAM and no event
        ''' fires.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property RAM() As Decimal
            Get
                Return Me.RAMField
            End Get
            Set
                If (Me.RAMField.Equals(value) <> true) Then
                    Me.RAMField = value
                    Me.RaisePropertyChanged("RAM")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Left out of the output when Nothing, like the other string members of this class.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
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
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property TimeZone() As String
            Get
                Return Me.TimeZoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TimeZoneField, value) <> true) Then
                    Me.TimeZoneField = value
                    Me.RaisePropertyChanged("TimeZone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same delegate snapshot as the other classes, so removing a handler concurrently cannot
        ''' cause a null reference during the raise.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/", Name:="PlatformServer")>  _
    Public Partial Class PlatformServer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip bag for PlatformServer, excluded from field-level runtime serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The only optional field here. Online, CPU and RAM must appear in every field-level
        ''' stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Defaults to False. The required property writes it even when it was never set.
        ''' </summary>
        Private OnlineField As Boolean
        
        Private CPUField As Integer
        
        Private RAMField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeZoneField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        ''' Required with no Order, so it is written right after Name, which is also unordered, and
        ''' before CPU at 2.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Online() As Boolean
            Get
                Return Me.OnlineField
            End Get
            Set
                If (Me.OnlineField.Equals(value) <> true) Then
                    Me.OnlineField = value
                    Me.RaisePropertyChanged("Online")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 2, 3 and 4 keep CPU, RAM and TimeZone in that sequence after the unordered
        ''' members.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property CPU() As Integer
            Get
                Return Me.CPUField
            End Get
            Set
                If (Me.CPUField.Equals(value) <> true) Then
                    Me.CPUField = value
                    Me.RaisePropertyChanged("CPU")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property RAM() As Decimal
            Get
                Return Me.RAMField
            End Get
            Set
                If (Me.RAMField.Equals(value) <> true) Then
                    Me.RAMField = value
                    Me.RaisePropertyChanged("RAM")
                End If
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property TimeZone() As String
            Get
                Return Me.TimeZoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TimeZoneField, value) <> true) Then
                    Me.TimeZoneField = value
                    Me.RaisePropertyChanged("TimeZone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same delegate snapshot as the other classes. Handlers fire synchronously, after the
        ''' field has already been set.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/", Name:="StagedServer")>  _
    Partial Public Class StagedServer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip bag for StagedServer, kept out of field-level runtime serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Optional in field-level streams. Its data contract property is left out when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyCodeField As String
        
        ''' <summary>
        ''' A Date with no Kind handling of its own. Whatever Kind the caller assigns is kept,
        ''' except when the ticks are equal, since the setter then skips the store.
        ''' </summary>
        Private CreatedDateField As Date
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        ''' Order 1 places CompanyCode right after the unordered Name and before CreatedDate at 2.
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
        
        ''' <summary>
        ''' Required, so a CreatedDate element must always be present. An unset date is written as
        ''' the minimum Date value.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property CreatedDate() As Date
            Get
                Return Me.CreatedDateField
            End Get
            Set
                ' Equality ignores Kind, so reassigning the same instant with another Kind raises
                ' no PropertyChanged and keeps the earlier Kind.
                If (Me.CreatedDateField.Equals(value) <> true) Then
                    Me.CreatedDateField = value
                    Me.RaisePropertyChanged("CreatedDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Shared by Name, CompanyCode and CreatedDate. The delegate is copied to a local first so
        ''' that a handler removed concurrently does not cause a null reference.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
