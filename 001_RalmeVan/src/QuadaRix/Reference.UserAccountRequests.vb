' Defines the message bodies a service client serializes when calling user account operations.
' Each class only holds data: a parameterless constructor serves the serializer, and a second
' constructor fills every member. DataContractSerializer writes members in their Order values, so
' AuthToken is the first element in each body. Members marked EmitDefaultValue False are left out
' of the message while they hold Nothing, and the rest are written even at their default value.
Imports System.Runtime.Serialization

Namespace QuadaRix

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     DataContract(Namespace:="http://quadaRix.zenmemex.net/")>
    Public Class GetUsersFromCRAGroupRequestBody
        ''' <summary>
        ''' The token travels inside the body of each request here, so a body built without one is
        ''' sent with no AuthToken element at all.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public GroupName As String

        ''' <summary>
        ''' This constructor leaves both strings as Nothing, so they are dropped from the message
        ''' unless they are assigned before sending.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal GroupName As String)
            Me.AuthToken = AuthToken
            Me.GroupName = GroupName
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     DataContract(Namespace:="http://quadaRix.zenmemex.net/")>
    Public Class GetCRAUserRequestBody

        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Username As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal Username As String)
            Me.AuthToken = AuthToken
            Me.Username = Username
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     DataContract(Namespace:="http://quadaRix.zenmemex.net/")>
    Public Class SetUserAccountExpirationDateRequestBody

        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        ''' <summary>
        ''' With no EmitDefaultValue setting, this date is always written. An unset value is
        ''' therefore sent as the Date type's minimum value rather than omitted.
        ''' </summary>
        <DataMember(Order:=1)>
        Public ExpirationDateTimeUTC As Date

        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public UserName As String

        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public ClientCompanyCode As String

        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public RequestedBy As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Values are stored exactly as given. The date's Kind is not checked or converted, so a
        ''' local time passed in is sent unchanged.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ExpirationDateTimeUTC As Date, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            Me.AuthToken = AuthToken
            Me.ExpirationDateTimeUTC = ExpirationDateTimeUTC
            Me.UserName = UserName
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     DataContract(Namespace:="http://quadaRix.zenmemex.net/")>
    Public Class UpdateUserMFARequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String

        ''' <summary>
        ''' Only the array reference is stored, so changes made to the caller's array before
        ''' serialization show up in this body.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public MFAUsers() As MFAUser

        ''' <summary>
        ''' With EmitDefaultValue True, a ClientType of 0 or a False flag still appears explicitly
        ''' in the message.
        ''' </summary>
        <DataMember(EmitDefaultValue:=True, Order:=3)>
        Public ClientType As Integer

        <DataMember(EmitDefaultValue:=True, Order:=4)>
        Public RemoteAppAccessEnabled As Boolean

        <DataMember(EmitDefaultValue:=True, Order:=5)>
        Public NewClient As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' No argument is validated. An empty MFAUsers array is still emitted, while Nothing is
        ''' omitted.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal MFAUsers() As MFAUser, ByVal ClientType As Integer, ByVal RemoteAppAccessEnabled As Boolean, ByVal NewClient As Boolean)
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.MFAUsers = MFAUsers
            Me.ClientType = ClientType
            Me.RemoteAppAccessEnabled = RemoteAppAccessEnabled
            Me.NewClient = NewClient
        End Sub

    End Class

End Namespace
