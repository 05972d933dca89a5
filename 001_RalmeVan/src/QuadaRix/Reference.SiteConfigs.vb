' Defines five serializable configuration records: per-site account settings for the
' AzureSiteConfig, GCPSiteConfig and AWSSiteConfig classes, VsphereConfig, and a
' HypervisorConfiguration result that pairs a success flag with an error message and a
' HypervisorConfigOption value. Every class follows the same pattern: private backing fields,
' public properties marked as data members, and an ExtensionData slot that keeps elements it does
' not recognise. Each property setter writes its field and then raises PropertyChanged through its
' own class's RaisePropertyChanged, so bound views see the new value. No class holds shared state
' or needs calls in a set order; each instance is a plain bag of values.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace QuadaRix
    
    ''' <summary>
    ''' The contract Name and Namespace, not the class name, set the XML element names on the wire,
    ''' so renaming the class keeps compatibility but editing either attribute value breaks exchange
    ''' with the other side; the debugger steps over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AzureSiteConfig", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class AzureSiteConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds incoming elements that match no data member so they can be written back on
        ''' re-serialization; NonSerialized keeps it out of the formatter that the Serializable
        ''' attribute enables.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the Serializable formatter read older streams that lack this field,
        ''' leaving it Nothing instead of failing; the other string fields carry the same marking.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SubscriptionIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TenantIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorAccountSecretKeyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private URLField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResourceGroupField As String
        
        ''' <summary>
        ''' Browsable(false) hides this plumbing from property grids; the data contract serializer
        ''' fills and reads it through IExtensibleDataObject.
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
        ''' With no Order this member sorts before ClientId (Order 1) through ResourceGroup (Order
        ''' 5); EmitDefaultValue false drops it from the output while it is Nothing, so an instance
        ''' with only ClientId and URL set serializes just those two elements, ClientId first.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property SubscriptionId() As String
            Get
                Return Me.SubscriptionIdField
            End Get
            Set
                ' Compares references, not text: assigning a different String instance with the
                ' same characters still counts as a change and raises the event, while assigning
                ' Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.SubscriptionIdField, value) <> true) Then
                    Me.SubscriptionIdField = value
                    ' Raised after the field is written so handlers reading the property see the
                    ' new value.
                    Me.RaisePropertyChanged("SubscriptionId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property ClientId() As String
            Get
                Return Me.ClientIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientIdField, value) <> true) Then
                    Me.ClientIdField = value
                    Me.RaisePropertyChanged("ClientId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property TenantId() As String
            Get
                Return Me.TenantIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TenantIdField, value) <> true) Then
                    Me.TenantIdField = value
                    Me.RaisePropertyChanged("TenantId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as an ordinary String field and serialized in place, at Order 3, like the other
        ''' members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property HypervisorAccountSecretKey() As String
            Get
                Return Me.HypervisorAccountSecretKeyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HypervisorAccountSecretKeyField, value) <> true) Then
                    Me.HypervisorAccountSecretKeyField = value
                    Me.RaisePropertyChanged("HypervisorAccountSecretKey")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 puts URL after the secret key and before ResourceGroup in the serialized
        ''' sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property URL() As String
            Get
                Return Me.URLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.URLField, value) <> true) Then
                    Me.URLField = value
                    Me.RaisePropertyChanged("URL")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property ResourceGroup() As String
            Get
                Return Me.ResourceGroupField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResourceGroupField, value) <> true) Then
                    Me.ResourceGroupField = value
                    Me.RaisePropertyChanged("ResourceGroup")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declared per class rather than inherited, so each class carries its own handler list.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters work on instances
            ' nobody observes; the sender is always this instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same pattern as AzureSiteConfig with two string members and its own contract name in the
    ''' same namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GCPSiteConfig", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class GCPSiteConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeyFileBase64StringField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceAccountEmailField As String
        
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
        ''' Neither member here sets Order, so the serializer falls back to alphabetical order by
        ''' member name: KeyFileBase64String is written before ServiceAccountEmail whatever order
        ''' the properties are declared in.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property KeyFileBase64String() As String
            Get
                Return Me.KeyFileBase64StringField
            End Get
            Set
                ' Stored as whatever string the caller passes; this setter does no Base64 checking
                ' or decoding.
                If (Object.ReferenceEquals(Me.KeyFileBase64StringField, value) <> true) Then
                    Me.KeyFileBase64StringField = value
                    Me.RaisePropertyChanged("KeyFileBase64String")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ServiceAccountEmail() As String
            Get
                Return Me.ServiceAccountEmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServiceAccountEmailField, value) <> true) Then
                    Me.ServiceAccountEmailField = value
                    Me.RaisePropertyChanged("ServiceAccountEmail")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same pattern again, with three string members ordered username, password, then Region.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AWSSiteConfig", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class AWSSiteConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Plain String fields; the class applies no length, format or empty-string rules to any of
        ''' them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorAccountUsernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorAccountPasswordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RegionField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property HypervisorAccountUsername() As String
            Get
                Return Me.HypervisorAccountUsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HypervisorAccountUsernameField, value) <> true) Then
                    Me.HypervisorAccountUsernameField = value
                    Me.RaisePropertyChanged("HypervisorAccountUsername")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places the password after the username element and before Region (Order 2) when
        ''' both are set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property HypervisorAccountPassword() As String
            Get
                Return Me.HypervisorAccountPasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HypervisorAccountPasswordField, value) <> true) Then
                    Me.HypervisorAccountPasswordField = value
                    Me.RaisePropertyChanged("HypervisorAccountPassword")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Uses the same member names and orders as AWSSiteConfig for username and password, but its
    ''' third member is URL instead of Region, so the two contracts are not interchangeable on the
    ''' wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VsphereConfig", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class VsphereConfig
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorAccountUsernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorAccountPasswordField As String
        
        ''' <summary>
        ''' As with every string here, Nothing means the element is omitted on output and left
        ''' Nothing on input.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private URLField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property HypervisorAccountUsername() As String
            Get
                Return Me.HypervisorAccountUsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HypervisorAccountUsernameField, value) <> true) Then
                    Me.HypervisorAccountUsernameField = value
                    Me.RaisePropertyChanged("HypervisorAccountUsername")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property HypervisorAccountPassword() As String
            Get
                Return Me.HypervisorAccountPasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HypervisorAccountPasswordField, value) <> true) Then
                    Me.HypervisorAccountPasswordField = value
                    Me.RaisePropertyChanged("HypervisorAccountPassword")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property URL() As String
            Get
                Return Me.URLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.URLField, value) <> true) Then
                    Me.URLField = value
                    Me.RaisePropertyChanged("URL")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Result record: Success is always present, while ErrorMessage and HypervisorConfigOption
    ''' appear only when set.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="HypervisorConfiguration", [Namespace]:="http://quadaRix.zenmemex.net/"),  _
     System.SerializableAttribute()>  _
    Public Class HypervisorConfiguration
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Lacks OptionalField, so the Serializable formatter treats this field as required when
        ''' reading older streams.
        ''' </summary>
        Private SuccessField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorMessageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HypervisorConfigOptionField As Global.RalmeVan.QuadaRix.HypervisorConfigOption
        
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
        ''' IsRequired true makes deserialization throw a SerializationException when the Success
        ''' element is missing; without EmitDefaultValue false a False value is still written out,
        ''' so the element is always present in output.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Success() As Boolean
            Get
                Return Me.SuccessField
            End Get
            Set
                ' Booleans compare by value, so setting True over True or False over False raises
                ' no event; only a real flip notifies.
                If (Me.SuccessField.Equals(value) <> true) Then
                    Me.SuccessField = value
                    Me.RaisePropertyChanged("Success")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 puts ErrorMessage after Success; it is omitted entirely while Nothing, so a
        ''' successful result with no message writes only Success and any option.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property ErrorMessage() As String
            Get
                Return Me.ErrorMessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ErrorMessageField, value) <> true) Then
                    Me.ErrorMessageField = value
                    Me.RaisePropertyChanged("ErrorMessage")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The member type lives outside this namespace block; EmitDefaultValue false omits it
        ''' while it holds its default value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property HypervisorConfigOption() As Global.RalmeVan.QuadaRix.HypervisorConfigOption
            Get
                Return Me.HypervisorConfigOptionField
            End Get
            Set
                ' Raises the event unless Object.ReferenceEquals reports the incoming value as the
                ' very one already held, so assigning another instance with equal contents still
                ' notifies.
                If (Object.ReferenceEquals(Me.HypervisorConfigOptionField, value) <> true) Then
                    Me.HypervisorConfigOptionField = value
                    Me.RaisePropertyChanged("HypervisorConfigOption")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived classes can raise notifications for members they add; the name
        ''' passed should match a property name so handlers keyed on names react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
