' Request-body data contracts for a SOAP-style service: one for running an event, one for running
' a script activity, one for listing activity events in a date range, one for setting a default
' backup schedule and one for reading a server's backup schedule. Each class is a plain field bag.
' Data contract serialization writes the fields as XML elements in their Order sequence under the
' shared contract namespace. Callers either use the parameterless constructor and set fields, or
' pass every value to the full constructor. The classes share no state and need no call order.
Namespace QuadaRix

    ''' <summary>
    ''' The contract namespace on each class must match the one the service expects, or the body's
    ''' elements will not be recognised on the other side; DebuggerStepThrough makes the debugger
    ''' step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class ExecuteASAPEventRequestBody

        ''' <summary>
        ''' With EmitDefaultValue False, a Nothing AuthToken is left out of the message rather than
        ''' written as a nil element; Order fixes its position as the first element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public ServerName As String

        ''' <summary>
        ''' ASAPEvent has no EmitDefaultValue setting, so it is always written, even when it holds
        ''' its type's default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>
        Public ASAPEvent As ASAPEvents

        ''' <summary>
        ''' Leaves every field at its default (Nothing for strings and references, zero for numbers)
        ''' until the caller assigns them.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Me. is needed because each parameter shares its field's name and would otherwise shadow
        ''' it.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal ASAPEvent As ASAPEvents)
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
            Me.ASAPEvent = ASAPEvent
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class ExecuteASAPActivityRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        ''' <summary>
        ''' Integer members without EmitDefaultValue are always sent, so an unset id goes out as 0
        ''' rather than being omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>
        Public ASAPActivityId As Integer

        ''' <summary>
        ''' Byte arrays are written as base64 text in the XML; a Nothing array is omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Script() As Byte

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public ScriptFileName As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>
        Public ASAPEventSchedulingOptionId As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>
        Public ASAPServerExecutionOptionId As Integer

        ''' <summary>
        ''' Left out of the message when Nothing; no empty-list element is written in that case.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)>
        Public ClientOrApplicationServiceCodes As ArrayOfString

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)>
        Public ExecuteWith As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)>
        Public Arguments As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=9)>
        Public ApplicationId As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Parameters follow the same order as the members' Order values, so a caller can fill the
        ''' body positionally in wire order.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal Script() As Byte, ByVal ScriptFileName As String, ByVal ASAPEventSchedulingOptionId As Integer, ByVal ASAPServerExecutionOptionId As Integer, ByVal ClientOrApplicationServiceCodes As ArrayOfString, ByVal ExecuteWith As String, ByVal Arguments As String, ByVal ApplicationId As Integer)
            Me.AuthToken = AuthToken
            Me.ASAPActivityId = ASAPActivityId
            Me.Script = Script
            Me.ScriptFileName = ScriptFileName
            Me.ASAPEventSchedulingOptionId = ASAPEventSchedulingOptionId
            Me.ASAPServerExecutionOptionId = ASAPServerExecutionOptionId
            Me.ClientOrApplicationServiceCodes = ClientOrApplicationServiceCodes
            Me.ExecuteWith = ExecuteWith
            Me.Arguments = Arguments
            Me.ApplicationId = ApplicationId
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class GetASAPActivityEventsRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>
        Public ASAPActivityId As Integer

        ''' <summary>
        ''' Both dates are always serialized, so an unassigned one goes out as DateTime.MinValue
        ''' rather than being omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>
        Public StartDate As DateTime

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>
        Public EndDate As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ASAPActivityId As Integer, ByVal StartDate As DateTime, ByVal EndDate As DateTime)
            Me.AuthToken = AuthToken
            Me.ASAPActivityId = ASAPActivityId
            Me.StartDate = StartDate
            ' No check ties EndDate to StartDate here; any pair, including one where EndDate
            ' precedes StartDate, is passed through as given.
            Me.EndDate = EndDate
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class PUTDefaultBackupScheduleRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public ServerType As String

        ''' <summary>
        ''' The nested schedule object is serialized inside this body as its own element; when
        ''' Nothing, the whole element is omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public BackupSchedule As UpdatedBackupSchedule

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public ModifiedBy As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal AuthToken As String, ByVal ServerType As String, ByVal BackupSchedule As UpdatedBackupSchedule, ByVal ModifiedBy As String)
            Me.AuthToken = AuthToken
            Me.ServerType = ServerType
            Me.BackupSchedule = BackupSchedule
            Me.ModifiedBy = ModifiedBy
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.zenmemex.net/")>
    Public Class GETServerBackupScheduleRequestBody

        ''' <summary>
        ''' Every member of this body is a string with EmitDefaultValue False, so a body built with
        ''' the parameterless constructor serializes as an element with no children.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public ServerName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigns the three values as given; Nothing arguments are kept and later omitted from the
        ''' message.
        ''' </summary>
        Public Sub New(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String)
            Me.AuthToken = AuthToken
            Me.CompanyCode = CompanyCode
            Me.ServerName = ServerName
        End Sub
    End Class

End Namespace
