Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace QuadaRix

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="GeneralCommandReturnValues", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class GeneralCommandReturnValues
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the data contract serializer read but could match to no declared member,
        ''' so they are written back out when this object is serialized again. NonSerialized leaves
        ''' the holder out of the binary (Serializable) stream, so a binary copy of the object loses
        ''' those unknown elements.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field, leaving
        ''' it Nothing instead of throwing.
        ''' </summary>
        <OptionalField()>
        Private errordescriptionField As String
        ''' <summary>
        ''' This field has no OptionalField mark, so a binary stream must contain it. As a Boolean
        ''' it stays False until something sets it.
        ''' </summary>
        Private CommandSuccessfulField As Boolean

        ''' <summary>
        ''' Browsable(False) hides the extension holder from designer property grids. Its setter is
        ''' what the serializer calls, and it raises no PropertyChanged, so bindings never see this
        ''' value change.
        ''' </summary>
        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue:=False drops the element only when the text is Nothing; an empty string
        ''' is not the default and is still written. No Name is given, so the lowercase property
        ''' name is the element name on the wire, and renaming the property stops it matching the
        ''' service's element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property errordescription() As String
            Get
                Return Me.errordescriptionField
            End Get
            Set
                ' The test compares references, not text. Assigning a different String object with
                ' the same characters still counts as a change and raises the event; assigning the
                ' very same instance is skipped.
                If (Object.ReferenceEquals(Me.errordescriptionField, value) <> true) Then
                    Me.errordescriptionField = value
                    Me.RaisePropertyChanged("errordescription")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization throw when the element is absent, even when the command
        ''' failed. Members with no Order are written first, so this element always follows
        ''' errordescription.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
        Public Property CommandSuccessful() As Boolean
            Get
                Return Me.CommandSuccessfulField
            End Get
            Set
                ' Boolean.Equals compares values, so assigning the current value again raises
                ' nothing; only a switch between True and False notifies listeners.
                If (Me.CommandSuccessfulField.Equals(value) <> true) Then
                    Me.CommandSuccessfulField = value
                    Me.RaisePropertyChanged("CommandSuccessful")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handlers get the property name string passed to RaisePropertyChanged, and binding code
        ''' matches those strings to property names, so each literal in the setters must change
        ''' together with any property rename.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so derived classes can announce their own changes. In Visual Basic,
        ''' RaiseEvent with no subscribers does nothing, so no null check is needed before calling
        ''' it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ClientServerConnectionCredentialsReturnValues", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ClientServerConnectionCredentialsReturnValues
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Each instance keeps its own store of undeclared elements; copying the declared
        ''' properties to another object does not carry this store along.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private errordescriptionField As String
        ''' <summary>
        ''' UserName, Password and ServerSiteName are optional both in binary streams and on the
        ''' wire, so an object can have CommandSuccessful True while any of the three is still
        ''' Nothing. Callers should check each one before using it.
        ''' </summary>
        <OptionalField()>
        Private UserNameField As String
        <OptionalField()>
        Private PasswordField As String
        <OptionalField()>
        Private ServerSiteNameField As String
        ''' <summary>
        ''' CommandSuccessful is the only required member of this contract. Every other member can
        ''' be missing without a deserialization error.
        ''' </summary>
        Private CommandSuccessfulField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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
        ''' The element is named UserName, with a capital N, while MFAUser and ApplicationReportData
        ''' use Username. Element names are case-sensitive, so each contract has to keep its own
        ''' spelling.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                ' Like the other text setters, this change test uses references, so setting a
                ' fresh copy of the same user name still raises the UserName event.
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Password travels as ordinary text with EmitDefaultValue:=False. When it is Nothing the
        ''' element is left out of the message rather than sent empty.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Because no Order is given, this member is sorted with the other unordered text members,
        ''' and all four are written before CommandSuccessful.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property ServerSiteName() As String
            Get
                Return Me.ServerSiteNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServerSiteNameField, value) <> true) Then
                    Me.ServerSiteNameField = value
                    Me.RaisePropertyChanged("ServerSiteName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order only ranks members that have one. This is the only ordered member here, so the
        ''' value 4 puts it last, exactly as 1 or any other value would.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=4)>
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
        ''' Handlers get one event per changed property. Setting all four text members and the flag
        ''' in turn can raise up to five separate notifications.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="UserReturnValues", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class UserReturnValues
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Holds a nested ClientUser contract; it is Nothing when the element is missing, which
        ''' EmitDefaultValue:=False on the property allows.
        ''' </summary>
        <OptionalField()>
        Private UserField As ClientUser
        Private CommandSuccessfulField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' When User is set, the nested object is written with all of its own members. When it is
        ''' Nothing, no User element is written at all.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property User() As ClientUser
            Get
                Return Me.UserField
            End Get
            Set
                ' Assigning a new ClientUser raises this event even when its contents match the
                ' old one. Edits made inside the current ClientUser raise only that object's own
                ' events, not the User event here.
                If (Object.ReferenceEquals(Me.UserField, value) <> true) Then
                    Me.UserField = value
                    Me.RaisePropertyChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The required flag comes after User, because members without an Order are written first.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="UserListReturnValues", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class UserListReturnValues
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Kept apart from binary serialization like the other extension holders, so undeclared
        ''' elements survive only a data contract round trip.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' This contract declares no CommandSuccessful member and no required member, so an empty
        ''' element deserializes with UserList Nothing instead of throwing.
        ''' </summary>
        <OptionalField()>
        Private UserListField As ClientUser()

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Only Nothing counts as the default and is omitted. An empty array is still written, as
        ''' an empty list element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property UserList() As ClientUser()
            Get
                Return Me.UserListField
            End Get
            Set
                ' Changing or replacing entries inside the current array raises nothing; only
                ' assigning a different array object notifies.
                If (Object.ReferenceEquals(Me.UserListField, value) <> true) Then
                    Me.UserListField = value
                    Me.RaisePropertyChanged("UserList")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ClientUser", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ClientUser
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' The four text members have no Order, so they are written before the ordered flags and
        ''' dates.
        ''' </summary>
        <OptionalField()>
        Private UserNameField As String
        <OptionalField()>
        Private ConnectedToServerField As String
        ''' <summary>
        ''' UserAccountConnectedState is free text; this contract defines no fixed set of values for
        ''' it.
        ''' </summary>
        <OptionalField()>
        Private UserAccountConnectedStateField As String
        ''' <summary>
        ''' PasswordExpires is carried as a String, not a Date, so any parsing of it is left to the
        ''' caller.
        ''' </summary>
        <OptionalField()>
        Private PasswordExpiresField As String
        ''' <summary>
        ''' These four Booleans are required with Orders 4 to 7, so after the text members they
        ''' appear as locked, online, forced password change, then MFA.
        ''' </summary>
        Private isUserAccountLockedField As Boolean
        Private isUserOnlineField As Boolean
        Private ForceUserPasswordChangeOnNextLogonField As Boolean
        Private MFAEnabledField As Boolean
        ''' <summary>
        ''' The three UTC dates are Nullable but also required: each element must be present, yet it
        ''' may be nil, and a nil element deserializes to Nothing.
        ''' </summary>
        Private AccountExpiresUTCField As System.Nullable(Of Date)
        Private AccountLockoutTimeUTCField As System.Nullable(Of Date)
        Private LastLogonUTCField As System.Nullable(Of Date)

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property ConnectedToServer() As String
            Get
                Return Me.ConnectedToServerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ConnectedToServerField, value) <> true) Then
                    Me.ConnectedToServerField = value
                    Me.RaisePropertyChanged("ConnectedToServer")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property UserAccountConnectedState() As String
            Get
                Return Me.UserAccountConnectedStateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserAccountConnectedStateField, value) <> true) Then
                    Me.UserAccountConnectedStateField = value
                    Me.RaisePropertyChanged("UserAccountConnectedState")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property PasswordExpires() As String
            Get
                Return Me.PasswordExpiresField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordExpiresField, value) <> true) Then
                    Me.PasswordExpiresField = value
                    Me.RaisePropertyChanged("PasswordExpires")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The flag is required, so a message with no isUserAccountLocked element fails to
        ''' deserialize instead of defaulting to False.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=4)>
        Public Property isUserAccountLocked() As Boolean
            Get
                Return Me.isUserAccountLockedField
            End Get
            Set
                If (Me.isUserAccountLockedField.Equals(value) <> true) Then
                    Me.isUserAccountLockedField = value
                    Me.RaisePropertyChanged("isUserAccountLocked")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The element name here is isUserOnline, while UserAccountConnectionInfo uses UserOnline
        ''' for a flag of the same kind, so the two cannot share one serialized form.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=5)>
        Public Property isUserOnline() As Boolean
            Get
                Return Me.isUserOnlineField
            End Get
            Set
                If (Me.isUserOnlineField.Equals(value) <> true) Then
                    Me.isUserOnlineField = value
                    Me.RaisePropertyChanged("isUserOnline")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A required Boolean with Order 6; False is written explicitly, because a required member
        ''' is not left out.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=6)>
        Public Property ForceUserPasswordChangeOnNextLogon() As Boolean
            Get
                Return Me.ForceUserPasswordChangeOnNextLogonField
            End Get
            Set
                If (Me.ForceUserPasswordChangeOnNextLogonField.Equals(value) <> true) Then
                    Me.ForceUserPasswordChangeOnNextLogonField = value
                    Me.RaisePropertyChanged("ForceUserPasswordChangeOnNextLogon")
                End If
            End Set
        End Property

        ''' <summary>
        ''' MFAEnabled is a plain flag on the user record. MFAUser carries a separate Enabled flag
        ''' in its own contract.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=7)>
        Public Property MFAEnabled() As Boolean
            Get
                Return Me.MFAEnabledField
            End Get
            Set
                If (Me.MFAEnabledField.Equals(value) <> true) Then
                    Me.MFAEnabledField = value
                    Me.RaisePropertyChanged("MFAEnabled")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue is left at True, so Nothing is written as a nil element rather than
        ''' omitted, which satisfies IsRequired when the data is read back.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=8)>
        Public Property AccountExpiresUTC() As System.Nullable(Of Date)
            Get
                Return Me.AccountExpiresUTCField
            End Get
            Set
                ' Nullable.Equals treats two Nothing values as equal and Nothing against a date as
                ' different, so clearing a set date, or setting a cleared one, notifies. Two dates
                ' with the same ticks but a different Kind compare equal, so changing only the
                ' Kind raises nothing.
                If (Me.AccountExpiresUTCField.Equals(value) <> true) Then
                    Me.AccountExpiresUTCField = value
                    Me.RaisePropertyChanged("AccountExpiresUTC")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=9)>
        Public Property AccountLockoutTimeUTC() As System.Nullable(Of Date)
            Get
                Return Me.AccountLockoutTimeUTCField
            End Get
            Set
                ' The lockout time and the isUserAccountLocked flag are stored separately; nothing
                ' here keeps them consistent, so the flag can be False while a lockout time is
                ' present.
                If (Me.AccountLockoutTimeUTCField.Equals(value) <> true) Then
                    Me.AccountLockoutTimeUTCField = value
                    Me.RaisePropertyChanged("AccountLockoutTimeUTC")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=10)>
        Public Property LastLogonUTC() As System.Nullable(Of Date)
            Get
                Return Me.LastLogonUTCField
            End Get
            Set
                ' As with the other dates, setting a value that is still Nothing to Nothing raises
                ' no event.
                If (Me.LastLogonUTCField.Equals(value) <> true) Then
                    Me.LastLogonUTCField = value
                    Me.RaisePropertyChanged("LastLogonUTC")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="UserProcessListReturnValues", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class UserProcessListReturnValues
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' This array of UserProcess entries may be Nothing when the element is omitted. Check it
        ''' before iterating, even when CommandSuccessful is True.
        ''' </summary>
        <OptionalField()>
        Private UserProcessListField As UserProcess()
        ''' <summary>
        ''' Required like the flag in the other return-value contracts; it has Order 1 and comes
        ''' after UserProcessList.
        ''' </summary>
        Private CommandSuccessfulField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With EmitDefaultValue:=False, an empty array is still written, while Nothing is omitted.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property UserProcessList() As UserProcess()
            Get
                Return Me.UserProcessListField
            End Get
            Set
                ' Only assigning a new array raises UserProcessList; editing ProcessName on an
                ' entry raises that entry's own event instead.
                If (Object.ReferenceEquals(Me.UserProcessListField, value) <> true) Then
                    Me.UserProcessListField = value
                    Me.RaisePropertyChanged("UserProcessList")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=1)>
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="UserProcess", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class UserProcess
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' ProcessName is the only member. With it Nothing, the element serializes with no
        ''' children, and it deserializes back to an entry whose ProcessName is Nothing.
        ''' </summary>
        <OptionalField()>
        Private ProcessNameField As String

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property ProcessName() As String
            Get
                Return Me.ProcessNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProcessNameField, value) <> true) Then
                    Me.ProcessNameField = value
                    Me.RaisePropertyChanged("ProcessName")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="UserAccountConnectionInfo", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class UserAccountConnectionInfo
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' This class uses the same element names as ClientUser for UserName, ConnectedToServer and
        ''' UserAccountConnectedState, but it is a separate contract, so the two types do not
        ''' convert into each other.
        ''' </summary>
        <OptionalField()>
        Private UserNameField As String
        <OptionalField()>
        Private ConnectedToServerField As String
        <OptionalField()>
        Private UserAccountConnectedStateField As String
        ''' <summary>
        ''' The element name is UserOnline, not ClientUser's isUserOnline; mapping between the two
        ''' types has to be written out by hand.
        ''' </summary>
        Private UserOnlineField As Boolean
        ''' <summary>
        ''' UserAccountConnectedTime is Nullable and required, so a nil element is valid and
        ''' deserializes to Nothing.
        ''' </summary>
        Private UserAccountConnectedTimeField As System.Nullable(Of Date)

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property ConnectedToServer() As String
            Get
                Return Me.ConnectedToServerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ConnectedToServerField, value) <> true) Then
                    Me.ConnectedToServerField = value
                    Me.RaisePropertyChanged("ConnectedToServer")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property UserAccountConnectedState() As String
            Get
                Return Me.UserAccountConnectedStateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserAccountConnectedStateField, value) <> true) Then
                    Me.UserAccountConnectedStateField = value
                    Me.RaisePropertyChanged("UserAccountConnectedState")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 3 only ranks this member among the ordered ones; the three unordered text members
        ''' still come first.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=3)>
        Public Property UserOnline() As Boolean
            Get
                Return Me.UserOnlineField
            End Get
            Set
                If (Me.UserOnlineField.Equals(value) <> true) Then
                    Me.UserOnlineField = value
                    Me.RaisePropertyChanged("UserOnline")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=4)>
        Public Property UserAccountConnectedTime() As System.Nullable(Of Date)
            Get
                Return Me.UserAccountConnectedTimeField
            End Get
            Set
                ' Nullable equality applies here: Nothing to Nothing raises nothing, and Nothing
                ' to a date raises the event.
                If (Me.UserAccountConnectedTimeField.Equals(value) <> true) Then
                    Me.UserAccountConnectedTimeField = value
                    Me.RaisePropertyChanged("UserAccountConnectedTime")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="BasicUser", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class BasicUser
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' All three name members are optional text, so a BasicUser can deserialize with every
        ''' member Nothing.
        ''' </summary>
        <OptionalField()>
        Private UserNameField As String
        <OptionalField()>
        Private FirstNameField As String
        <OptionalField()>
        Private LastNameField As String

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Omitted when Nothing. No member of this contract is required, so an empty BasicUser
        ''' element is valid.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property UserName() As String
            Get
                Return Me.UserNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserNameField, value) <> true) Then
                    Me.UserNameField = value
                    Me.RaisePropertyChanged("UserName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                ' A reference test, like the other string setters: a new string with the same
                ' first name still notifies.
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="MFAUser", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class MFAUser
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' This element is spelled Username with a lowercase n, which differs from the UserName
        ''' element in ClientUser.
        ''' </summary>
        <OptionalField()>
        Private UsernameField As String
        ''' <summary>
        ''' Enabled is required and has no OptionalField, so it must appear both on the wire and in
        ''' a binary stream.
        ''' </summary>
        Private EnabledField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With Order 1, Enabled follows the unordered Username element.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ClientGroup", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ClientGroup
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' ClientGroup spells the element CompanyCode, while SecurityGroupValidator uses
        ''' companyCode. Element names are case-sensitive, so they must not be made to match.
        ''' </summary>
        <OptionalField()>
        Private CompanyCodeField As String
        <OptionalField()>
        Private NameField As String

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Omitted when Nothing; the group name below is also optional, so a group element may
        ''' carry neither.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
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

        <DataMember(EmitDefaultValue:=False)>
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ClientInfo", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ClientInfo
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Both fields lack OptionalField and both members are required on the wire, so every
        ''' ClientInfo stream and message must carry both.
        ''' </summary>
        Private ImportedField As Boolean
        Private DeleteDelayMinutesField As Integer

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Neither member has an Order, so the serializer sorts them by name and writes
        ''' DeleteDelayMinutes before Imported.
        ''' </summary>
        <DataMember(IsRequired:=True)>
        Public Property Imported() As Boolean
            Get
                Return Me.ImportedField
            End Get
            Set
                If (Me.ImportedField.Equals(value) <> true) Then
                    Me.ImportedField = value
                    Me.RaisePropertyChanged("Imported")
                End If
            End Set
        End Property

        ''' <summary>
        ''' An Integer, so 0 is a value that is actually written. A message carrying 0 looks the
        ''' same as one from a default-constructed object, and negative values are not rejected
        ''' here.
        ''' </summary>
        <DataMember(IsRequired:=True)>
        Public Property DeleteDelayMinutes() As Integer
            Get
                Return Me.DeleteDelayMinutesField
            End Get
            Set
                ' Integer.Equals compares values, so setting 15 when 15 is already stored raises
                ' nothing.
                If (Me.DeleteDelayMinutesField.Equals(value) <> true) Then
                    Me.DeleteDelayMinutesField = value
                    Me.RaisePropertyChanged("DeleteDelayMinutes")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ApplicationReportData", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ApplicationReportData
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Username is the only optional member here; the date and time members that follow are all
        ''' required.
        ''' </summary>
        <OptionalField()>
        Private UsernameField As String
        ''' <summary>
        ''' StartDateUTC is a non-nullable Date, so an unset object holds Date.MinValue and writes
        ''' that value, as IsRequired demands.
        ''' </summary>
        Private StartDateUTCField As Date
        ''' <summary>
        ''' EndedDateUTC may be Nothing and is then written as a nil element rather than dropped.
        ''' </summary>
        Private EndedDateUTCField As System.Nullable(Of Date)
        ''' <summary>
        ''' RunningTime is stored as given; nothing in this class computes it from the two dates, so
        ''' the three values can disagree.
        ''' </summary>
        Private RunningTimeField As Integer

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Orders 1 to 3 put StartDateUTC, EndedDateUTC and RunningTime after Username, in that
        ''' sequence.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
        Public Property StartDateUTC() As Date
            Get
                Return Me.StartDateUTCField
            End Get
            Set
                ' Date.Equals compares ticks only, so assigning the same instant with a different
                ' Kind raises no event and keeps the old Kind.
                If (Me.StartDateUTCField.Equals(value) <> true) Then
                    Me.StartDateUTCField = value
                    Me.RaisePropertyChanged("StartDateUTC")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=2)>
        Public Property EndedDateUTC() As System.Nullable(Of Date)
            Get
                Return Me.EndedDateUTCField
            End Get
            Set
                If (Me.EndedDateUTCField.Equals(value) <> true) Then
                    Me.EndedDateUTCField = value
                    Me.RaisePropertyChanged("EndedDateUTC")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=3)>
        Public Property RunningTime() As Integer
            Get
                Return Me.RunningTimeField
            End Get
            Set
                If (Me.RunningTimeField.Equals(value) <> true) Then
                    Me.RunningTimeField = value
                    Me.RaisePropertyChanged("RunningTime")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="SecurityGroup", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class SecurityGroup
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Both members are optional, so a SecurityGroup can deserialize with no name and no member
        ''' list.
        ''' </summary>
        <OptionalField()>
        Private NameField As String
        ''' <summary>
        ''' Members is compared by reference in its setter, so changes made inside the existing list
        ''' raise no event here.
        ''' </summary>
        <OptionalField()>
        Private MembersField As ArrayOfString

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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
        ''' Omitted when Nothing; a group with an empty but non-Nothing list still writes the
        ''' element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property Members() As ArrayOfString
            Get
                Return Me.MembersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MembersField, value) <> true) Then
                    Me.MembersField = value
                    Me.RaisePropertyChanged("Members")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="SecurityGroupValidator", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class SecurityGroupValidator
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' This element is spelled companyCode, with a lowercase c. It has to stay that way to
        ''' match the service, unlike CompanyCode in ClientGroup.
        ''' </summary>
        <OptionalField()>
        Private companyCodeField As String
        <OptionalField()>
        Private NameField As String

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Written only when set. With both members optional, an empty validator element is valid.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property companyCode() As String
            Get
                Return Me.companyCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.companyCodeField, value) <> true) Then
                    Me.companyCodeField = value
                    Me.RaisePropertyChanged("companyCode")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="SecurityGroupsMemberCount", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class SecurityGroupsMemberCount
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private CompanyCodeField As String
        <OptionalField()>
        Private NameField As String
        ''' <summary>
        ''' memberCount is a required Integer carried as sent. Nothing here derives it from a member
        ''' list, and it defaults to 0.
        ''' </summary>
        Private memberCountField As Integer

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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

        <DataMember(EmitDefaultValue:=False)>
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
        ''' Order 2 places memberCount after CompanyCode and Name, which have no Order and so come
        ''' first.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=2)>
        Public Property memberCount() As Integer
            Get
                Return Me.memberCountField
            End Get
            Set
                ' Integer comparison by value: going from 0 to 0 raises nothing, and any other
                ' change raises memberCount.
                If (Me.memberCountField.Equals(value) <> true) Then
                    Me.memberCountField = value
                    Me.RaisePropertyChanged("memberCount")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="ResourcePoolSettings", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class ResourcePoolSettings
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' With no declared members, every element received for this contract lands in this holder
        ''' and is written back unchanged on reserialization. None of it can be read through a
        ''' property.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' The extension data here is all the content this object carries, so replacing this
        ''' property discards everything that was received.
        ''' </summary>
        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="HyperVisorTemplate", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class HyperVisorTemplate
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private NameField As String
        ''' <summary>
        ''' StorageTypes and DataDriveStorageTypes are separate lists; nothing here enforces that
        ''' the second is empty when CanHaveDataDrive is False.
        ''' </summary>
        <OptionalField()>
        Private StorageTypesField As ArrayOfString
        <OptionalField()>
        Private DataDriveStorageTypesField As ArrayOfString
        <OptionalField()>
        Private DataCenterSiteField As String
        <OptionalField()>
        Private OSTypeField As String
        <OptionalField()>
        Private TemplateTypeField As String
        ''' <summary>
        ''' CanHaveDataDrive and SizeGB are the only required members; the six text and list members
        ''' may all be missing.
        ''' </summary>
        Private CanHaveDataDriveField As Boolean
        ''' <summary>
        ''' SizeGB is a plain Integer with a default of 0 and no range check.
        ''' </summary>
        Private SizeGBField As Integer

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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

        <DataMember(EmitDefaultValue:=False)>
        Public Property StorageTypes() As ArrayOfString
            Get
                Return Me.StorageTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageTypesField, value) <> true) Then
                    Me.StorageTypesField = value
                    Me.RaisePropertyChanged("StorageTypes")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property DataDriveStorageTypes() As ArrayOfString
            Get
                Return Me.DataDriveStorageTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataDriveStorageTypesField, value) <> true) Then
                    Me.DataDriveStorageTypesField = value
                    Me.RaisePropertyChanged("DataDriveStorageTypes")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property DataCenterSite() As String
            Get
                Return Me.DataCenterSiteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataCenterSiteField, value) <> true) Then
                    Me.DataCenterSiteField = value
                    Me.RaisePropertyChanged("DataCenterSite")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property OSType() As String
            Get
                Return Me.OSTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OSTypeField, value) <> true) Then
                    Me.OSTypeField = value
                    Me.RaisePropertyChanged("OSType")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property TemplateType() As String
            Get
                Return Me.TemplateTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TemplateTypeField, value) <> true) Then
                    Me.TemplateTypeField = value
                    Me.RaisePropertyChanged("TemplateType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 6 puts CanHaveDataDrive after the six unordered members, and SizeGB with Order 7
        ''' follows it.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=6)>
        Public Property CanHaveDataDrive() As Boolean
            Get
                Return Me.CanHaveDataDriveField
            End Get
            Set
                If (Me.CanHaveDataDriveField.Equals(value) <> true) Then
                    Me.CanHaveDataDriveField = value
                    Me.RaisePropertyChanged("CanHaveDataDrive")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=7)>
        Public Property SizeGB() As Integer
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="HyperVisorVirtualMachineSizeType", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class HyperVisorVirtualMachineSizeType
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private NameField As String
        <OptionalField()>
        Private StorageTypesField As ArrayOfString
        <OptionalField()>
        Private DataCenterSiteField As String
        ''' <summary>
        ''' Ram is a Decimal here but an Integer in HyperVisorVirtualMachineSize, so copying from
        ''' this type to that one needs a conversion that cannot keep a fraction such as 3.5.
        ''' </summary>
        Private RamField As Decimal
        Private CPUField As Integer
        ''' <summary>
        ''' CachedDiskGB is a required Integer and defaults to 0 when never set.
        ''' </summary>
        Private CachedDiskGBField As Integer
        Private EphemeralOSDiskSupportedField As Boolean
        Private SpotInstanceSupportedField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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

        <DataMember(EmitDefaultValue:=False)>
        Public Property StorageTypes() As ArrayOfString
            Get
                Return Me.StorageTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageTypesField, value) <> true) Then
                    Me.StorageTypesField = value
                    Me.RaisePropertyChanged("StorageTypes")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property DataCenterSite() As String
            Get
                Return Me.DataCenterSiteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataCenterSiteField, value) <> true) Then
                    Me.DataCenterSiteField = value
                    Me.RaisePropertyChanged("DataCenterSite")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ram, CPU, CachedDiskGB and the two support flags are required with Orders 3 to 7, after
        ''' the three unordered members.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=3)>
        Public Property Ram() As Decimal
            Get
                Return Me.RamField
            End Get
            Set
                ' Decimal.Equals compares numeric value, so replacing 4 with 4.0 raises no event
                ' even though the scale differs.
                If (Me.RamField.Equals(value) <> true) Then
                    Me.RamField = value
                    Me.RaisePropertyChanged("Ram")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=4)>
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

        <DataMember(IsRequired:=True, Order:=5)>
        Public Property CachedDiskGB() As Integer
            Get
                Return Me.CachedDiskGBField
            End Get
            Set
                If (Me.CachedDiskGBField.Equals(value) <> true) Then
                    Me.CachedDiskGBField = value
                    Me.RaisePropertyChanged("CachedDiskGB")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A required flag, so False is always written rather than omitted.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=6)>
        Public Property EphemeralOSDiskSupported() As Boolean
            Get
                Return Me.EphemeralOSDiskSupportedField
            End Get
            Set
                If (Me.EphemeralOSDiskSupportedField.Equals(value) <> true) Then
                    Me.EphemeralOSDiskSupportedField = value
                    Me.RaisePropertyChanged("EphemeralOSDiskSupported")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=7)>
        Public Property SpotInstanceSupported() As Boolean
            Get
                Return Me.SpotInstanceSupportedField
            End Get
            Set
                If (Me.SpotInstanceSupportedField.Equals(value) <> true) Then
                    Me.SpotInstanceSupportedField = value
                    Me.RaisePropertyChanged("SpotInstanceSupported")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="HyperVisorVirtualMachineSeries", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class HyperVisorVirtualMachineSeries
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private NameField As String
        ''' <summary>
        ''' Purpouse is used as the element name exactly as spelled; correcting the spelling would
        ''' stop it matching the service's element.
        ''' </summary>
        <OptionalField()>
        Private PurpouseField As String
        <OptionalField()>
        Private StorageTypesField As ArrayOfString
        ''' <summary>
        ''' Holds nested HyperVisorVirtualMachineSize entries; the array may be Nothing when the
        ''' element is omitted.
        ''' </summary>
        <OptionalField()>
        Private HyperVisorVirtualMachineSizesField As HyperVisorVirtualMachineSize()

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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

        <DataMember(EmitDefaultValue:=False)>
        Public Property Purpouse() As String
            Get
                Return Me.PurpouseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PurpouseField, value) <> true) Then
                    Me.PurpouseField = value
                    Me.RaisePropertyChanged("Purpouse")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property StorageTypes() As ArrayOfString
            Get
                Return Me.StorageTypesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StorageTypesField, value) <> true) Then
                    Me.StorageTypesField = value
                    Me.RaisePropertyChanged("StorageTypes")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The whole nested array is written when set. An empty array writes an empty element, and
        ''' Nothing writes none.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property HyperVisorVirtualMachineSizes() As HyperVisorVirtualMachineSize()
            Get
                Return Me.HyperVisorVirtualMachineSizesField
            End Get
            Set
                ' Only a new array instance notifies; editing one of its sizes raises that size's
                ' own events instead.
                If (Object.ReferenceEquals(Me.HyperVisorVirtualMachineSizesField, value) <> true) Then
                    Me.HyperVisorVirtualMachineSizesField = value
                    Me.RaisePropertyChanged("HyperVisorVirtualMachineSizes")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable(), DebuggerStepThrough(),
     DataContract(Name:="HyperVisorVirtualMachineSize", [Namespace]:="http://quadaRix.independenceit.net/")>
    Partial Public Class HyperVisorVirtualMachineSize
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        <OptionalField()>
        Private NameField As String
        ''' <summary>
        ''' CPU, Ram and CachedDiskGB are Integers, and with the two flags they are all required, so
        ''' each appears in every serialized size.
        ''' </summary>
        Private CPUField As Integer
        ''' <summary>
        ''' Unlike the Decimal Ram in HyperVisorVirtualMachineSizeType, this Ram holds only whole
        ''' numbers.
        ''' </summary>
        Private RamField As Integer
        Private CachedDiskGBField As Integer
        Private EphemeralOSDiskSupportedField As Boolean
        Private SpotInstanceSupportedField As Boolean

        <Browsable(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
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
        ''' Orders 1 to 5 put CPU, Ram, CachedDiskGB and the two flags after Name, in that sequence.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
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

        <DataMember(IsRequired:=True, Order:=2)>
        Public Property Ram() As Integer
            Get
                Return Me.RamField
            End Get
            Set
                ' Integer equality means a repeated value raises nothing, and any other value
                ' raises Ram.
                If (Me.RamField.Equals(value) <> true) Then
                    Me.RamField = value
                    Me.RaisePropertyChanged("Ram")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=3)>
        Public Property CachedDiskGB() As Integer
            Get
                Return Me.CachedDiskGBField
            End Get
            Set
                If (Me.CachedDiskGBField.Equals(value) <> true) Then
                    Me.CachedDiskGBField = value
                    Me.RaisePropertyChanged("CachedDiskGB")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=4)>
        Public Property EphemeralOSDiskSupported() As Boolean
            Get
                Return Me.EphemeralOSDiskSupportedField
            End Get
            Set
                If (Me.EphemeralOSDiskSupportedField.Equals(value) <> true) Then
                    Me.EphemeralOSDiskSupportedField = value
                    Me.RaisePropertyChanged("EphemeralOSDiskSupported")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=5)>
        Public Property SpotInstanceSupported() As Boolean
            Get
                Return Me.SpotInstanceSupportedField
            End Get
            Set
                If (Me.SpotInstanceSupportedField.Equals(value) <> true) Then
                    Me.SpotInstanceSupportedField = value
                    Me.RaisePropertyChanged("SpotInstanceSupported")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Marked as a data contract, this enum travels by member name, not by number. Only members
    ''' with EnumMember can be written, so an Integer cast to this type with any other value fails
    ''' to serialize.
    ''' </summary>
    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DataContract(Name:="directoryServiceType", [Namespace]:="http://quadaRix.independenceit.net/")>
    Public Enum directoryServiceType
        ''' <summary>
        ''' Value 0 is also the default of any unset field of this type, so such a field reads as
        ''' ActiveDirectory.
        ''' </summary>
        <EnumMember()>
        ActiveDirectory = 0
        ''' <summary>
        ''' The name AADDS is what appears on the wire, so renaming the member changes the
        ''' serialized text.
        ''' </summary>
        <EnumMember()>
        AADDS = 1
    End Enum

    ''' <summary>
    ''' Status uses the same name-based enum contract, so only Enabled and Disabled can be written.
    ''' </summary>
    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DataContract(Name:="Status", [Namespace]:="http://quadaRix.independenceit.net/")>
    Public Enum Status
        ''' <summary>
        ''' Enabled is 0, so an uninitialized Status field reads as Enabled rather than Disabled.
        ''' </summary>
        <EnumMember()>
        Enabled = 0
        ''' <summary>
        ''' Disabled is the only non-default value; anything other than 0 or 1 cannot be written.
        ''' </summary>
        <EnumMember()>
        Disabled = 1
    End Enum

End Namespace
