' Declares data-contract classes that carry firewall rules, a server's IP address list, a profile
' server's storage setting and a certificate payload, plus two request bodies that send an auth
' token and company code to service operations. The four record classes share one pattern: a
' property setter stores a value only when it is a different object reference, then raises
' PropertyChanged with that property's name so observers can refresh. Each record also keeps an
' ExtensionDataObject, so elements this contract does not know survive a read-then-write round
' trip. DataMember Order values fix the element sequence, and EmitDefaultValue False leaves out
' members that are Nothing.
Namespace QuadaRix

    ''' <summary>
    ''' Firewall rule record. Serializable lets field-based formatters handle it, while DataContract
    ''' makes the data contract serializer work through the DataMember properties instead of the
    ''' fields.
    ''' </summary>
    <Global.System.SerializableAttribute(),
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="FirewallRule", [Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class FirewallRule
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the unknown-element bag out of field-based formatting. Only the data
        ''' contract serializer fills and reads it, through ExtensionData.
        ''' </summary>
        <Global.System.NonSerialized()>
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets a field-serialized stream that lacks this field still load, leaving
        ''' the field Nothing rather than failing.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RuleNameField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AllowConnectionsFromAddressField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AllowPortField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PortTypeField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private AllowConnectionsToAddressField As String

        ''' <summary>
        ''' Browsable False hides this from property grids. During a read the serializer stores
        ''' unmatched elements here, and during a write it emits them again, so a client that edits
        ''' and resends a rule keeps data from a newer contract.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No Order is given, so this member comes before all ordered members. The element sequence
        ''' is RuleName, AllowConnectionsFromAddress, AllowPort, PortType,
        ''' AllowConnectionsToAddress.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property RuleName() As String
            Get
                Return Me.RuleNameField
            End Get
            Set
                ' The comparison is by reference, not string equality. Assigning a second "Rule1"
                ' instance over an existing "Rule1" still raises the event, while assigning the
                ' same instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.RuleNameField, value) <> True) Then
                    Me.RuleNameField = value
                    Me.RaisePropertyChanged("RuleName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places this element right after RuleName. The value is kept as plain text, and
        ''' nothing here checks that it is an address.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property AllowConnectionsFromAddress() As String
            Get
                Return Me.AllowConnectionsFromAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AllowConnectionsFromAddressField, value) <> True) Then
                    Me.AllowConnectionsFromAddressField = value
                    Me.RaisePropertyChanged("AllowConnectionsFromAddress")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The port is a string and is stored unparsed, so a value such as "80-90" or "abc" passes
        ''' through unchanged. Any validation has to happen elsewhere.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property AllowPort() As String
            Get
                Return Me.AllowPortField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AllowPortField, value) <> True) Then
                    Me.AllowPortField = value
                    Me.RaisePropertyChanged("AllowPort")
                End If
            End Set
        End Property

        ''' <summary>
        ''' PortType is free text like AllowPort. The two are independent members, and setting one
        ''' never touches the other.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public Property PortType() As String
            Get
                Return Me.PortTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PortTypeField, value) <> True) Then
                    Me.PortTypeField = value
                    Me.RaisePropertyChanged("PortType")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)>
        Public Property AllowConnectionsToAddress() As String
            Get
                Return Me.AllowConnectionsToAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AllowConnectionsToAddressField, value) <> True) Then
                    Me.AllowConnectionsToAddressField = value
                    Me.RaisePropertyChanged("AllowConnectionsToAddress")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised by every DataMember setter after the field is updated, so a handler reading the
        ''' property sees the new value.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so derived classes can raise the event for their own members. RaiseEvent does
        ''' nothing when no handler is attached, and the name passed must match the property name
        ''' exactly for bindings to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a server name with its list of IP addresses, and uses the same change-notification and
    ''' extension-data pattern as FirewallRule.
    ''' </summary>
    <Global.System.SerializableAttribute(),
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ClientServerIPAddress", [Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class ClientServerIPAddress
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <Global.System.NonSerialized()>
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ServerNameField As String

        ''' <summary>
        ''' The list is held as one object reference, so the setter below can only see a change when
        ''' the whole collection is replaced.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private IPAddressesField As ArrayOfString

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' ServerName has no Order, so it is written before IPAddresses, which has Order 1.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property ServerName() As String
            Get
                Return Me.ServerNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerNameField, value) <> True) Then
                    Me.ServerNameField = value
                    Me.RaisePropertyChanged("ServerName")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property IPAddresses() As ArrayOfString
            Get
                Return Me.IPAddressesField
            End Get
            Set
                ' Adding or removing items inside the current collection raises no
                ' PropertyChanged. Only assigning a different collection object does.
                If (Object.ReferenceEquals(Me.IPAddressesField, value) <> True) Then
                    Me.IPAddressesField = value
                    Me.RaisePropertyChanged("IPAddresses")
                End If
            End Set
        End Property

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Profile server record holding a server name and a storage drive, both as plain strings.
    ''' </summary>
    <Global.System.SerializableAttribute(),
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="ProfileServer", [Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class ProfileServer
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <Global.System.NonSerialized()>
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private NameField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private StorageDriveField As String

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Neither member of this class sets Order. Within the same order group, the data contract
        ''' serializer sorts members alphabetically, so Name is written before StorageDrive.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The drive value is stored as given, and no drive-letter or path format is enforced.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property StorageDrive() As String
            Get
                Return Me.StorageDriveField
            End Get
            Set
                ' A reference check, as elsewhere: reassigning an equal but separate string
                ' instance still raises the event.
                If (Object.ReferenceEquals(Me.StorageDriveField, value) <> True) Then
                    Me.StorageDriveField = value
                    Me.RaisePropertyChanged("StorageDrive")
                End If
            End Set
        End Property

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Certificate record carrying a thumbprint string, a password string and the certificate
    ''' bytes, in that element order.
    ''' </summary>
    <Global.System.SerializableAttribute(),
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     Global.System.Runtime.Serialization.DataContractAttribute(Name:="rdpCertificate", [Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class rdpCertificate
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <Global.System.NonSerialized()>
        Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RDPCertificateThumbprintField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RDPCertificatePasswordField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RDPCertificateField() As Byte

        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' RDPCertificateThumbprint has no Order, so it comes first, followed by
        ''' RDPCertificatePassword (Order 1) and RDPCertificate (Order 2).
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property RDPCertificateThumbprint() As String
            Get
                Return Me.RDPCertificateThumbprintField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RDPCertificateThumbprintField, value) <> True) Then
                    Me.RDPCertificateThumbprintField = value
                    Me.RaisePropertyChanged("RDPCertificateThumbprint")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property RDPCertificatePassword() As String
            Get
                Return Me.RDPCertificatePasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RDPCertificatePasswordField, value) <> True) Then
                    Me.RDPCertificatePasswordField = value
                    Me.RaisePropertyChanged("RDPCertificatePassword")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Byte array is written by the data contract serializer as a base64 text element. When
        ''' the array is Nothing, EmitDefaultValue False omits the element altogether.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property RDPCertificate() As Byte()
            Get
                Return Me.RDPCertificateField
            End Get
            Set
                ' Overwriting bytes inside the current array raises nothing, because the reference
                ' is unchanged. Assigning a new array raises the event even when its contents are
                ' identical.
                If (Object.ReferenceEquals(Me.RDPCertificateField, value) <> True) Then
                    Me.RDPCertificateField = value
                    Me.RaisePropertyChanged("RDPCertificate")
                End If
            End Set
        End Property

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Message body for the MFA path request. Its members are public fields with no change
    ''' notification. EditorBrowsable Advanced hides the class from default IntelliSense lists.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),
     Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class GetMFAPathRequestBody

        ''' <summary>
        ''' Leaves both fields Nothing, and because of EmitDefaultValue False such fields are
        ''' dropped from the body when it is written.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Me is needed because the parameter names hide the fields. Without it, the assignments
        ''' would target the parameters and the fields would stay Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
        End Sub

        ''' <summary>
        ''' AuthToken is written first (Order 0), then CompanyCode (Order 1). A missing token is
        ''' omitted, not sent empty.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
    End Class

    ''' <summary>
    ''' Message body for the application shortcut details request. It carries the same two
    ''' identifying fields as the MFA body, plus a shortcut path.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),
     Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class GetApplicationShortcutDetailsRequestBody

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' As in the MFA body, each Me-qualified assignment copies a parameter into the field of
        ''' the same name. Argument order must follow the field meaning, because all three are
        ''' strings and a swap will not be caught by the compiler.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationShortcutPath As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ApplicationShortcutPath = ApplicationShortcutPath
        End Sub

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String

        ''' <summary>
        ''' Order 2 puts the path after AuthToken and CompanyCode. It is sent as an opaque string
        ''' and is not checked here.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public ApplicationShortcutPath As String
    End Class

End Namespace
