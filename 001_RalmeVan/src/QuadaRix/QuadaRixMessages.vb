Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel

Namespace QuadaRix

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterDetailsRequest
        ''' <summary>
        ''' Because the contract is declared with IsWrapped False, no wrapper element is written
        ''' around this message. The single body member is serialized directly under the SOAP body
        ''' as an element named GetDataCenterDetails in the service namespace. Name and Namespace
        ''' here, not the field name Body, decide what appears on the wire, so they must match the
        ''' element the service expects.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterDetails", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterDetailsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterDetailsResponse
        ''' <summary>
        ''' The reply is read by element name. With no wrapper, the deserializer looks for
        ''' GetDataCenterDetailsResponse in the service namespace directly under the SOAP body and
        ''' fills Body from it.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterDetailsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterDetailsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetMFAPathRequest
        ''' <summary>
        ''' Order 0 is the only position used, since each message in this file carries exactly one
        ''' body member. A second member added through the partial class would need its own Order to
        ''' fix the sequence.
        ''' </summary>
        <MessageBodyMember(Name:="GetMFAPath", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetMFAPathRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetMFAPathResponse
        ''' <summary>
        ''' The response element name is the request name GetMFAPath with Response appended. Every
        ''' request and response pair in this file follows that pattern, so a renamed operation
        ''' needs both Name values changed together.
        ''' </summary>
        <MessageBodyMember(Name:="GetMFAPathResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetMFAPathResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetApplicationShortcutDetailsRequest
        ''' <summary>
        ''' Body is a public field rather than a property, and WCF message contracts serialize it
        ''' the same way. It holds its type's default value until the caller assigns the payload
        ''' before sending.
        ''' </summary>
        <MessageBodyMember(Name:="GetApplicationShortcutDetails", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetApplicationShortcutDetailsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetApplicationShortcutDetailsResponse
        ''' <summary>
        ''' This member is read from an element named GetApplicationShortcutDetailsResponse. A
        ''' difference in spelling, case or namespace from what the service sends means the payload
        ''' is not recognized as this member.
        ''' </summary>
        <MessageBodyMember(Name:="GetApplicationShortcutDetailsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetApplicationShortcutDetailsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureCWSAdminRequest
        ''' <summary>
        ''' The request for ConfigureCWSAdmin sends its payload as a bare ConfigureCWSAdmin element.
        ''' Its paired response class has no body member and sets IsWrapped True, so the reply is
        ''' only an empty ConfigureCWSAdminResponse wrapper with nothing to read.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureCWSAdmin", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureCWSAdminRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="ConfigureCWSAdminResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class ConfigureCWSAdminResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ReloadMonitoredApplicationsRequest
        ''' <summary>
        ''' ReloadMonitoredApplications is another operation whose response class declares no
        ''' members. The wrapped reply carries only the ReloadMonitoredApplicationsResponse element,
        ''' and the caller gets no data back from the call.
        ''' </summary>
        <MessageBodyMember(Name:="ReloadMonitoredApplications", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ReloadMonitoredApplicationsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="ReloadMonitoredApplicationsResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class ReloadMonitoredApplicationsResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class RemoveAppLockerApplicationRequest
        ''' <summary>
        ''' XML names are case-sensitive, so RemoveAppLockerApplication must keep its exact
        ''' capitals. For example, writing Removeapplockerapplication would produce an element that
        ''' the service does not match to this operation.
        ''' </summary>
        <MessageBodyMember(Name:="RemoveAppLockerApplication", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As RemoveAppLockerApplicationRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class RemoveAppLockerApplicationResponse
        ''' <summary>
        ''' The reply body is unwrapped: the RemoveAppLockerApplicationResponse element sits
        ''' directly under the SOAP body. It is deserialized into the Body field as a whole, not
        ''' split across several fields.
        ''' </summary>
        <MessageBodyMember(Name:="RemoveAppLockerApplicationResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As RemoveAppLockerApplicationResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AddAppLockerApplicationRequest
        ''' <summary>
        ''' Add, Remove and Edit for AppLocker applications each get their own request element name.
        ''' Because of this, the three payloads stay distinct on the wire even if their body types
        ''' carry similar data.
        ''' </summary>
        <MessageBodyMember(Name:="AddAppLockerApplication", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AddAppLockerApplicationRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AddAppLockerApplicationResponse
        ''' <summary>
        ''' The response is named AddAppLockerApplicationResponse. Unlike the few wrapped empty
        ''' replies in this file, this one returns a body that the caller reads from the Body field.
        ''' </summary>
        <MessageBodyMember(Name:="AddAppLockerApplicationResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AddAppLockerApplicationResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class EditAppLockerApplicationRequest
        ''' <summary>
        ''' EditAppLockerApplication is written as the outermost payload element. Its child content
        ''' comes from however the body type serializes itself, which this class does not shape.
        ''' </summary>
        <MessageBodyMember(Name:="EditAppLockerApplication", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As EditAppLockerApplicationRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class EditAppLockerApplicationResponse
        ''' <summary>
        ''' The reply element EditAppLockerApplicationResponse must use the same namespace as its
        ''' request. Every message here shares one service namespace, so changing it in one place
        ''' and not the others would split the contract.
        ''' </summary>
        <MessageBodyMember(Name:="EditAppLockerApplicationResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As EditAppLockerApplicationResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListAppLockerAppPathsRequest
        ''' <summary>
        ''' ListAppLockerAppPaths is sent as a single unwrapped element. Any input the list call
        ''' needs has to live inside the body type, since this message has no other member.
        ''' </summary>
        <MessageBodyMember(Name:="ListAppLockerAppPaths", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListAppLockerAppPathsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListAppLockerAppPathsResponse
        ''' <summary>
        ''' The list result arrives wrapped in ListAppLockerAppPathsResponse and lands whole in
        ''' Body. How many entries it holds, including none, is decided by the body type, not by
        ''' this contract.
        ''' </summary>
        <MessageBodyMember(Name:="ListAppLockerAppPathsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListAppLockerAppPathsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateAppLockerPathsRequest
        ''' <summary>
        ''' UpdateAppLockerPaths uses the same single-member, unwrapped layout as every request
        ''' here. The element name alone identifies the payload under the SOAP body.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateAppLockerPaths", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateAppLockerPathsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateAppLockerPathsResponse
        ''' <summary>
        ''' On receipt, the UpdateAppLockerPathsResponse element is deserialized into Body. The
        ''' caller must read the result from Body, because the message class exposes nothing else.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateAppLockerPathsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateAppLockerPathsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateApplicationServiceMembersRequest
        ''' <summary>
        ''' UpdateApplicationServiceMembers and UpdateApplicationServiceApplicationMembers differ
        ''' only by the inner word Application. Each keeps its own element name so the service can
        ''' tell them apart.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateApplicationServiceMembers", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateApplicationServiceMembersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateApplicationServiceMembersResponse
        ''' <summary>
        ''' The UpdateApplicationServiceMembersResponse element carries the reply. Its Name is the
        ''' request name plus Response, consistent with the pattern used throughout this file.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateApplicationServiceMembersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateApplicationServiceMembersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateApplicationServiceApplicationMembersRequest
        ''' <summary>
        ''' This request element is UpdateApplicationServiceApplicationMembers. Its longer name must
        ''' be reproduced exactly; a near match such as the shorter sibling would be treated as a
        ''' different message.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateApplicationServiceApplicationMembers", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateApplicationServiceApplicationMembersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateApplicationServiceApplicationMembersResponse
        ''' <summary>
        ''' The reply element UpdateApplicationServiceApplicationMembersResponse is read straight
        ''' from under the SOAP body, because the contract adds no wrapper of its own.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateApplicationServiceApplicationMembersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateApplicationServiceApplicationMembersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ExecuteASAPEventRequest
        ''' <summary>
        ''' ExecuteASAPEvent sends a bare element. Its response class, like a handful of others
        ''' here, is wrapped and empty, so the call returns no payload and only its completion or
        ''' fault matters to the caller.
        ''' </summary>
        <MessageBodyMember(Name:="ExecuteASAPEvent", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ExecuteASAPEventRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="ExecuteASAPEventResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class ExecuteASAPEventResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ExecuteASAPActivityRequest
        ''' <summary>
        ''' Unlike ExecuteASAPEvent, its sibling ExecuteASAPActivity has a response with a body. The
        ''' two calls therefore cannot be swapped without changing how the caller reads the result.
        ''' </summary>
        <MessageBodyMember(Name:="ExecuteASAPActivity", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ExecuteASAPActivityRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ExecuteASAPActivityResponse
        ''' <summary>
        ''' The ExecuteASAPActivityResponse element is mapped into Body. The caller gets the
        ''' activity result through this single field.
        ''' </summary>
        <MessageBodyMember(Name:="ExecuteASAPActivityResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ExecuteASAPActivityResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetASAPActivityEventsRequest
        ''' <summary>
        ''' GetASAPActivityEvents is the list-level request. Its result body can then be paired with
        ''' the detail request below, which uses a separate element name.
        ''' </summary>
        <MessageBodyMember(Name:="GetASAPActivityEvents", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetASAPActivityEventsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetASAPActivityEventsResponse
        ''' <summary>
        ''' The reply element GetASAPActivityEventsResponse is unwrapped. The whole list payload is
        ''' the serialized form of the Body field's type.
        ''' </summary>
        <MessageBodyMember(Name:="GetASAPActivityEventsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetASAPActivityEventsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetASAPActivityEventDetailsRequest
        ''' <summary>
        ''' GetASAPActivityEventDetails names the detail request for the ASAP activity events. It is
        ''' a separate element from GetASAPActivityEvents, so the two never collide.
        ''' </summary>
        <MessageBodyMember(Name:="GetASAPActivityEventDetails", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetASAPActivityEventDetailsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetASAPActivityEventDetailsResponse
        ''' <summary>
        ''' The detail reply is read from GetASAPActivityEventDetailsResponse. Because
        ''' MessageContract sets no protection level here, any binding-level settings govern how
        ''' this body travels.
        ''' </summary>
        <MessageBodyMember(Name:="GetASAPActivityEventDetailsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetASAPActivityEventDetailsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class Phase1Request
        ''' <summary>
        ''' Phase1 is sent as its own element. The numeric suffix is part of the name, so Phase1 and
        ''' Phase3 are different messages on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="Phase1", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As Phase1RequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class Phase1Response
        ''' <summary>
        ''' The Phase1Response element fills Body. This file defines no Phase2 messages, so any
        ''' ordering between the phases comes from the body types or the service, not from these
        ''' classes.
        ''' </summary>
        <MessageBodyMember(Name:="Phase1Response", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As Phase1ResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class Phase3Request
        ''' <summary>
        ''' Phase3 follows the same unwrapped layout as Phase1. Only the element name separates the
        ''' two requests.
        ''' </summary>
        <MessageBodyMember(Name:="Phase3", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As Phase3RequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class Phase3Response
        ''' <summary>
        ''' The reply element is Phase3Response. It is deserialized independently of any earlier
        ''' Phase1 exchange, because message contracts keep no state between calls.
        ''' </summary>
        <MessageBodyMember(Name:="Phase3Response", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As Phase3ResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETDefaultBackupSchedulesRequest
        ''' <summary>
        ''' The GET prefix is part of the element name and keeps its upper case.
        ''' GETDefaultBackupSchedules would not match a request written as
        ''' GetDefaultBackupSchedules.
        ''' </summary>
        <MessageBodyMember(Name:="GETDefaultBackupSchedules", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETDefaultBackupSchedulesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETDefaultBackupSchedulesResponse
        ''' <summary>
        ''' The GETDefaultBackupSchedulesResponse element returns the schedule data in Body. The
        ''' data shape is left entirely to the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GETDefaultBackupSchedulesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETDefaultBackupSchedulesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDefaultBackupScheduleRequest
        ''' <summary>
        ''' PUTDefaultBackupSchedule sends the changed default schedule in its body. The verb-style
        ''' prefix is only part of the SOAP element name, not an HTTP method.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDefaultBackupSchedule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDefaultBackupScheduleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDefaultBackupScheduleResponse
        ''' <summary>
        ''' The reply arrives as PUTDefaultBackupScheduleResponse. Callers that need the outcome
        ''' read it from Body; the message class adds no status field.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDefaultBackupScheduleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDefaultBackupScheduleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupScheduleRequest
        ''' <summary>
        ''' GETServerBackupSchedule sits alongside PUT, POST and DELETE requests for server backup
        ''' schedules. Each has a distinct element name even though all share one namespace.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupSchedule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupScheduleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupScheduleResponse
        ''' <summary>
        ''' GETServerBackupScheduleResponse is mapped whole into Body. When serialized, the element
        ''' takes its namespace from the Namespace argument.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupScheduleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupScheduleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTServerBackupScheduleRequest
        ''' <summary>
        ''' PUTServerBackupSchedule and POSTServerBackupSchedule are separate elements. Mixing up
        ''' their names would send the payload as the other operation's message.
        ''' </summary>
        <MessageBodyMember(Name:="PUTServerBackupSchedule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTServerBackupScheduleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTServerBackupScheduleResponse
        ''' <summary>
        ''' The reply for the PUT schedule call is the PUTServerBackupScheduleResponse element, read
        ''' directly under the SOAP body.
        ''' </summary>
        <MessageBodyMember(Name:="PUTServerBackupScheduleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTServerBackupScheduleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class POSTServerBackupScheduleRequest
        ''' <summary>
        ''' POSTServerBackupSchedule carries its body as the sole payload element. There is no
        ''' header member, so everything sent travels in the SOAP body.
        ''' </summary>
        <MessageBodyMember(Name:="POSTServerBackupSchedule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As POSTServerBackupScheduleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class POSTServerBackupScheduleResponse
        ''' <summary>
        ''' POSTServerBackupScheduleResponse is read into Body. The reply has no message headers,
        ''' since only a MessageBodyMember is declared.
        ''' </summary>
        <MessageBodyMember(Name:="POSTServerBackupScheduleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As POSTServerBackupScheduleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DELETEServerBackupScheduleRequest
        ''' <summary>
        ''' DELETEServerBackupSchedule is written unwrapped. Any key that identifies what the call
        ''' acts on must be carried inside the body type.
        ''' </summary>
        <MessageBodyMember(Name:="DELETEServerBackupSchedule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DELETEServerBackupScheduleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DELETEServerBackupScheduleResponse
        ''' <summary>
        ''' The DELETEServerBackupScheduleResponse element returns a body instead of an empty
        ''' wrapper, so this delete call does return data in Body.
        ''' </summary>
        <MessageBodyMember(Name:="DELETEServerBackupScheduleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DELETEServerBackupScheduleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupListRequest
        ''' <summary>
        ''' GETServerBackupList sends a single element. Its reply below returns the list in one body
        ''' rather than splitting it across multiple members.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupList", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupListRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupListResponse
        ''' <summary>
        ''' GETServerBackupListResponse fills Body. If the list is empty, that is expressed inside
        ''' the body type's serialized content, not by a missing element.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupListResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupListResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupLogsRequest
        ''' <summary>
        ''' GETServerBackupLogs is a separate request from GETServerBackupList. Each of these
        ''' GET-prefixed requests keeps its own element name.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupLogs", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupLogsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServerBackupLogsResponse
        ''' <summary>
        ''' The reply element GETServerBackupLogsResponse is deserialized into Body and handed back
        ''' to the caller.
        ''' </summary>
        <MessageBodyMember(Name:="GETServerBackupLogsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServerBackupLogsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTBackupServerRequestRequest
        ''' <summary>
        ''' This element name ends in Request because the operation is called
        ''' PUTBackupServerRequest. The class name therefore reads PUTBackupServerRequestRequest:
        ''' the first Request belongs to the operation and the second marks the message direction.
        ''' </summary>
        <MessageBodyMember(Name:="PUTBackupServerRequest", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTBackupServerRequestRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTBackupServerRequestResponse
        ''' <summary>
        ''' The response keeps the full operation name, giving PUTBackupServerRequestResponse as the
        ''' element. The doubled wording comes from the operation name plus the direction suffix.
        ''' </summary>
        <MessageBodyMember(Name:="PUTBackupServerRequestResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTBackupServerRequestResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTBackupsRestoreToDriveRequestRequest
        ''' <summary>
        ''' PUTBackupsRestoreToDriveRequest is the operation name, and this class wraps it as the
        ''' outbound message. Its element name is taken from Name, not from the class name.
        ''' </summary>
        <MessageBodyMember(Name:="PUTBackupsRestoreToDriveRequest", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTBackupsRestoreToDriveRequestRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTBackupsRestoreToDriveRequestResponse
        ''' <summary>
        ''' PUTBackupsRestoreToDriveRequestResponse is read into Body. Renaming either class would
        ''' leave the wire names unchanged, because Name sets them explicitly.
        ''' </summary>
        <MessageBodyMember(Name:="PUTBackupsRestoreToDriveRequestResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTBackupsRestoreToDriveRequestResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTClientBackupsRestoreToServerRequestRequest
        ''' <summary>
        ''' PUTClientBackupsRestoreToServerRequest is sent unwrapped. It is distinct from the
        ''' restore-to-drive request above by element name alone.
        ''' </summary>
        <MessageBodyMember(Name:="PUTClientBackupsRestoreToServerRequest", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTClientBackupsRestoreToServerRequestRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTClientBackupsRestoreToServerRequestResponse
        ''' <summary>
        ''' The reply element PUTClientBackupsRestoreToServerRequestResponse carries the restore
        ''' result payload in Body.
        ''' </summary>
        <MessageBodyMember(Name:="PUTClientBackupsRestoreToServerRequestResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTClientBackupsRestoreToServerRequestResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETBackupDiskForServerRequest
        ''' <summary>
        ''' GETBackupDiskForServer sends a single body. Any server selection needed by the call must
        ''' live in that body, since no other member exists.
        ''' </summary>
        <MessageBodyMember(Name:="GETBackupDiskForServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETBackupDiskForServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETBackupDiskForServerResponse
        ''' <summary>
        ''' GETBackupDiskForServerResponse maps into Body. It is one of several GET reply elements
        ''' that share the service namespace.
        ''' </summary>
        <MessageBodyMember(Name:="GETBackupDiskForServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETBackupDiskForServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDeleteBackupDiskFromServerRequest
        ''' <summary>
        ''' PUTDeleteBackupDiskFromServer is a PUT-prefixed element despite the delete wording. The
        ''' wire name is exactly as written here, prefix included.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDeleteBackupDiskFromServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDeleteBackupDiskFromServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDeleteBackupDiskFromServerResponse
        ''' <summary>
        ''' The PUTDeleteBackupDiskFromServerResponse element is read from the unwrapped body into
        ''' Body.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDeleteBackupDiskFromServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDeleteBackupDiskFromServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDeleteServerBackupRequest
        ''' <summary>
        ''' PUTDeleteServerBackup differs from PUTDeleteBackupDiskFromServer by element name. The
        ''' two must not be swapped.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDeleteServerBackup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDeleteServerBackupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PUTDeleteServerBackupResponse
        ''' <summary>
        ''' The reply element PUTDeleteServerBackupResponse returns a body, so callers can read a
        ''' result rather than relying only on the absence of a fault.
        ''' </summary>
        <MessageBodyMember(Name:="PUTDeleteServerBackupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PUTDeleteServerBackupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostConsentedDataAccessRequest
        ''' <summary>
        ''' PostConsentedDataAccess uses mixed-case Post, unlike the all-caps POST element above.
        ''' Because XML names are case-sensitive, the casing must stay as written.
        ''' </summary>
        <MessageBodyMember(Name:="PostConsentedDataAccess", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostConsentedDataAccessRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostConsentedDataAccessResponse
        ''' <summary>
        ''' PostConsentedDataAccessResponse is mapped into Body. Its name follows the request name
        ''' plus Response pattern.
        ''' </summary>
        <MessageBodyMember(Name:="PostConsentedDataAccessResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostConsentedDataAccessResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETAppMonitoringReportDataRequest
        ''' <summary>
        ''' GETAppMonitoringReportData sends its report query parameters inside the body type. The
        ''' message itself adds only the element name and namespace.
        ''' </summary>
        <MessageBodyMember(Name:="GETAppMonitoringReportData", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETAppMonitoringReportDataRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETAppMonitoringReportDataResponse
        ''' <summary>
        ''' The report data arrives as GETAppMonitoringReportDataResponse. However large it is, the
        ''' whole payload is deserialized into the single Body field.
        ''' </summary>
        <MessageBodyMember(Name:="GETAppMonitoringReportDataResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETAppMonitoringReportDataResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CWAuthenticateUserRequest
        ''' <summary>
        ''' CWAuthenticateUser is a distinct element from AuthenticateUser further down. The CW
        ''' prefix is part of the name and keeps the two operations separate.
        ''' </summary>
        <MessageBodyMember(Name:="CWAuthenticateUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CWAuthenticateUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CWAuthenticateUserResponse
        ''' <summary>
        ''' The CWAuthenticateUserResponse element carries the authentication reply in Body. This
        ''' class adds no signing or encryption requirement of its own.
        ''' </summary>
        <MessageBodyMember(Name:="CWAuthenticateUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CWAuthenticateUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class HelloWorldRequest
        ''' <summary>
        ''' HelloWorld is sent as a single unwrapped element, following the same shape as every
        ''' other request here.
        ''' </summary>
        <MessageBodyMember(Name:="HelloWorld", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As HelloWorldRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class HelloWorldResponse
        ''' <summary>
        ''' HelloWorldResponse is read into Body. Even this simple call returns a body element
        ''' instead of an empty wrapper.
        ''' </summary>
        <MessageBodyMember(Name:="HelloWorldResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As HelloWorldResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientInfoRequest
        ''' <summary>
        ''' GetClientInfo sends its lookup input in the body type. There is no wrapper, so the
        ''' GetClientInfo element is the entire SOAP body payload.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientInfo", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientInfoRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientInfoResponse
        ''' <summary>
        ''' GetClientInfoResponse fills Body. Whether the lookup found anything is encoded in the
        ''' body type, not in this message class.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientInfoResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientInfoResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetTotalStorageInUseRequest
        ''' <summary>
        ''' GetTotalStorageInUse uses the Get prefix in mixed case, unlike the GET-prefixed backup
        ''' calls. Each element name is matched exactly.
        ''' </summary>
        <MessageBodyMember(Name:="GetTotalStorageInUse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetTotalStorageInUseRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetTotalStorageInUseResponse
        ''' <summary>
        ''' The reply element GetTotalStorageInUseResponse carries the storage figure inside Body.
        ''' Its units come from the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetTotalStorageInUseResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetTotalStorageInUseResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateClientStorageReportRequest
        ''' <summary>
        ''' CreateClientStorageReport is sent unwrapped under the service namespace, keeping the
        ''' same single-member layout as the rest of the file.
        ''' </summary>
        <MessageBodyMember(Name:="CreateClientStorageReport", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateClientStorageReportRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateClientStorageReportResponse
        ''' <summary>
        ''' CreateClientStorageReportResponse maps into Body. The report content, or a reference to
        ''' it, is whatever the body type carries.
        ''' </summary>
        <MessageBodyMember(Name:="CreateClientStorageReportResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateClientStorageReportResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateMigrationModeRequest
        ''' <summary>
        ''' UpdateMigrationMode carries the new mode in its body. Only the element name
        ''' distinguishes it from other Update requests in the namespace.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateMigrationMode", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateMigrationModeRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateMigrationModeResponse
        ''' <summary>
        ''' The UpdateMigrationModeResponse element is deserialized into Body when the reply
        ''' arrives.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateMigrationModeResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateMigrationModeResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetMFAUserCountRequest
        ''' <summary>
        ''' GetMFAUserCount is distinct from GetMFAPath near the top of the file. Both use the MFA
        ''' infix, and each has its own element name.
        ''' </summary>
        <MessageBodyMember(Name:="GetMFAUserCount", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetMFAUserCountRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetMFAUserCountResponse
        ''' <summary>
        ''' GetMFAUserCountResponse returns the count inside Body. The numeric type and its range
        ''' are set by the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetMFAUserCountResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetMFAUserCountResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateDHPRequest
        ''' <summary>
        ''' CreateDHP is written as a bare element. The short name must match the service exactly,
        ''' casing included.
        ''' </summary>
        <MessageBodyMember(Name:="CreateDHP", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateDHPRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateDHPResponse
        ''' <summary>
        ''' The CreateDHPResponse element is read straight from the SOAP body into the Body field.
        ''' </summary>
        <MessageBodyMember(Name:="CreateDHPResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateDHPResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETShadowUserRequest
        ''' <summary>
        ''' GETShadowUser uses the all-caps GET prefix, so the name differs from any Get-prefixed
        ''' user call by case as well as wording.
        ''' </summary>
        <MessageBodyMember(Name:="GETShadowUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETShadowUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETShadowUserResponse
        ''' <summary>
        ''' GETShadowUserResponse fills Body. A caller must read the result there, because the
        ''' message exposes nothing else.
        ''' </summary>
        <MessageBodyMember(Name:="GETShadowUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETShadowUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserStartupApplicationRequest
        ''' <summary>
        ''' SetUserStartupApplication sends its settings in one body. No header members exist, so
        ''' any user or application identifiers must sit inside it.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserStartupApplication", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserStartupApplicationRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserStartupApplicationResponse
        ''' <summary>
        ''' The SetUserStartupApplicationResponse element is mapped into Body on the reply.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserStartupApplicationResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserStartupApplicationResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListUsersRequest
        ''' <summary>
        ''' ListUsers sends a single element. Any paging or filtering has to be expressed by the
        ''' body type, since the contract has no other member.
        ''' </summary>
        <MessageBodyMember(Name:="ListUsers", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListUsersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListUsersResponse
        ''' <summary>
        ''' ListUsersResponse carries the user list in Body. An empty list still arrives as a
        ''' ListUsersResponse element.
        ''' </summary>
        <MessageBodyMember(Name:="ListUsersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListUsersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUserRequest
        ''' <summary>
        ''' GetUser and GetUser2 are separate operations with separate element names. The request
        ''' body types differ as well, so they are not interchangeable.
        ''' </summary>
        <MessageBodyMember(Name:="GetUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUserResponse
        ''' <summary>
        ''' The GetUserResponse element is deserialized into Body. It is not shared with
        ''' GetUser2Response.
        ''' </summary>
        <MessageBodyMember(Name:="GetUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUser2Request
        ''' <summary>
        ''' GetUser2 is its own element with the digit as part of the name. Dropping the 2 would
        ''' target the GetUser operation instead.
        ''' </summary>
        <MessageBodyMember(Name:="GetUser2", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUser2RequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUser2Response
        ''' <summary>
        ''' GetUser2Response is read into a body type distinct from GetUserResponseBody, so callers
        ''' of the two operations handle different result shapes.
        ''' </summary>
        <MessageBodyMember(Name:="GetUser2Response", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUser2ResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UnlockUserAccountRequest
        ''' <summary>
        ''' UnlockUserAccount sends the account identification inside its body. The message adds
        ''' only the unwrapped UnlockUserAccount element around it.
        ''' </summary>
        <MessageBodyMember(Name:="UnlockUserAccount", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UnlockUserAccountRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UnlockUserAccountResponse
        ''' <summary>
        ''' The UnlockUserAccountResponse element is mapped whole into Body.
        ''' </summary>
        <MessageBodyMember(Name:="UnlockUserAccountResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UnlockUserAccountResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ForceUserPasswordChangeRequest
        ''' <summary>
        ''' ForceUserPasswordChange is a separate operation from UpdatePassword below. Each keeps
        ''' its own element and body type.
        ''' </summary>
        <MessageBodyMember(Name:="ForceUserPasswordChange", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ForceUserPasswordChangeRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ForceUserPasswordChangeResponse
        ''' <summary>
        ''' ForceUserPasswordChangeResponse fills Body with the reply payload. The class does not
        ''' add any message-level protection.
        ''' </summary>
        <MessageBodyMember(Name:="ForceUserPasswordChangeResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ForceUserPasswordChangeResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdatePasswordRequest
        ''' <summary>
        ''' UpdatePassword carries its data in the body. With IsWrapped False, that body element is
        ''' the only content under the SOAP body.
        ''' </summary>
        <MessageBodyMember(Name:="UpdatePassword", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdatePasswordRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdatePasswordResponse
        ''' <summary>
        ''' The UpdatePasswordResponse element is read into Body. Any success indicator lives inside
        ''' that body type.
        ''' </summary>
        <MessageBodyMember(Name:="UpdatePasswordResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdatePasswordResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserAccountExpirationDateRequest
        ''' <summary>
        ''' SetUserAccountExpirationDate and SetUserAccountNeverExpire are separate operations. Each
        ''' one has its own element, so neither is a flag of the other on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserAccountExpirationDate", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserAccountExpirationDateRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserAccountExpirationDateResponse
        ''' <summary>
        ''' SetUserAccountExpirationDateResponse maps into Body. Following the same naming rule, the
        ''' request name plus Response gives the element name.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserAccountExpirationDateResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserAccountExpirationDateResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserAccountNeverExpireRequest
        ''' <summary>
        ''' SetUserAccountNeverExpire is sent as a bare element. Any account identifier must be
        ''' carried in the body type.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserAccountNeverExpire", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserAccountNeverExpireRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetUserAccountNeverExpireResponse
        ''' <summary>
        ''' The reply element SetUserAccountNeverExpireResponse is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="SetUserAccountNeverExpireResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetUserAccountNeverExpireResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateUserMFARequest
        ''' <summary>
        ''' UpdateUserMFA is a user-level MFA call, separate by element name from GetMFAPath and
        ''' GetMFAUserCount.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateUserMFA", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateUserMFARequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateUserMFAResponse
        ''' <summary>
        ''' UpdateUserMFAResponse carries the reply in Body. As with every response here except the
        ''' few empty wrapped ones, a body is returned.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateUserMFAResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateUserMFAResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUsersFromCRAGroupRequest
        ''' <summary>
        ''' GetUsersFromCRAGroup sends a single element. The CRA infix is part of the name and is
        ''' matched exactly, casing included.
        ''' </summary>
        <MessageBodyMember(Name:="GetUsersFromCRAGroup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUsersFromCRAGroupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUsersFromCRAGroupResponse
        ''' <summary>
        ''' The GetUsersFromCRAGroupResponse element fills Body. A group with no members still
        ''' produces this element, with whatever empty form the body type uses.
        ''' </summary>
        <MessageBodyMember(Name:="GetUsersFromCRAGroupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUsersFromCRAGroupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetCRAUserRequest
        ''' <summary>
        ''' GetCRAUser is a single-user request, separate from GetUsersFromCRAGroup even though both
        ''' share the CRA wording.
        ''' </summary>
        <MessageBodyMember(Name:="GetCRAUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetCRAUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetCRAUserResponse
        ''' <summary>
        ''' GetCRAUserResponse is mapped into Body when the reply arrives.
        ''' </summary>
        <MessageBodyMember(Name:="GetCRAUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetCRAUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteAzureADUserRequest
        ''' <summary>
        ''' DeleteAzureADUser is written unwrapped. The identity of the user to delete has to be
        ''' carried in the body type.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteAzureADUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteAzureADUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteAzureADUserResponse
        ''' <summary>
        ''' The DeleteAzureADUserResponse element returns a body, so the caller can inspect a result
        ''' instead of getting only an empty wrapper.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteAzureADUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteAzureADUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDetailedUserConnectionStatusesRequest
        ''' <summary>
        ''' GetDetailedUserConnectionStatuses sends its query as one element. The plural name is
        ''' part of the wire contract and must be kept.
        ''' </summary>
        <MessageBodyMember(Name:="GetDetailedUserConnectionStatuses", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDetailedUserConnectionStatusesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDetailedUserConnectionStatusesResponse
        ''' <summary>
        ''' GetDetailedUserConnectionStatusesResponse carries the status collection in Body. How
        ''' many entries it holds depends on the body type's content.
        ''' </summary>
        <MessageBodyMember(Name:="GetDetailedUserConnectionStatusesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDetailedUserConnectionStatusesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostTechUserRequest
        ''' <summary>
        ''' PostTechUser uses the mixed-case Post prefix. It is paired with DisableTechUser below,
        ''' and each has its own element.
        ''' </summary>
        <MessageBodyMember(Name:="PostTechUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostTechUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostTechUserResponse
        ''' <summary>
        ''' The PostTechUserResponse element is read into Body.
        ''' </summary>
        <MessageBodyMember(Name:="PostTechUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostTechUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DisableTechUserRequest
        ''' <summary>
        ''' DisableTechUser is sent as a separate element from PostTechUser. Its body identifies
        ''' what the call acts on.
        ''' </summary>
        <MessageBodyMember(Name:="DisableTechUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DisableTechUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DisableTechUserResponse
        ''' <summary>
        ''' DisableTechUserResponse is mapped into Body. The reply layout is the same unwrapped
        ''' single-member form as the request.
        ''' </summary>
        <MessageBodyMember(Name:="DisableTechUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DisableTechUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllClientGroupsRequest
        ''' <summary>
        ''' GetAllClientGroups and GetAllGroups are different operations. Only the element names,
        ''' and their body types, tell them apart.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllClientGroups", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllClientGroupsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllClientGroupsResponse
        ''' <summary>
        ''' The GetAllClientGroupsResponse element fills Body with the returned groups.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllClientGroupsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllClientGroupsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllGroupsRequest
        ''' <summary>
        ''' GetAllGroups is the broader sibling by name only. Its element must not be confused with
        ''' GetAllClientGroups.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllGroups", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllGroupsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllGroupsResponse
        ''' <summary>
        ''' GetAllGroupsResponse is deserialized into Body. The group data format is defined by
        ''' GetAllGroupsResponseBody.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllGroupsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllGroupsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListSecurityGroupsRequest
        ''' <summary>
        ''' ListSecurityGroups and GetSecurityGroups are two separate requests. Each one's element
        ''' name selects its message.
        ''' </summary>
        <MessageBodyMember(Name:="ListSecurityGroups", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListSecurityGroupsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListSecurityGroupsResponse
        ''' <summary>
        ''' The ListSecurityGroupsResponse element carries the list into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListSecurityGroupsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListSecurityGroupsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSecurityGroupsRequest
        ''' <summary>
        ''' GetSecurityGroups sends its own element. Its input differs from ListSecurityGroups
        ''' through its separate body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetSecurityGroups", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSecurityGroupsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSecurityGroupsResponse
        ''' <summary>
        ''' GetSecurityGroupsResponse maps into Body. It is a distinct element from
        ''' ListSecurityGroupsResponse.
        ''' </summary>
        <MessageBodyMember(Name:="GetSecurityGroupsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSecurityGroupsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateSecurityGroupRequest
        ''' <summary>
        ''' UpdateSecurityGroup is singular, unlike the plural list and get calls. The singular name
        ''' is what appears on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateSecurityGroup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateSecurityGroupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class UpdateSecurityGroupResponse
        ''' <summary>
        ''' The UpdateSecurityGroupResponse element returns a body, which callers read from the Body
        ''' field.
        ''' </summary>
        <MessageBodyMember(Name:="UpdateSecurityGroupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As UpdateSecurityGroupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateSecurityGroupRequest
        ''' <summary>
        ''' CreateSecurityGroup sends the definition of the new group inside its body type, as the
        ''' only payload element.
        ''' </summary>
        <MessageBodyMember(Name:="CreateSecurityGroup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateSecurityGroupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateSecurityGroupResponse
        ''' <summary>
        ''' CreateSecurityGroupResponse fills Body. Any identifier assigned by the service would be
        ''' carried inside that body.
        ''' </summary>
        <MessageBodyMember(Name:="CreateSecurityGroupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateSecurityGroupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteSecurityGroupRequest
        ''' <summary>
        ''' DeleteSecurityGroup follows the same unwrapped layout. Which group is removed is decided
        ''' by the body type's content.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteSecurityGroup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteSecurityGroupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteSecurityGroupResponse
        ''' <summary>
        ''' The DeleteSecurityGroupResponse element is read into Body.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteSecurityGroupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteSecurityGroupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isValidSecurityGroupsRequest
        ''' <summary>
        ''' isValidSecurityGroups begins with a lowercase i. XML is case-sensitive, so writing
        ''' IsValidSecurityGroups would not match this operation.
        ''' </summary>
        <MessageBodyMember(Name:="isValidSecurityGroups", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isValidSecurityGroupsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isValidSecurityGroupsResponse
        ''' <summary>
        ''' isValidSecurityGroupsResponse keeps the lowercase first letter as well. The validation
        ''' outcome is read from Body.
        ''' </summary>
        <MessageBodyMember(Name:="isValidSecurityGroupsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isValidSecurityGroupsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSecurityGroupsMemberCountRequest
        ''' <summary>
        ''' GetSecurityGroupsMemberCount sends a single element. The count it asks for comes back in
        ''' the paired response body.
        ''' </summary>
        <MessageBodyMember(Name:="GetSecurityGroupsMemberCount", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSecurityGroupsMemberCountRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSecurityGroupsMemberCountResponse
        ''' <summary>
        ''' GetSecurityGroupsMemberCountResponse carries the counts in Body. Their numeric range is
        ''' set by the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetSecurityGroupsMemberCountResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSecurityGroupsMemberCountResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class LogoffUserRequest
        ''' <summary>
        ''' LogoffUser is sent unwrapped. The session or user to act on must be identified inside
        ''' the body.
        ''' </summary>
        <MessageBodyMember(Name:="LogoffUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As LogoffUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class LogoffUserResponse
        ''' <summary>
        ''' The LogoffUserResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="LogoffUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As LogoffUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListUsersProcessesRequest
        ''' <summary>
        ''' ListUsersProcesses is distinct from ListUsers by element name. Each returns its own body
        ''' type.
        ''' </summary>
        <MessageBodyMember(Name:="ListUsersProcesses", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListUsersProcessesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListUsersProcessesResponse
        ''' <summary>
        ''' ListUsersProcessesResponse fills Body with the process listing.
        ''' </summary>
        <MessageBodyMember(Name:="ListUsersProcessesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListUsersProcessesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class TerminateUserProcessRequest
        ''' <summary>
        ''' TerminateUserProcess sends its target in the body. It pairs with ListUsersProcesses only
        ''' through whatever identifiers the two body types share.
        ''' </summary>
        <MessageBodyMember(Name:="TerminateUserProcess", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As TerminateUserProcessRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class TerminateUserProcessResponse
        ''' <summary>
        ''' The TerminateUserProcessResponse element is read into Body.
        ''' </summary>
        <MessageBodyMember(Name:="TerminateUserProcessResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As TerminateUserProcessResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureFileAuditLoggingRequest
        ''' <summary>
        ''' ConfigureFileAuditLogging carries the configuration as its body, and the element name
        ''' alone identifies the message.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureFileAuditLogging", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureFileAuditLoggingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureFileAuditLoggingResponse
        ''' <summary>
        ''' ConfigureFileAuditLoggingResponse is mapped into Body. It returns data, unlike the empty
        ''' wrapped replies used by a few other calls.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureFileAuditLoggingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureFileAuditLoggingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isFileAuditLoggingEnabledRequest
        ''' <summary>
        ''' isFileAuditLoggingEnabled uses a lowercase first letter, which must be kept for the
        ''' element to match.
        ''' </summary>
        <MessageBodyMember(Name:="isFileAuditLoggingEnabled", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isFileAuditLoggingEnabledRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isFileAuditLoggingEnabledResponse
        ''' <summary>
        ''' The isFileAuditLoggingEnabledResponse element carries the state in Body.
        ''' </summary>
        <MessageBodyMember(Name:="isFileAuditLoggingEnabledResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isFileAuditLoggingEnabledResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isAccountLockoutNotificationssEnabledRequest
        ''' <summary>
        ''' isAccountLockoutNotificationssEnabled is matched exactly as spelled, including the
        ''' doubled ss. Changing the spelling here without the service doing the same would break
        ''' the match.
        ''' </summary>
        <MessageBodyMember(Name:="isAccountLockoutNotificationssEnabled", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isAccountLockoutNotificationssEnabledRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isAccountLockoutNotificationssEnabledResponse
        ''' <summary>
        ''' The response name keeps the same spelling with Response appended. The state is read from
        ''' Body.
        ''' </summary>
        <MessageBodyMember(Name:="isAccountLockoutNotificationssEnabledResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isAccountLockoutNotificationssEnabledResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureAccountLockoutNotificationssRequest
        ''' <summary>
        ''' ConfigureAccountLockoutNotificationss shares the doubled-ss spelling with the is-query
        ''' above. Both names must stay in step with the service.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureAccountLockoutNotificationss", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureAccountLockoutNotificationssRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureAccountLockoutNotificationssResponse
        ''' <summary>
        ''' The ConfigureAccountLockoutNotificationssResponse element is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureAccountLockoutNotificationssResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureAccountLockoutNotificationssResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetFileAuditLoggingReportDataRequest
        ''' <summary>
        ''' GetFileAuditLoggingReportData sends its query in the body. It is separate from the
        ''' configure and is-query calls for file audit logging.
        ''' </summary>
        <MessageBodyMember(Name:="GetFileAuditLoggingReportData", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetFileAuditLoggingReportDataRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetFileAuditLoggingReportDataResponse
        ''' <summary>
        ''' GetFileAuditLoggingReportDataResponse carries the report rows inside Body as a single
        ''' serialized element.
        ''' </summary>
        <MessageBodyMember(Name:="GetFileAuditLoggingReportDataResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetFileAuditLoggingReportDataResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUserActivityReportDataRequest
        ''' <summary>
        ''' GetUserActivityReportData is another report request. Its element is distinct from
        ''' GETAppMonitoringReportData by both casing and wording.
        ''' </summary>
        <MessageBodyMember(Name:="GetUserActivityReportData", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUserActivityReportDataRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetUserActivityReportDataResponse
        ''' <summary>
        ''' The GetUserActivityReportDataResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetUserActivityReportDataResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetUserActivityReportDataResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataFolderInfoRequest
        ''' <summary>
        ''' GetDataFolderInfo sends one element. The folder it concerns is identified by the body
        ''' type.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataFolderInfo", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataFolderInfoRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataFolderInfoResponse
        ''' <summary>
        ''' GetDataFolderInfoResponse maps into Body when the reply arrives.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataFolderInfoResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataFolderInfoResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListClientFoldersRequest
        ''' <summary>
        ''' ListClientFolders and ListAllClientFolders are separate elements. The word All is part
        ''' of the name, not an option in the body.
        ''' </summary>
        <MessageBodyMember(Name:="ListClientFolders", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListClientFoldersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListClientFoldersResponse
        ''' <summary>
        ''' The ListClientFoldersResponse element carries the folder list in Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListClientFoldersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListClientFoldersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListAllClientFoldersRequest
        ''' <summary>
        ''' ListAllClientFolders sends its own element, kept apart from ListClientFolders by name.
        ''' </summary>
        <MessageBodyMember(Name:="ListAllClientFolders", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListAllClientFoldersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListAllClientFoldersResponse
        ''' <summary>
        ''' ListAllClientFoldersResponse is read into Body. Its body type differs from
        ''' ListClientFoldersResponseBody.
        ''' </summary>
        <MessageBodyMember(Name:="ListAllClientFoldersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListAllClientFoldersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListFolderPermissionsRequest
        ''' <summary>
        ''' ListFolderPermissions sends the folder reference in its body as the only payload
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="ListFolderPermissions", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListFolderPermissionsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListFolderPermissionsResponse
        ''' <summary>
        ''' The ListFolderPermissionsResponse element fills Body with the permission entries.
        ''' </summary>
        <MessageBodyMember(Name:="ListFolderPermissionsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListFolderPermissionsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureFolderPermissionRequest
        ''' <summary>
        ''' ConfigureFolderPermission is singular and separate from the plural list call. Its body
        ''' carries the change to apply.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureFolderPermission", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureFolderPermissionRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureFolderPermissionResponse
        ''' <summary>
        ''' ConfigureFolderPermissionResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureFolderPermissionResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureFolderPermissionResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateFolderRequest
        ''' <summary>
        ''' CreateFolder and DeleteFolder each have their own element. The folder details travel
        ''' inside each body type.
        ''' </summary>
        <MessageBodyMember(Name:="CreateFolder", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateFolderRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateFolderResponse
        ''' <summary>
        ''' The CreateFolderResponse element is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="CreateFolderResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateFolderResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteFolderRequest
        ''' <summary>
        ''' DeleteFolder is sent unwrapped, like every request here. The element name is the only
        ''' thing that separates it from CreateFolder.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteFolder", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteFolderRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteFolderResponse
        ''' <summary>
        ''' DeleteFolderResponse returns a body. Callers read the outcome from Body rather than
        ''' relying on an empty reply.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteFolderResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteFolderResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ClientResourceDataRequest
        ''' <summary>
        ''' ClientResourceData has no verb prefix. The element name is exactly ClientResourceData in
        ''' the service namespace.
        ''' </summary>
        <MessageBodyMember(Name:="ClientResourceData", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ClientResourceDataRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ClientResourceDataResponse
        ''' <summary>
        ''' The ClientResourceDataResponse element fills Body with the returned data.
        ''' </summary>
        <MessageBodyMember(Name:="ClientResourceDataResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ClientResourceDataResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetServerDetailedRequest
        ''' <summary>
        ''' GetServerDetailed sends one element. Its name differs from GetClientServersBasic, and
        ''' the two return different body types.
        ''' </summary>
        <MessageBodyMember(Name:="GetServerDetailed", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetServerDetailedRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetServerDetailedResponse
        ''' <summary>
        ''' GetServerDetailedResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetServerDetailedResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetServerDetailedResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServersBasicRequest
        ''' <summary>
        ''' GetClientServersBasic is plural and carries the Basic suffix. Both are part of the wire
        ''' name.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServersBasic", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServersBasicRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServersBasicResponse
        ''' <summary>
        ''' The GetClientServersBasicResponse element carries the server list into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServersBasicResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServersBasicResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetPlatformServersRequest
        ''' <summary>
        ''' GetPlatformServers is separate from the client-server list calls. Its element name
        ''' selects it.
        ''' </summary>
        <MessageBodyMember(Name:="GetPlatformServers", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetPlatformServersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetPlatformServersResponse
        ''' <summary>
        ''' GetPlatformServersResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetPlatformServersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetPlatformServersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServerConnectionCredentialsRequest
        ''' <summary>
        ''' GetClientServerConnectionCredentials sends its request body unwrapped. This message
        ''' class applies no extra protection, so transport settings decide how its reply travels.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServerConnectionCredentials", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServerConnectionCredentialsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServerConnectionCredentialsResponse
        ''' <summary>
        ''' The GetClientServerConnectionCredentialsResponse element is read into Body. Its content
        ''' format is fixed by the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServerConnectionCredentialsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServerConnectionCredentialsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class RequestVirtualMachineActionRequest
        ''' <summary>
        ''' RequestVirtualMachineAction sends the action and target inside the body type, which is
        ''' the only payload element.
        ''' </summary>
        <MessageBodyMember(Name:="RequestVirtualMachineAction", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As RequestVirtualMachineActionRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class RequestVirtualMachineActionResponse
        ''' <summary>
        ''' RequestVirtualMachineActionResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="RequestVirtualMachineActionResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As RequestVirtualMachineActionResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETAllDataCenterServersRequest
        ''' <summary>
        ''' GETAllDataCenterServers uses the all-caps GET prefix, unlike GetPlatformServers. Casing
        ''' is part of the match.
        ''' </summary>
        <MessageBodyMember(Name:="GETAllDataCenterServers", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETAllDataCenterServersRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETAllDataCenterServersResponse
        ''' <summary>
        ''' The GETAllDataCenterServersResponse element carries the server collection in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GETAllDataCenterServersResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETAllDataCenterServersResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServersInStagingRequest
        ''' <summary>
        ''' GETServersInStaging sends one element. Any filter it needs must be inside its body type.
        ''' </summary>
        <MessageBodyMember(Name:="GETServersInStaging", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServersInStagingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETServersInStagingResponse
        ''' <summary>
        ''' GETServersInStagingResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GETServersInStagingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETServersInStagingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetServerTimeZoneRequest
        ''' <summary>
        ''' SetServerTimeZone carries the server and time zone inside its body as a single unwrapped
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="SetServerTimeZone", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetServerTimeZoneRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetServerTimeZoneResponse
        ''' <summary>
        ''' The SetServerTimeZoneResponse element is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="SetServerTimeZoneResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetServerTimeZoneResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureNewRDPConnectionsRequest
        ''' <summary>
        ''' ConfigureNewRDPConnections sends its setting in the body. The RDP infix is upper case
        ''' and matched exactly.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureNewRDPConnections", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureNewRDPConnectionsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureNewRDPConnectionsResponse
        ''' <summary>
        ''' ConfigureNewRDPConnectionsResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureNewRDPConnectionsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureNewRDPConnectionsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class MigrateWVDv1ResourcePoolRequest
        ''' <summary>
        ''' MigrateWVDv1ResourcePool keeps the lowercase v and the digit in its name. Both are
        ''' significant for the element match.
        ''' </summary>
        <MessageBodyMember(Name:="MigrateWVDv1ResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As MigrateWVDv1ResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class MigrateWVDv1ResourcePoolResponse
        ''' <summary>
        ''' The MigrateWVDv1ResourcePoolResponse element carries the reply in Body.
        ''' </summary>
        <MessageBodyMember(Name:="MigrateWVDv1ResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As MigrateWVDv1ResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ApplyNewRegistrationTokenRequest
        ''' <summary>
        ''' ApplyNewRegistrationToken sends its payload unwrapped. The token, if any, travels inside
        ''' the body type and not in a header.
        ''' </summary>
        <MessageBodyMember(Name:="ApplyNewRegistrationToken", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ApplyNewRegistrationTokenRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ApplyNewRegistrationTokenResponse
        ''' <summary>
        ''' ApplyNewRegistrationTokenResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="ApplyNewRegistrationTokenResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ApplyNewRegistrationTokenResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorTemplatesRequest
        ''' <summary>
        ''' ListHyperVisorTemplates spells HyperVisor with a capital V, unlike
        ''' LoadHypervisorConfigOptions further down. Each spelling must be kept for its own
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorTemplates", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorTemplatesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorTemplatesResponse
        ''' <summary>
        ''' The ListHyperVisorTemplatesResponse element carries the template list into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorTemplatesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorTemplatesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorVirtualMachineSizeTypesRequest
        ''' <summary>
        ''' ListHyperVisorVirtualMachineSizeTypes and ListHyperVisorVirtualMachineSeries are
        ''' separate elements with similar prefixes. The ending word picks the message.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorVirtualMachineSizeTypes", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorVirtualMachineSizeTypesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorVirtualMachineSizeTypesResponse
        ''' <summary>
        ''' ListHyperVisorVirtualMachineSizeTypesResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorVirtualMachineSizeTypesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorVirtualMachineSizeTypesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorVirtualMachineSeriesRequest
        ''' <summary>
        ''' ListHyperVisorVirtualMachineSeries sends one element. Its body type is distinct from the
        ''' size-types request.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorVirtualMachineSeries", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorVirtualMachineSeriesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListHyperVisorVirtualMachineSeriesResponse
        ''' <summary>
        ''' The ListHyperVisorVirtualMachineSeriesResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListHyperVisorVirtualMachineSeriesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListHyperVisorVirtualMachineSeriesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteHyperVisorTemplatesRequest
        ''' <summary>
        ''' DeleteHyperVisorTemplates is plural. The templates to remove are named inside the body.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteHyperVisorTemplates", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteHyperVisorTemplatesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteHyperVisorTemplatesResponse
        ''' <summary>
        ''' DeleteHyperVisorTemplatesResponse returns a body, which is read into the Body field.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteHyperVisorTemplatesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteHyperVisorTemplatesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateProfileSharePathRequest
        ''' <summary>
        ''' ValidateProfileSharePath and SetProfileSharePath are separate operations. Validation
        ''' uses its own element and does not set anything through this message.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateProfileSharePath", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateProfileSharePathRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateProfileSharePathResponse
        ''' <summary>
        ''' The ValidateProfileSharePathResponse element carries the validation result in Body.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateProfileSharePathResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateProfileSharePathResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetProfileSharePathRequest
        ''' <summary>
        ''' SetProfileSharePath sends the path in its body as the only payload element.
        ''' </summary>
        <MessageBodyMember(Name:="SetProfileSharePath", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetProfileSharePathRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetProfileSharePathResponse
        ''' <summary>
        ''' SetProfileSharePathResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="SetProfileSharePathResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetProfileSharePathResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostWVDResourcePoolRequest
        ''' <summary>
        ''' PostWVDResourcePool uses the mixed-case Post prefix. The pool definition travels in the
        ''' body.
        ''' </summary>
        <MessageBodyMember(Name:="PostWVDResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostWVDResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PostWVDResourcePoolResponse
        ''' <summary>
        ''' The PostWVDResourcePoolResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="PostWVDResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PostWVDResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteResourcePoolRequest
        ''' <summary>
        ''' DeleteResourcePool has no WVD infix, unlike PostWVDResourcePool. The element name is
        ''' matched exactly as written.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteResourcePoolResponse
        ''' <summary>
        ''' DeleteResourcePoolResponse is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolServerCountRequest
        ''' <summary>
        ''' GetResourcePoolServerCount sends one element. The pool it asks about is identified by
        ''' the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolServerCount", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolServerCountRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolServerCountResponse
        ''' <summary>
        ''' The GetResourcePoolServerCountResponse element carries the count in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolServerCountResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolServerCountResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolRequest
        ''' <summary>
        ''' ConfigureResourcePool differs from ConfigureDefaultResourcePool by the word Default.
        ''' Each is its own element.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolResponse
        ''' <summary>
        ''' ConfigureResourcePoolResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolsRequest
        ''' <summary>
        ''' GetResourcePools is plural and distinct from GetResourcePool below. The trailing s
        ''' decides which message is sent.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePools", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolsResponse
        ''' <summary>
        ''' The GetResourcePoolsResponse element fills Body with the pool collection.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolRequest
        ''' <summary>
        ''' GetResourcePool is the singular request. Dropping or adding an s would target the other
        ''' operation.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolResponse
        ''' <summary>
        ''' GetResourcePoolResponse is read into a body type separate from the plural reply.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDefaultResourcePoolSettingsRequest
        ''' <summary>
        ''' GetDefaultResourcePoolSettings and GetAllDefaultResourcePoolSettings differ by the word
        ''' All, and each keeps its own element.
        ''' </summary>
        <MessageBodyMember(Name:="GetDefaultResourcePoolSettings", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDefaultResourcePoolSettingsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDefaultResourcePoolSettingsResponse
        ''' <summary>
        ''' The GetDefaultResourcePoolSettingsResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetDefaultResourcePoolSettingsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDefaultResourcePoolSettingsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllDefaultResourcePoolSettingsRequest
        ''' <summary>
        ''' GetAllDefaultResourcePoolSettings sends its own element. It is not a flag on the
        ''' single-settings request.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllDefaultResourcePoolSettings", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllDefaultResourcePoolSettingsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetAllDefaultResourcePoolSettingsResponse
        ''' <summary>
        ''' GetAllDefaultResourcePoolSettingsResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetAllDefaultResourcePoolSettingsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetAllDefaultResourcePoolSettingsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureDefaultResourcePoolRequest
        ''' <summary>
        ''' ConfigureDefaultResourcePool carries the default settings in the body as the only
        ''' payload element.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureDefaultResourcePool", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureDefaultResourcePoolRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureDefaultResourcePoolResponse
        ''' <summary>
        ''' The ConfigureDefaultResourcePoolResponse element is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureDefaultResourcePoolResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureDefaultResourcePoolResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourceSchedulingRequest
        ''' <summary>
        ''' ConfigureResourceScheduling and ConfigureResourcePoolScheduling are separate elements.
        ''' The word Pool makes the difference on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourceScheduling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourceSchedulingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourceSchedulingResponse
        ''' <summary>
        ''' ConfigureResourceSchedulingResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourceSchedulingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourceSchedulingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolSchedulingRequest
        ''' <summary>
        ''' ConfigureResourcePoolScheduling sends its own body type, distinct from the non-pool
        ''' scheduling request.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePoolScheduling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolSchedulingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolSchedulingResponse
        ''' <summary>
        ''' The ConfigureResourcePoolSchedulingResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePoolSchedulingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolSchedulingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourceSchedulingRequest
        ''' <summary>
        ''' GetResourceScheduling reads scheduling settings. It has no pool-specific counterpart
        ''' among the Get requests in this file.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourceScheduling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourceSchedulingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourceSchedulingResponse
        ''' <summary>
        ''' GetResourceSchedulingResponse carries the schedule in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourceSchedulingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourceSchedulingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureLiveScalingRequest
        ''' <summary>
        ''' ConfigureLiveScaling and ConfigureResourcePoolLiveScaling mirror the scheduling pair
        ''' above. Each has its own element.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureLiveScaling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureLiveScalingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureLiveScalingResponse
        ''' <summary>
        ''' The ConfigureLiveScalingResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureLiveScalingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureLiveScalingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolLiveScalingRequest
        ''' <summary>
        ''' ConfigureResourcePoolLiveScaling sends the pool-level settings in its own body type.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePoolLiveScaling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolLiveScalingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ConfigureResourcePoolLiveScalingResponse
        ''' <summary>
        ''' ConfigureResourcePoolLiveScalingResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="ConfigureResourcePoolLiveScalingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ConfigureResourcePoolLiveScalingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetLiveScalingRequest
        ''' <summary>
        ''' GetLiveScaling sends one element. Its reply carries the live-scaling settings.
        ''' </summary>
        <MessageBodyMember(Name:="GetLiveScaling", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetLiveScalingRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetLiveScalingResponse
        ''' <summary>
        ''' The GetLiveScalingResponse element is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetLiveScalingResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetLiveScalingResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolSiteNameRequest
        ''' <summary>
        ''' GetResourcePoolSiteName sends the pool reference in its body as the only payload
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolSiteName", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolSiteNameRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetResourcePoolSiteNameResponse
        ''' <summary>
        ''' GetResourcePoolSiteNameResponse carries the site name inside Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetResourcePoolSiteNameResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetResourcePoolSiteNameResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetComputeValuesRequest
        ''' <summary>
        ''' GetComputeValues is written unwrapped. Its inputs live entirely in the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetComputeValues", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetComputeValuesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetComputeValuesResponse
        ''' <summary>
        ''' The GetComputeValuesResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetComputeValuesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetComputeValuesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateSiteResourcesRequest
        ''' <summary>
        ''' CreateSiteResources sends its definition in one body. The plural Resources is part of
        ''' the element name.
        ''' </summary>
        <MessageBodyMember(Name:="CreateSiteResources", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateSiteResourcesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateSiteResourcesResponse
        ''' <summary>
        ''' CreateSiteResourcesResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="CreateSiteResourcesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateSiteResourcesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class LoadHypervisorConfigOptionsRequest
        ''' <summary>
        ''' LoadHypervisorConfigOptions spells Hypervisor with a lowercase v. That differs from the
        ''' HyperVisor spelling in the template calls, and each must stay as written.
        ''' </summary>
        <MessageBodyMember(Name:="LoadHypervisorConfigOptions", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As LoadHypervisorConfigOptionsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class LoadHypervisorConfigOptionsResponse
        ''' <summary>
        ''' The LoadHypervisorConfigOptionsResponse element carries the options into Body.
        ''' </summary>
        <MessageBodyMember(Name:="LoadHypervisorConfigOptionsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As LoadHypervisorConfigOptionsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ReloadConfigurationRequest
        ''' <summary>
        ''' ReloadConfiguration sends a bare element. Its response class is wrapped and has no
        ''' members, so the reply is only an empty ReloadConfigurationResponse element.
        ''' </summary>
        <MessageBodyMember(Name:="ReloadConfiguration", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ReloadConfigurationRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="ReloadConfigurationResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class ReloadConfigurationResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class RemoveAllSoftwareRequest
        ''' <summary>
        ''' RemoveAllSoftware also has an empty wrapped response. Callers get no payload back, only
        ''' normal completion or a fault.
        ''' </summary>
        <MessageBodyMember(Name:="RemoveAllSoftware", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As RemoveAllSoftwareRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="RemoveAllSoftwareResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class RemoveAllSoftwareResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteDataCenterSiteRequest
        ''' <summary>
        ''' DeleteDataCenterSite sends the site reference inside its body as a single unwrapped
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteDataCenterSite", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteDataCenterSiteRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteDataCenterSiteResponse
        ''' <summary>
        ''' The DeleteDataCenterSiteResponse element returns a body, unlike the empty
        ''' RemoveAllSoftware reply just above.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteDataCenterSiteResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteDataCenterSiteResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class StopDataCenterRequest
        ''' <summary>
        ''' StopDataCenter is written unwrapped. The target data center has to be identified in the
        ''' body type.
        ''' </summary>
        <MessageBodyMember(Name:="StopDataCenter", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As StopDataCenterRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class StopDataCenterResponse
        ''' <summary>
        ''' StopDataCenterResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="StopDataCenterResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As StopDataCenterResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterStatusRequest
        ''' <summary>
        ''' GetDataCenterStatus sends one element. It is distinct from GetDataCenterDetails at the
        ''' top of the file.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterStatus", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterStatusRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterStatusResponse
        ''' <summary>
        ''' The GetDataCenterStatusResponse element carries the status in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterStatusResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterStatusResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetProcessingStatusRequest
        ''' <summary>
        ''' SetProcessingStatus sends the new status in its body as the only payload element.
        ''' </summary>
        <MessageBodyMember(Name:="SetProcessingStatus", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetProcessingStatusRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class SetProcessingStatusResponse
        ''' <summary>
        ''' SetProcessingStatusResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="SetProcessingStatusResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As SetProcessingStatusResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterLogsRequest
        ''' <summary>
        ''' GetDataCenterLogs and GetDataCenterLogDetail form a list-and-detail pair. Each keeps its
        ''' own element name.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterLogs", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterLogsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterLogsResponse
        ''' <summary>
        ''' The GetDataCenterLogsResponse element carries the log list into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterLogsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterLogsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterLogDetailRequest
        ''' <summary>
        ''' GetDataCenterLogDetail is singular. The entry to fetch must be named inside the body.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterLogDetail", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterLogDetailRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetDataCenterLogDetailResponse
        ''' <summary>
        ''' GetDataCenterLogDetailResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetDataCenterLogDetailResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetDataCenterLogDetailResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListClientFirewallRulesRequest
        ''' <summary>
        ''' ListClientFirewallRules sends one element. Create and Delete requests for firewall rules
        ''' follow with their own names.
        ''' </summary>
        <MessageBodyMember(Name:="ListClientFirewallRules", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListClientFirewallRulesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListClientFirewallRulesResponse
        ''' <summary>
        ''' The ListClientFirewallRulesResponse element fills Body with the rules.
        ''' </summary>
        <MessageBodyMember(Name:="ListClientFirewallRulesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListClientFirewallRulesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateClientFirewallRuleRequest
        ''' <summary>
        ''' CreateClientFirewallRule is singular. The rule definition travels in its body.
        ''' </summary>
        <MessageBodyMember(Name:="CreateClientFirewallRule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateClientFirewallRuleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class CreateClientFirewallRuleResponse
        ''' <summary>
        ''' CreateClientFirewallRuleResponse is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="CreateClientFirewallRuleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As CreateClientFirewallRuleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteClientFirewallRuleRequest
        ''' <summary>
        ''' DeleteClientFirewallRule sends the rule reference in its body as the only payload
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteClientFirewallRule", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteClientFirewallRuleRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteClientFirewallRuleResponse
        ''' <summary>
        ''' The DeleteClientFirewallRuleResponse element returns a body for the caller to read.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteClientFirewallRuleResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteClientFirewallRuleResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServerIPAddressesRequest
        ''' <summary>
        ''' GetClientServerIPAddresses keeps IP in upper case. The element is matched exactly,
        ''' casing included.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServerIPAddresses", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServerIPAddressesRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetClientServerIPAddressesResponse
        ''' <summary>
        ''' GetClientServerIPAddressesResponse carries the addresses in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetClientServerIPAddressesResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetClientServerIPAddressesResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateApplicationIconPathRequest
        ''' <summary>
        ''' ValidateApplicationIconPath and ValidateApplicationIconPathByServer are separate
        ''' elements. The ByServer suffix selects the second.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateApplicationIconPath", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateApplicationIconPathRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateApplicationIconPathResponse
        ''' <summary>
        ''' The ValidateApplicationIconPathResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateApplicationIconPathResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateApplicationIconPathResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateApplicationIconPathByServerRequest
        ''' <summary>
        ''' ValidateApplicationIconPathByServer sends a different body type from the plain validate
        ''' request.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateApplicationIconPathByServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateApplicationIconPathByServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ValidateApplicationIconPathByServerResponse
        ''' <summary>
        ''' ValidateApplicationIconPathByServerResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="ValidateApplicationIconPathByServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ValidateApplicationIconPathByServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListApplicationIconPathsRequest
        ''' <summary>
        ''' ListApplicationIconPaths and its ByServer sibling mirror the validate pair. Each has its
        ''' own element.
        ''' </summary>
        <MessageBodyMember(Name:="ListApplicationIconPaths", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListApplicationIconPathsRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListApplicationIconPathsResponse
        ''' <summary>
        ''' The ListApplicationIconPathsResponse element carries the path list into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListApplicationIconPathsResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListApplicationIconPathsResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListApplicationIconPathsByServerRequest
        ''' <summary>
        ''' ListApplicationIconPathsByServer sends its own body type, separate from the non-server
        ''' list.
        ''' </summary>
        <MessageBodyMember(Name:="ListApplicationIconPathsByServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListApplicationIconPathsByServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class ListApplicationIconPathsByServerResponse
        ''' <summary>
        ''' ListApplicationIconPathsByServerResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="ListApplicationIconPathsByServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As ListApplicationIconPathsByServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetCompanyCodeRequest
        ''' <summary>
        ''' GetCompanyCode sends one unwrapped element. Its inputs, if any, live in the body type.
        ''' </summary>
        <MessageBodyMember(Name:="GetCompanyCode", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetCompanyCodeRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetCompanyCodeResponse
        ''' <summary>
        ''' The GetCompanyCodeResponse element carries the code inside Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetCompanyCodeResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetCompanyCodeResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AuthenticateUserRequest
        ''' <summary>
        ''' AuthenticateUser has no prefix and is distinct from CWAuthenticateUser earlier in the
        ''' file. Each uses its own body type.
        ''' </summary>
        <MessageBodyMember(Name:="AuthenticateUser", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AuthenticateUserRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AuthenticateUserResponse
        ''' <summary>
        ''' AuthenticateUserResponse fills Body. This message class adds no security settings beyond
        ''' what the binding provides.
        ''' </summary>
        <MessageBodyMember(Name:="AuthenticateUserResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AuthenticateUserResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSharedProfileServerRequest
        ''' <summary>
        ''' GetSharedProfileServer and PutSharedProfileServer are a read and write pair with
        ''' separate elements.
        ''' </summary>
        <MessageBodyMember(Name:="GetSharedProfileServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSharedProfileServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetSharedProfileServerResponse
        ''' <summary>
        ''' The GetSharedProfileServerResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetSharedProfileServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetSharedProfileServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PutSharedProfileServerRequest
        ''' <summary>
        ''' PutSharedProfileServer uses the mixed-case Put prefix, unlike the all-caps PUT backup
        ''' calls. Casing is significant.
        ''' </summary>
        <MessageBodyMember(Name:="PutSharedProfileServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PutSharedProfileServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PutSharedProfileServerResponse
        ''' <summary>
        ''' PutSharedProfileServerResponse is deserialized into Body.
        ''' </summary>
        <MessageBodyMember(Name:="PutSharedProfileServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PutSharedProfileServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetActiveDirectoryTypeRequest
        ''' <summary>
        ''' GetActiveDirectoryType sends one element and gets the directory type back in its
        ''' response body.
        ''' </summary>
        <MessageBodyMember(Name:="GetActiveDirectoryType", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetActiveDirectoryTypeRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetActiveDirectoryTypeResponse
        ''' <summary>
        ''' The GetActiveDirectoryTypeResponse element fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetActiveDirectoryTypeResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetActiveDirectoryTypeResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETRDPCertificateRequest
        ''' <summary>
        ''' GETRDPCertificate combines the all-caps GET prefix with RDP. The whole name is matched
        ''' as written.
        ''' </summary>
        <MessageBodyMember(Name:="GETRDPCertificate", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETRDPCertificateRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GETRDPCertificateResponse
        ''' <summary>
        ''' GETRDPCertificateResponse carries the certificate data inside Body, in whatever form the
        ''' body type defines.
        ''' </summary>
        <MessageBodyMember(Name:="GETRDPCertificateResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GETRDPCertificateResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isEndPointOnlineRequest
        ''' <summary>
        ''' isEndPointOnline starts with a lowercase i and capitalizes Point. Both details are part
        ''' of the element name.
        ''' </summary>
        <MessageBodyMember(Name:="isEndPointOnline", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isEndPointOnlineRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isEndPointOnlineResponse
        ''' <summary>
        ''' The isEndPointOnlineResponse element carries the online state in Body.
        ''' </summary>
        <MessageBodyMember(Name:="isEndPointOnlineResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isEndPointOnlineResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isCompanyOnlineRequest
        ''' <summary>
        ''' isCompanyOnline follows the same lowercase is pattern. The company it checks is
        ''' identified by the body.
        ''' </summary>
        <MessageBodyMember(Name:="isCompanyOnline", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isCompanyOnlineRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isCompanyOnlineResponse
        ''' <summary>
        ''' isCompanyOnlineResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="isCompanyOnlineResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isCompanyOnlineResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isValidServerListRequest
        ''' <summary>
        ''' isValidServerList sends the list to check inside its body as a single unwrapped element.
        ''' </summary>
        <MessageBodyMember(Name:="isValidServerList", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isValidServerListRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class isValidServerListResponse
        ''' <summary>
        ''' The isValidServerListResponse element returns the validation outcome in Body.
        ''' </summary>
        <MessageBodyMember(Name:="isValidServerListResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As isValidServerListResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class WakeOnDemandRequest
        ''' <summary>
        ''' WakeOnDemand and WakeOnDemandWVD are separate operations. The WVD suffix is part of the
        ''' second element name.
        ''' </summary>
        <MessageBodyMember(Name:="WakeOnDemand", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As WakeOnDemandRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class WakeOnDemandResponse
        ''' <summary>
        ''' WakeOnDemandResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="WakeOnDemandResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As WakeOnDemandResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class WakeOnDemandWVDRequest
        ''' <summary>
        ''' WakeOnDemandWVD sends its own body type, distinct from the plain WakeOnDemand request.
        ''' </summary>
        <MessageBodyMember(Name:="WakeOnDemandWVD", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As WakeOnDemandWVDRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class WakeOnDemandWVDResponse
        ''' <summary>
        ''' The WakeOnDemandWVDResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="WakeOnDemandWVDResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As WakeOnDemandWVDResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetWakeOnDemandScheduleOnlineRequest
        ''' <summary>
        ''' GetWakeOnDemandScheduleOnline sends one element. Its name ends in Online, and that word
        ''' is matched as part of it.
        ''' </summary>
        <MessageBodyMember(Name:="GetWakeOnDemandScheduleOnline", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetWakeOnDemandScheduleOnlineRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetWakeOnDemandScheduleOnlineResponse
        ''' <summary>
        ''' GetWakeOnDemandScheduleOnlineResponse carries the schedule in Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetWakeOnDemandScheduleOnlineResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetWakeOnDemandScheduleOnlineResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class InsertIntoQueueRequest
        ''' <summary>
        ''' InsertIntoQueue sends its item as a bare element. Its response class is wrapped and
        ''' empty, so the caller receives only an empty InsertIntoQueueResponse element.
        ''' </summary>
        <MessageBodyMember(Name:="InsertIntoQueue", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As InsertIntoQueueRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(WrapperName:="InsertIntoQueueResponse", WrapperNamespace:="http://quadaRix.service.example/", IsWrapped:=True)>
    Partial Public Class InsertIntoQueueResponse
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AddWVDSessionHostServerRequest
        ''' <summary>
        ''' AddWVDSessionHostServer carries the host details in its body as the only payload
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="AddWVDSessionHostServer", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AddWVDSessionHostServerRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class AddWVDSessionHostServerResponse
        ''' <summary>
        ''' The AddWVDSessionHostServerResponse element returns a body, unlike the empty
        ''' InsertIntoQueue reply just above.
        ''' </summary>
        <MessageBodyMember(Name:="AddWVDSessionHostServerResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As AddWVDSessionHostServerResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetADUserFirstNameInitialLastNameRequest
        ''' <summary>
        ''' GetADUserFirstNameInitialLastName keeps AD in upper case. The long name must be
        ''' reproduced exactly for the element to match.
        ''' </summary>
        <MessageBodyMember(Name:="GetADUserFirstNameInitialLastName", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetADUserFirstNameInitialLastNameRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class GetADUserFirstNameInitialLastNameResponse
        ''' <summary>
        ''' GetADUserFirstNameInitialLastNameResponse is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="GetADUserFirstNameInitialLastNameResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As GetADUserFirstNameInitialLastNameResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PowerOFFVMRequest
        ''' <summary>
        ''' PowerOFFVM writes OFF and VM in upper case. Writing PowerOffVM would produce a different
        ''' element.
        ''' </summary>
        <MessageBodyMember(Name:="PowerOFFVM", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PowerOFFVMRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PowerOFFVMResponse
        ''' <summary>
        ''' The PowerOFFVMResponse element carries the reply in Body.
        ''' </summary>
        <MessageBodyMember(Name:="PowerOFFVMResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PowerOFFVMResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteVMRequest
        ''' <summary>
        ''' DeleteVM sends the machine reference inside its body as one unwrapped element.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteVM", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteVMRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class DeleteVMResponse
        ''' <summary>
        ''' DeleteVMResponse fills Body.
        ''' </summary>
        <MessageBodyMember(Name:="DeleteVMResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As DeleteVMResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PerformLiveScalingServerSpinupRequest
        ''' <summary>
        ''' PerformLiveScalingServerSpinup and its SAN variant are separate elements. Only the SAN
        ''' suffix tells them apart on the wire.
        ''' </summary>
        <MessageBodyMember(Name:="PerformLiveScalingServerSpinup", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PerformLiveScalingServerSpinupRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PerformLiveScalingServerSpinupResponse
        ''' <summary>
        ''' The PerformLiveScalingServerSpinupResponse element is mapped into Body.
        ''' </summary>
        <MessageBodyMember(Name:="PerformLiveScalingServerSpinupResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PerformLiveScalingServerSpinupResponseBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PerformLiveScalingServerSpinupSANRequest
        ''' <summary>
        ''' PerformLiveScalingServerSpinupSAN sends a body type separate from the plain spinup
        ''' request, under its own SAN-suffixed element.
        ''' </summary>
        <MessageBodyMember(Name:="PerformLiveScalingServerSpinupSAN", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PerformLiveScalingServerSpinupSANRequestBody
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     MessageContract(IsWrapped:=False)>
    Partial Public Class PerformLiveScalingServerSpinupSANResponse
        ''' <summary>
        ''' PerformLiveScalingServerSpinupSANResponse is the last reply element in this file. It is
        ''' read, like the others, straight from under the SOAP body into Body.
        ''' </summary>
        <MessageBodyMember(Name:="PerformLiveScalingServerSpinupSANResponse", [Namespace]:="http://quadaRix.service.example/", Order:=0)>
        Public Body As PerformLiveScalingServerSpinupSANResponseBody
    End Class

End Namespace
