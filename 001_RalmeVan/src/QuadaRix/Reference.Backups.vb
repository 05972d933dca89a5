' Defines the data contracts for backup schedules, server backups, backup disks and log entries,
' serialised by DataContractSerializer under one XML namespace. Each class stores every value in a
' private field behind a property whose setter writes the field and raises PropertyChanged only
' when the new value differs. BaseBackupSchedule holds the shared schedule and retention settings,
' and its Protected RaisePropertyChanged is reused by UpdatedBackupSchedule and
' ServerBackupSchedule, which each add a Time value. The KnownType entries on the base let a
' serialised subtype be read where the base type is declared. Log owns an array of LogDetail
' entries, and every class keeps unrecognised incoming XML in ExtensionData so it is written back
' out on the next serialisation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.Xml.Serialization


Namespace QuadaRix
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="BaseBackupSchedule", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(UpdatedBackupSchedule)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ServerBackupSchedule)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(BackupSchedule))>  _
    Partial Public Class BaseBackupSchedule
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements of incoming XML that match no DataMember of this type, so extra members
        ''' survive a read-modify-write round trip; NonSerialized keeps it out of the field-based
        ''' formatting that the Serializable attribute enables.
        ''' </summary>
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        Private EnabledField As Boolean

        ''' <summary>
        ''' OptionalField lets a binary- or SOAP-formatted stream omit this field without the
        ''' formatter throwing; for DataContractSerializer, presence is governed by EmitDefaultValue
        ''' and IsRequired on the property instead.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FrequencyField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DayField As String

        Private RetainDailyForDaysField As Integer

        Private RetainWeeklyForWeeksField As Integer

        Private RetainMonthlyForMonthsField As Integer

        Private RetainYearlyForYearsField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreatedByField As String

        ''' <summary>
        ''' Nullable lets the creation time be absent, but the contract member is IsRequired with
        ''' default emission, so Nothing is still written as a nil element rather than dropped, and
        ''' a message missing the element fails to deserialise.
        ''' </summary>
        Private CreatedDateTimeUTCField As System.Nullable(Of Date)

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModifiedByField As String

        ''' <summary>
        ''' The spelling ModifiedDateTImeUTC is both the XML element name and the string passed to
        ''' RaisePropertyChanged, so changing its case changes the wire contract and the name
        ''' handlers receive.
        ''' </summary>
        Private ModifiedDateTImeUTCField As System.Nullable(Of Date)

        '''<remarks/>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The serializer assigns this during deserialisation and reads it when writing, so
                ' replacing or clearing it drops any unrecognised elements from the next write; no
                ' change event is raised for it.
                Me.extensionDataField = value
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Enabled() As Boolean
            Get
                Return Me.EnabledField
            End Get
            Set
                ' Value-type members compare with Equals, so reassigning the current value is a
                ' no-op: setting Enabled to True when it is already True stores nothing and raises
                ' nothing, and a handler that writes back the same value does not trigger itself
                ' again.
                If (Me.EnabledField.Equals(value) <> true) Then
                    Me.EnabledField = value
                    ' The event fires after the field is written, so handlers reading Enabled see
                    ' the new value; RaiseEvent does nothing when no handler is attached.
                    Me.RaisePropertyChanged("Enabled")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Frequency() As String
            Get
                Return Me.FrequencyField
            End Get
            Set
                ' Strings compare by reference, not content: a different String instance with the
                ' same text still replaces the field and raises PropertyChanged, while the
                ' identical instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.FrequencyField, value) <> true) Then
                    Me.FrequencyField = value
                    Me.RaisePropertyChanged("Frequency")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Day() As String
            Get
                Return Me.DayField
            End Get
            Set
                ' DataContractSerializer writes base members before derived ones, then by Order,
                ' then alphabetically; Enabled and Frequency have no Order and come first as
                ' Enabled, Frequency, followed by Day (2), the retention counts (3 to 6), and
                ' CreatedBy (7) through ModifiedDateTImeUTC (10), so a new member needs an Order
                ' that keeps this sequence.
                If (Object.ReferenceEquals(Me.DayField, value) <> true) Then
                    Me.DayField = value
                    Me.RaisePropertyChanged("Day")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property RetainDailyForDays() As Integer
            Get
                Return Me.RetainDailyForDaysField
            End Get
            Set
                ' Retention counts accept any Integer, including zero and negatives, since no
                ' range is checked here; with IsRequired and default emission a count of 0 is
                ' still written, and a message lacking the element fails to load.
                If (Me.RetainDailyForDaysField.Equals(value) <> true) Then
                    Me.RetainDailyForDaysField = value
                    Me.RaisePropertyChanged("RetainDailyForDays")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property RetainWeeklyForWeeks() As Integer
            Get
                Return Me.RetainWeeklyForWeeksField
            End Get
            Set
                If (Me.RetainWeeklyForWeeksField.Equals(value) <> true) Then
                    Me.RetainWeeklyForWeeksField = value
                    Me.RaisePropertyChanged("RetainWeeklyForWeeks")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property RetainMonthlyForMonths() As Integer
            Get
                Return Me.RetainMonthlyForMonthsField
            End Get
            Set
                If (Me.RetainMonthlyForMonthsField.Equals(value) <> true) Then
                    Me.RetainMonthlyForMonthsField = value
                    Me.RaisePropertyChanged("RetainMonthlyForMonths")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property RetainYearlyForYears() As Integer
            Get
                Return Me.RetainYearlyForYearsField
            End Get
            Set
                If (Me.RetainYearlyForYearsField.Equals(value) <> true) Then
                    Me.RetainYearlyForYearsField = value
                    Me.RaisePropertyChanged("RetainYearlyForYears")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property CreatedBy() As String
            Get
                Return Me.CreatedByField
            End Get
            Set
                ' With EmitDefaultValue false a Nothing value omits the element entirely and
                ' reading such a message leaves CreatedBy as Nothing; an empty string is not the
                ' default and is still written.
                If (Object.ReferenceEquals(Me.CreatedByField, value) <> true) Then
                    Me.CreatedByField = value
                    Me.RaisePropertyChanged("CreatedBy")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property CreatedDateTimeUTC() As System.Nullable(Of Date)
            Get
                Return Me.CreatedDateTimeUTCField
            End Get
            Set
                ' Nullable(Of Date).Equals treats two Nothing values as equal and otherwise
                ' compares the dates, so clearing an already empty CreatedDateTimeUTC raises no
                ' event.
                If (Me.CreatedDateTimeUTCField.Equals(value) <> true) Then
                    Me.CreatedDateTimeUTCField = value
                    Me.RaisePropertyChanged("CreatedDateTimeUTC")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property ModifiedBy() As String
            Get
                Return Me.ModifiedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ModifiedByField, value) <> true) Then
                    Me.ModifiedByField = value
                    Me.RaisePropertyChanged("ModifiedBy")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property ModifiedDateTImeUTC() As System.Nullable(Of Date)
            Get
                Return Me.ModifiedDateTImeUTCField
            End Get
            Set
                ' Date equality looks only at ticks, not Kind: replacing 10:00 Local with 10:00
                ' Utc of the same ticks counts as no change, so the field keeps its old Kind and
                ' no event is raised.
                If (Me.ModifiedDateTImeUTCField.Equals(value) <> true) Then
                    Me.ModifiedDateTImeUTCField = value
                    Me.RaisePropertyChanged("ModifiedDateTImeUTC")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so derived schedules can raise the event under their own property names;
        ''' handlers receive exactly this string, so it must match the property name, for example
        ''' "Time", for listeners on that property to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UpdatedBackupSchedule", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class UpdatedBackupSchedule
        Inherits BaseBackupSchedule

        ''' <summary>
        ''' UpdatedBackupSchedule adds only Time, held as a String with no format checked here; its
        ''' element is written after every inherited member because base members precede derived
        ''' ones.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeField As String

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Time() As String
            Get
                Return Me.TimeField
            End Get
            Set
                ' Goes through the base class's Protected RaisePropertyChanged, so subscribers to
                ' the inherited PropertyChanged event see Time changes alongside the schedule
                ' fields.
                If (Object.ReferenceEquals(Me.TimeField, value) <> true) Then
                    Me.TimeField = value
                    Me.RaisePropertyChanged("Time")
                End If
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServerBackupSchedule", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class ServerBackupSchedule
        Inherits BaseBackupSchedule

        ''' <summary>
        ''' ServerBackupSchedule declares its own TimeField, separate from the one in
        ''' UpdatedBackupSchedule, so the two subtypes share no Time storage.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimeField As String

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServerBackup", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class ServerBackup
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' ServerBackup derives from Object, not from the schedule classes, so it carries its own
        ''' ExtensionData, PropertyChanged event and RaisePropertyChanged.
        ''' </summary>
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' A plain Date with IsRequired is always written and must be present when read; an
        ''' instance whose value was never set sends Date.MinValue rather than an empty element.
        ''' </summary>
        Private CreateDateUTCField As Date

        Private SizeGBField As Decimal

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As String

        '''<remarks/>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CreateDateUTC() As Date
            Get
                Return Me.CreateDateUTCField
            End Get
            Set
                If (Me.CreateDateUTCField.Equals(value) <> true) Then
                    Me.CreateDateUTCField = value
                    Me.RaisePropertyChanged("CreateDateUTC")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SizeGB() As Decimal
            Get
                Return Me.SizeGBField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale: with SizeGB at 1.5,
                ' assigning 1.50 counts as unchanged, so the stored value keeps scale 1 and no
                ' event is raised.
                If (Me.SizeGBField.Equals(value) <> true) Then
                    Me.SizeGBField = value
                    Me.RaisePropertyChanged("SizeGB")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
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

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Log", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class Log
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LogIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private operationField As String

        Private DateTimeField As Date

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private messageField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyCodeField As String

        ''' <summary>
        ''' The Details array is handed out and stored by reference, so a caller that changes its
        ''' elements changes this Log's contents too.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DetailsField() As LogDetail

        '''<remarks/>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)> _
        Public Property LogID() As String
            Get
                Return Me.LogIDField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LogIDField, value) <> true) Then
                    Me.LogIDField = value
                    Me.RaisePropertyChanged("LogID")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)> _
        Public Property operation() As String
            Get
                Return Me.operationField
            End Get
            Set(value As String)
                ' The lowercase names operation and message are the element names on the wire and
                ' the strings passed to RaisePropertyChanged, so changing their case changes the
                ' contract.
                If (Object.ReferenceEquals(Me.operationField, value) <> true) Then
                    Me.operationField = value
                    Me.RaisePropertyChanged("operation")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)> _
        Public Property DateTime() As Date
            Get
                Return Me.DateTimeField
            End Get
            Set(value As Date)
                ' In Log, LogID and operation have no Order and are written first in alphabetical
                ' order, then DateTime (2), message (3), CompanyCode (4) and Details (5).
                If (Me.DateTimeField.Equals(value) <> true) Then
                    Me.DateTimeField = value
                    Me.RaisePropertyChanged("DateTime")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)> _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.messageField, value) <> true) Then
                    Me.messageField = value
                    Me.RaisePropertyChanged("message")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)> _
        Public Property CompanyCode() As String
            Get
                Return Me.CompanyCodeField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.CompanyCodeField, value) <> true) Then
                    Me.CompanyCodeField = value
                    Me.RaisePropertyChanged("CompanyCode")
                End If
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)> _
        Public Property Details() As LogDetail()
            Get
                Return Me.DetailsField
            End Get
            Set(value As LogDetail())
                ' Only replacing the array raises Details; assigning into an element leaves the
                ' reference unchanged and raises nothing. With EmitDefaultValue false, Nothing
                ' omits the element, while an empty array is still written as an empty element.
                If (Object.ReferenceEquals(Me.DetailsField, value) <> true) Then
                    Me.DetailsField = value
                    Me.RaisePropertyChanged("Details")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LogDetail", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class LogDetail
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' LogDetail pairs a required timestamp with an optional message; Log does not subscribe to
        ''' its details, so a change inside a LogDetail is reported only by that LogDetail's own
        ''' PropertyChanged event.
        ''' </summary>
        Private DateTimeField As Date

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private messageField As String

        '''<remarks/>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DateTime() As Date
            Get
                Return Me.DateTimeField
            End Get
            Set
                If (Me.DateTimeField.Equals(value) <> true) Then
                    Me.DateTimeField = value
                    Me.RaisePropertyChanged("DateTime")
                End If
            End Set
        End Property

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ServerBackupDisk", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.Serializable()>  _
    Partial Public Class ServerBackupDisk
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Name is optional on the wire and SizeGB required, so a disk with no name still
        ''' serialises with its size, and a size of 0 is written because emission of defaults is
        ''' left on for SizeGB.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String

        Private SizeGBField As Decimal

        '''<remarks/>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        '''<remarks/>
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

        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SizeGB() As Decimal
            Get
                Return Me.SizeGBField
            End Get
            Set
                If (Me.SizeGBField.Equals(value) <> true) Then
                    Me.SizeGBField = value
                    Me.RaisePropertyChanged("SizeGB")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
