' Defines the message bodies a client sends for security-group and file-audit-logging operations,
' each a data contract that the serializer writes as XML elements in one shared namespace. Every
' class follows the same pattern: public fields marked as data members with an explicit Order that
' fixes their element sequence, an empty constructor, and a constructor that copies each argument
' into the matching field. None of the classes holds behaviour or shared state, and nothing here
' validates the values.
Namespace QuadaRix

    ''' <summary>
    ''' Carries the token, group name, client company code and requester for a delete. Each member
    ''' sets EmitDefaultValue to False, so a field left as Nothing is left out of the message
    ''' instead of being sent as an empty element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class DeleteSecurityGroupRequestBody

        ''' <summary>
        ''' The Order values 0 to 3 fix the sequence of elements in the serialized body, so
        ''' renumbering them changes the element order on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public SecurityGroup As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public RequestedBy As String

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Me. separates each field from the parameter of the same name; without it, each
        ''' assignment would write the parameter back to itself and leave the field unset.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.SecurityGroup = SecurityGroup
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class isValidSecurityGroupsRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        ''' <summary>
        ''' The array is stored by reference, so changes the caller makes to its elements after
        ''' construction still appear when the body is serialized. A Nothing array is omitted, while
        ''' an empty array is still written because it is not the default value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public SecurityGroups() As SecurityGroupValidator

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal SecurityGroups() As SecurityGroupValidator)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.SecurityGroups = SecurityGroups
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GetSecurityGroupsMemberCountRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        ''' <summary>
        ''' Follows the same reference and omission rules as the validator array in the class above.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public SecurityGroups() As SecurityGroupsMemberCount

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal SecurityGroups() As SecurityGroupsMemberCount)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.SecurityGroups = SecurityGroups
        End Sub
    End Class

    ''' <summary>
    ''' Names a process and the user it belongs to in five ordered members. A missing ProcessName or
    ''' UserName is simply dropped from the message, since no field is checked here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class TerminateUserProcessRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public ProcessName As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public UserName As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
        Public RequestedBy As String

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ProcessName As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.ProcessName = ProcessName
            Me.UserName = UserName
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class

    ''' <summary>
    ''' Carries the switch for file audit logging together with the company and requester it applies
    ''' to.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ConfigureFileAuditLoggingRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        ''' <summary>
        ''' Unlike every other member, this one lacks EmitDefaultValue:=False, so a value of False
        ''' is still written. Otherwise a request to turn logging off would serialize with no
        ''' Enabled element at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)> _
        Public Enabled As Boolean

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public ClientCompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public RequestedBy As String

        ''' <summary>
        ''' Enabled is a Boolean value type, so an object built with this constructor carries False
        ''' until the field is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal Enabled As Boolean, ByVal ClientCompanyCode As String, ByVal RequestedBy As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.Enabled = Enabled
            Me.ClientCompanyCode = ClientCompanyCode
            Me.RequestedBy = RequestedBy
        End Sub
    End Class

    ''' <summary>
    ''' Queries the logging state with only the token and company code, so it sends no requester
    ''' field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class isFileAuditLoggingEnabledRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public ClientCompanyCode As String

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Either argument may be Nothing; that member is then left out of the serialized body.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ClientCompanyCode As String)
            MyBase.New()
            Me.AuthToken = AuthToken
            Me.ClientCompanyCode = ClientCompanyCode
        End Sub
    End Class
End Namespace
