' These classes are message bodies that the DataContractSerializer turns into XML and back: a
' caller fills one through its full constructor or its public fields, and the serializer writes
' the members in ascending Order under the shared contract namespace. Every class uses the same
' pattern. A String or array member that is Nothing is left out of the message, while Integer and
' Boolean members are always written. AuthToken is always the first element. The classes hold no
' shared state and none of them calls another, so the order in which fields are set does not
' matter.
Imports System.Runtime.Serialization

Namespace QuadaRix

    ''' <summary>
    ''' The attributes tell the debugger to step over this class's members and tell code completion
    ''' to treat the class as advanced. The contract namespace is part of every element's qualified
    ''' XML name, so changing it in only one of these classes would make that body unreadable to a
    ''' receiver expecting the shared namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class ReloadMonitoredApplicationsRequestBody

        ''' <summary>
        ''' With EmitDefaultValue false, an AuthToken of Nothing produces no element at all rather
        ''' than an empty or nil one, so a receiver sees it as absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CompanyCode As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The parameters have the same names as the fields, so the Me qualifier is what makes each
        ''' line store into the field; without it, each parameter would be assigned to itself and
        ''' the fields would stay Nothing.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
        End Sub
    End Class

    ''' <summary>
    ''' Members 2 and 3 are Integers without EmitDefaultValue false, so a ClientID or
    ''' ClientApplicationID of 0 is still sent, for example as a ClientID element containing 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class RemoveAppLockerApplicationRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String

        ''' <summary>
        ''' Because this Integer is always emitted, an instance built with the parameterless
        ''' constructor still sends ClientID as 0, and the receiver cannot tell that from an
        ''' explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ClientID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public ClientApplicationID As Integer

        ''' <summary>
        ''' ApplicationName is last in Order, so it is written after both integer identifiers even
        ''' though it is declared with the string members' option to be omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ApplicationName As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ClientID = ClientID
            Me.ClientApplicationID = ClientApplicationID
            Me.ApplicationName = ApplicationName
        End Sub
    End Class

    ''' <summary>
    ''' The layout is the same as the remove body without ClientApplicationID, so ApplicationName
    ''' moves up to Order 3.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class AddAppLockerApplicationRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String

        ''' <summary>
        ''' An unset ClientID still goes out as 0, as in the other request bodies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ClientID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ApplicationName As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ApplicationName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ClientID = ClientID
            Me.ApplicationName = ApplicationName
        End Sub
    End Class

    ''' <summary>
    ''' The member list and orders are the same as RemoveAppLockerApplicationRequestBody. Only the
    ''' class name, and therefore the XML contract name, tells the two apart on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class EditAppLockerApplicationRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ClientID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public ClientApplicationID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ApplicationName As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ClientID = ClientID
            Me.ClientApplicationID = ClientApplicationID
            Me.ApplicationName = ApplicationName
        End Sub
    End Class

    ''' <summary>
    ''' This body carries only identifiers and no application name. Its last member,
    ''' ClientApplicationID at Order 3, is always written.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class ListAppLockerAppPathsRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ClientID As Integer

        ''' <summary>
        ''' Left unset, ClientApplicationID is serialized as 0 and is not omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public ClientApplicationID As Integer

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ClientID = ClientID
            Me.ClientApplicationID = ClientApplicationID
        End Sub
    End Class

    ''' <summary>
    ''' Of the AppLocker bodies, only this one carries a collection: the paths sit between the
    ''' identifiers and the name in the serialized order.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class UpdateAppLockerPathsRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public ClientID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public ClientApplicationID As Integer

        ''' <summary>
        ''' A Nothing ApplicationPaths is omitted entirely. The serializer writes an ArrayOfString
        ''' instance that holds no entries as an element, which keeps "no list" distinct from "an
        ''' empty list".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ApplicationPaths As ArrayOfString

        ''' <summary>
        ''' ApplicationName has Order 5, so it is written after the paths. Swapping the two Order
        ''' values would change the element sequence the receiver expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public ApplicationName As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ClientID As Integer, ByVal ClientApplicationID As Integer, ByVal ApplicationPaths As ArrayOfString, ByVal ApplicationName As String)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
            Me.ClientID = ClientID
            Me.ClientApplicationID = ClientApplicationID
            Me.ApplicationPaths = ApplicationPaths
            Me.ApplicationName = ApplicationName
        End Sub
    End Class

    ''' <summary>
    ''' This body identifies the service by id, code and name together. Only the Integer id and the
    ''' two Booleans are guaranteed to appear in the message.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class UpdateApplicationServiceMembersRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        ''' <summary>
        ''' ApplicationServiceId is always written, so a value of 0 is sent explicitly instead of
        ''' being left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public ApplicationServiceId As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ApplicationServiceCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ApplicationServiceName As String

        ''' <summary>
        ''' Members is an array of ApplicationServiceMember. A Nothing array is omitted, while a
        ''' zero-length array is written as an element with no children.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Members() As ApplicationServiceMember

        ''' <summary>
        ''' AddMember and RemoveMember are independent Booleans, and both are always serialized. The
        ''' class does not stop both from being True or both False, so the receiver sees whatever
        ''' combination the caller set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>  _
        Public AddMember As Boolean

        ''' <summary>
        ''' When this flag is not set, it travels as False, the same as an explicit False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>  _
        Public RemoveMember As Boolean

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Members is stored by reference, not copied. Changes the caller makes to the array after
        ''' construction, but before serialization, will appear in the sent message.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ApplicationServiceId As Integer, ByVal ApplicationServiceCode As String, ByVal ApplicationServiceName As String, ByVal Members() As ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ApplicationServiceId = ApplicationServiceId
            Me.ApplicationServiceCode = ApplicationServiceCode
            Me.ApplicationServiceName = ApplicationServiceName
            Me.Members = Members
            Me.AddMember = AddMember
            Me.RemoveMember = RemoveMember
        End Sub
    End Class

    ''' <summary>
    ''' This is a reduced form of the service-members body that names only an application-level id,
    ''' with Members and the two flags shifted down to Orders 2 through 4.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://quadaRix.zenmemex.net/")>  _
    Public Class UpdateApplicationServiceApplicationMembersRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AuthToken As String

        ''' <summary>
        ''' This Integer has no EmitDefaultValue option, so 0 is written like any other id.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public ApplicationServiceApplicationId As Integer

        ''' <summary>
        ''' The same omission rule applies here: Nothing drops the element, while an array holding
        ''' no members still produces an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Members() As ApplicationServiceMember

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public AddMember As Boolean

        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public RemoveMember As Boolean

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' As with the other full constructors, the Me qualifiers are needed because the parameter
        ''' names shadow the fields. The Members array is kept by reference.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ApplicationServiceApplicationId As Integer, ByVal Members() As ApplicationServiceMember, ByVal AddMember As Boolean, ByVal RemoveMember As Boolean)
            MyBase.New
            Me.AuthToken = AuthToken
            Me.ApplicationServiceApplicationId = ApplicationServiceApplicationId
            Me.Members = Members
            Me.AddMember = AddMember
            Me.RemoveMember = RemoveMember
        End Sub
    End Class
End Namespace
