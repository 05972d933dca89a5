Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace QuadaRix

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterDetailsRequestBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterDetailsResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDataCenterDetailsResult As DataCenterDetails
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetMFAPathResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetMFAPathResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetApplicationShortcutDetailsResponseBody
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetApplicationShortcutDetailsResult As ApplicationDetail()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureCWSAdminRequestBody
        ''' <summary>
        ''' The serializer writes these four members in ascending Order (0 to 3) and reads them back
        ''' in that sequence. The Order values, not the position of the declarations, fix where each
        ''' element sits in the message.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1 puts the company code directly after the token. A Nothing value emits no
        ''' element, so the service sees the code as absent rather than as an empty value.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
        ''' <summary>
        ''' Order 2. Because of EmitDefaultValue:=False, a user name left as Nothing is dropped from
        ''' the message entirely.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Username As String
        ''' <summary>
        ''' This Boolean has no EmitDefaultValue setting, so it is written on every serialization. A
        ''' False value goes out as an explicit element instead of being dropped, as a Nothing
        ''' string would be.
        ''' </summary>
        <DataMember(Order:=3)>
        Public isAdmin As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class RemoveAppLockerApplicationResponseBody
        ''' <summary>
        ''' Boolean results use a plain DataMember, so a False result is still written. A response
        ''' that lacks the element also deserializes to False, so code reading this field cannot
        ''' tell the two apart.
        ''' </summary>
        <DataMember(Order:=0)>
        Public RemoveAppLockerApplicationResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class AddAppLockerApplicationResponseBody
        ''' <summary>
        ''' Written for both True and False at Order 0. If the element is missing from the response,
        ''' the field keeps the Boolean default of False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public AddAppLockerApplicationResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class EditAppLockerApplicationResponseBody
        ''' <summary>
        ''' Code that tests this flag gets False both for an explicit False and for a response with
        ''' no result element.
        ''' </summary>
        <DataMember(Order:=0)>
        Public EditAppLockerApplicationResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListAppLockerAppPathsResponseBody
        ''' <summary>
        ''' Typed as ArrayOfString rather than a String array. When the service sends no element,
        ''' the field is Nothing rather than an empty collection, so callers should check for
        ''' Nothing before enumerating it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListAppLockerAppPathsResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateAppLockerPathsResponseBody
        ''' <summary>
        ''' The result is a single Boolean that is serialized whatever its value, because
        ''' EmitDefaultValue keeps its default of True here.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateAppLockerPathsResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateApplicationServiceMembersResponseBody
        ''' <summary>
        ''' Same plain Boolean result. If the element is not present in the reply, deserialization
        ''' leaves the Boolean default of False in this field.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateApplicationServiceMembersResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateApplicationServiceApplicationMembersResponseBody
        ''' <summary>
        ''' The Boolean result is emitted on every response, so an explicit False travels on the
        ''' wire instead of being left out.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateApplicationServiceApplicationMembersResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ExecuteASAPActivityResponseBody
        ''' <summary>
        ''' A String result is omitted when Nothing. A reply with no element and a reply whose value
        ''' was Nothing both leave this field as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ExecuteASAPActivityResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetASAPActivityEventsResponseBody
        ''' <summary>
        ''' An array left as Nothing produces no element. A non-Nothing array with zero items is
        ''' still written, so the receiver can distinguish "no list" from "empty list" only if the
        ''' sender keeps that difference.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetASAPActivityEventsResult As ASAPActivityEvent()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetASAPActivityEventDetailsRequestBody
        ''' <summary>
        ''' The token comes first (Order 0) and is dropped when Nothing. The event id follows at
        ''' Order 1.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' An Integer without EmitDefaultValue is written even when it is 0. An id of 0 therefore
        ''' reaches the service as an explicit value instead of being missing.
        ''' </summary>
        <DataMember(Order:=1)>
        Public ASAPActivityEventId As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetASAPActivityEventDetailsResponseBody
        ''' <summary>
        ''' The result is an array of detail records. When the response has no element at Order 0,
        ''' the field stays Nothing rather than becoming an empty array.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetASAPActivityEventDetailsResult As ASAPActivityEventDetail()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class Phase1RequestBody
        ''' <summary>
        ''' Order 0 token, skipped when Nothing. It precedes the collection id in the serialized
        ''' body.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' A plain Integer member, so it is always serialized. An unset field sends 0, not an
        ''' absent element, and the service receives that 0 as a real id.
        ''' </summary>
        <DataMember(Order:=1)>
        Public ProvisioningCollectionId As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class Phase1ResponseBody
        ''' <summary>
        ''' A Boolean result written for either value. A missing element leaves it False after
        ''' deserialization.
        ''' </summary>
        <DataMember(Order:=0)>
        Public Phase1Result As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class Phase3RequestBody
        ''' <summary>
        ''' The token for this request sits at Order 0 and is left out when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The Integer id is serialized unconditionally at Order 1. Forgetting to set it sends 0
        ''' rather than omitting the element.
        ''' </summary>
        <DataMember(Order:=1)>
        Public ProvisioningCollectionId As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class Phase3ResponseBody
        ''' <summary>
        ''' A plain Boolean result. False is both the serialized value for a negative reply and the
        ''' value left behind if no element arrives.
        ''' </summary>
        <DataMember(Order:=0)>
        Public Phase3Result As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETDefaultBackupSchedulesRequestBody
        ''' <summary>
        ''' The only member of this request body. With a Nothing token, the serialized body contains
        ''' no child elements at all.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETDefaultBackupSchedulesResponseBody
        ''' <summary>
        ''' An array result dropped when Nothing. Callers get Nothing, not an empty array, if the
        ''' service sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETDefaultBackupSchedulesResult As BackupSchedule()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTDefaultBackupScheduleResponseBody
        ''' <summary>
        ''' The Boolean result is emitted regardless of value, because EmitDefaultValue is not
        ''' turned off for it.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PUTDefaultBackupScheduleResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETServerBackupScheduleResponseBody
        ''' <summary>
        ''' A single object result. When it is Nothing or absent from the reply, the field is
        ''' Nothing, so any member access needs a Nothing check first.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETServerBackupScheduleResult As ServerBackupSchedule
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTServerBackupScheduleResponseBody
        ''' <summary>
        ''' The serializer writes this Boolean result both for True and for False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PUTServerBackupScheduleResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class POSTServerBackupScheduleResponseBody
        ''' <summary>
        ''' A plain Boolean at Order 0. A reply lacking it deserializes to False, the same as a
        ''' reply carrying an explicit False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public POSTServerBackupScheduleResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DELETEServerBackupScheduleResponseBody
        ''' <summary>
        ''' The Boolean result is not subject to EmitDefaultValue:=False, so its False value is
        ''' written explicitly.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DELETEServerBackupScheduleResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETServerBackupListResponseBody
        ''' <summary>
        ''' An array of backup records that is omitted when Nothing. An empty array is still
        ''' serialized as an element with no items.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETServerBackupListResult As ServerBackup()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETServerBackupLogsResponseBody
        ''' <summary>
        ''' Log entries come back as an array. Nothing on either side means no element is written,
        ''' and a missing element reads back as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETServerBackupLogsResult As Log()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTBackupServerRequestResponseBody
        ''' <summary>
        ''' A Boolean result serialized in every case, with False as the fallback when the element
        ''' is absent.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PUTBackupServerRequestResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTBackupsRestoreToDriveRequestResponseBody
        ''' <summary>
        ''' A plain Boolean result at the first and only Order position of the body.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PUTBackupsRestoreToDriveRequestResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTClientBackupsRestoreToServerRequestResponseBody
        ''' <summary>
        ''' The Boolean result is written for both values. Deserialization yields False when no
        ''' element is present.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PUTClientBackupsRestoreToServerRequestResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETBackupDiskForServerResponseBody
        ''' <summary>
        ''' An array of disk records. A Nothing array emits no element, so an unfilled result and an
        ''' absent one both surface as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETBackupDiskForServerResult As ServerBackupDisk()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTDeleteBackupDiskFromServerResponseBody
        ''' <summary>
        ''' This result is a String rather than a Boolean, so it is omitted when Nothing. Code
        ''' reading it must allow for Nothing as well as any returned text.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public PUTDeleteBackupDiskFromServerResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PUTDeleteServerBackupResponseBody
        ''' <summary>
        ''' The String result follows the same rule: EmitDefaultValue:=False drops a Nothing value,
        ''' and an absent element deserializes to Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public PUTDeleteServerBackupResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PostConsentedDataAccessResponseBody
        ''' <summary>
        ''' A Boolean result sent for either value. Because EmitDefaultValue is not set to False, an
        ''' explicit False element is always present in a serialized reply.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PostConsentedDataAccessResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETAppMonitoringReportDataResponseBody
        ''' <summary>
        ''' An array of report rows, dropped from the message when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETAppMonitoringReportDataResult As ApplicationReportData()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CWAuthenticateUserRequestBody
        ''' <summary>
        ''' The body's members are ordered 0 to 2: username, password, then APIKey. Each string is
        ''' skipped when Nothing, so a body with none of them set serializes with no child elements.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public username As String
        ''' <summary>
        ''' Order 1, after username. A Nothing password emits no element rather than an empty or nil
        ''' one.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public password As String
        ''' <summary>
        ''' Last in the sequence at Order 2. It is omitted when Nothing, like the two credentials
        ''' before it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public APIKey As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CWAuthenticateUserResponseBody
        ''' <summary>
        ''' A String result that is Nothing when the service returns no element. The serializer also
        ''' omits it when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CWAuthenticateUserResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class HelloWorldRequestBody
        ''' <summary>
        ''' The lone token member, written only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class HelloWorldResponseBody
        ''' <summary>
        ''' A String result at Order 0, left out of the serialized reply when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public HelloWorldResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetClientInfoResponseBody
        ''' <summary>
        ''' A single object result. An absent element leaves the field as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetClientInfoResult As ClientInfo
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetTotalStorageInUseResponseBody
        ''' <summary>
        ''' An Integer result without EmitDefaultValue:=False. A value of 0 is written explicitly,
        ''' and a reply missing the element also deserializes to 0, so the two cases cannot be told
        ''' apart here.
        ''' </summary>
        <DataMember(Order:=0)>
        Public GetTotalStorageInUseResult As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateClientStorageReportResponseBody
        ''' <summary>
        ''' A Boolean result always serialized. Its default of False is what remains when the reply
        ''' has no result element.
        ''' </summary>
        <DataMember(Order:=0)>
        Public CreateClientStorageReportResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateMigrationModeResponseBody
        ''' <summary>
        ''' A plain Boolean result emitted for both True and False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateMigrationModeResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetMFAUserCountResponseBody
        ''' <summary>
        ''' An Integer count written even when it is 0. A missing element also leaves 0,
        ''' indistinguishable from an explicit count of zero.
        ''' </summary>
        <DataMember(Order:=0)>
        Public GetMFAUserCountResult As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateDHPResponseBody
        ''' <summary>
        ''' A plain Boolean result at Order 0, serialized whatever its value.
        ''' </summary>
        <DataMember(Order:=0)>
        Public CreateDHPResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETShadowUserResponseBody
        ''' <summary>
        ''' An object result omitted when Nothing. Callers should expect Nothing when the service
        ''' sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETShadowUserResult As ClientServerConnectionCredentialsReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetUserStartupApplicationResponseBody
        ''' <summary>
        ''' A Boolean result with default serialization settings, so False is written out rather
        ''' than dropped.
        ''' </summary>
        <DataMember(Order:=0)>
        Public SetUserStartupApplicationResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListUsersResponseBody
        ''' <summary>
        ''' A single object holding the list result. Nothing is neither written nor distinguishable
        ''' from an absent element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListUsersResult As UserListReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetUserResponseBody
        ''' <summary>
        ''' An object result at Order 0, skipped on serialization when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetUserResult As UserReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetUser2ResponseBody
        ''' <summary>
        ''' This field uses the same result type as the preceding response body. It is likewise
        ''' dropped when Nothing and read back as Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetUser2Result As UserReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UnlockUserAccountRequestBody
        ''' <summary>
        ''' Five members ordered 0 to 4. The strings are omitted when Nothing, while the Boolean at
        ''' Order 3 is always written, so the element sequence varies with which strings are set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1 user name, emitted only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' Order 2. A Nothing company code produces no element in the request.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ClientCompanyCode As String
        ''' <summary>
        ''' The only member here without EmitDefaultValue:=False. False is sent as an explicit
        ''' element, so the receiver always gets a value for this flag.
        ''' </summary>
        <DataMember(Order:=3)>
        Public FromLockoutNotification As Boolean
        ''' <summary>
        ''' The last element at Order 4. It is dropped when Nothing, and nothing follows it in the
        ''' sequence.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UnlockUserAccountResponseBody
        ''' <summary>
        ''' An object result. When the service omits it, callers see Nothing and must check before
        ''' reading its members.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public UnlockUserAccountResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ForceUserPasswordChangeRequestBody
        ''' <summary>
        ''' Four string members ordered 0 to 3. Each one is skipped when Nothing, so an entirely
        ''' unset body serializes empty.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The user name at Order 1, written only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' The company code follows the user name at Order 2 and is omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ClientCompanyCode As String
        ''' <summary>
        ''' The final member at Order 3, dropped from the message when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ForceUserPasswordChangeResponseBody
        ''' <summary>
        ''' An object result that reads back as Nothing when the response carries no element for it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ForceUserPasswordChangeResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdatePasswordRequestBody
        ''' <summary>
        ''' This body orders its members as token, company code, username, password, then requester.
        ''' Note that the company code precedes the username here, whereas other bodies put the user
        ''' name first.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1. A Nothing company code is omitted rather than sent empty.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public ClientCompanyCode As String
        ''' <summary>
        ''' Order 2, written only when the username is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Username As String
        ''' <summary>
        ''' Order 3. A password left as Nothing produces no element at all in the serialized body.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Password As String
        ''' <summary>
        ''' Last at Order 4, and omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdatePasswordResponseBody
        ''' <summary>
        ''' This result is a String, not a Boolean. It is Nothing both when the service sent Nothing
        ''' and when no element arrived.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public UpdatePasswordResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetUserAccountExpirationDateResponseBody
        ''' <summary>
        ''' An object result, skipped on serialization when Nothing and read back as Nothing when
        ''' missing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SetUserAccountExpirationDateResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetUserAccountNeverExpireRequestBody
        ''' <summary>
        ''' Four string members at Orders 0 to 3, all governed by EmitDefaultValue:=False.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1 user name, emitted only when it has a value.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' The Order 2 company code is left out of the message when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ClientCompanyCode As String
        ''' <summary>
        ''' The requester is the final element at Order 3 and is omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetUserAccountNeverExpireResponseBody
        ''' <summary>
        ''' An object result at Order 0. If the reply omits it, the field stays Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SetUserAccountNeverExpireResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateUserMFAResponseBody
        ''' <summary>
        ''' The Boolean result is written for both values, with False left behind when the element
        ''' is absent.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateUserMFAResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetUsersFromCRAGroupResponseBody
        ''' <summary>
        ''' An array result. A Nothing array emits no element, while a zero-length array still
        ''' serializes as an empty element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetUsersFromCRAGroupResult As BasicUser()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetCRAUserResponseBody
        ''' <summary>
        ''' A single object result, Nothing when absent or when it was Nothing on the sending side.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetCRAUserResult As BasicUser
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteAzureADUserRequestBody
        ''' <summary>
        ''' Ordered token, CompanyCody, Username, then RequestedBy (0 to 3). Every member is a
        ''' string that is dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The member name CompanyCody is part of the data contract: DataMember without a Name uses
        ''' the field name as the element name. Renaming the field therefore changes the element the
        ''' service receives.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCody As String
        ''' <summary>
        ''' Order 2, emitted only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Username As String
        ''' <summary>
        ''' The last element at Order 3, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteAzureADUserResponseBody
        ''' <summary>
        ''' A plain Boolean result serialized regardless of value.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeleteAzureADUserResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDetailedUserConnectionStatusesResponseBody
        ''' <summary>
        ''' An array of connection records, omitted from the reply when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDetailedUserConnectionStatusesResult As UserAccountConnectionInfo()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PostTechUserRequestBody
        ''' <summary>
        ''' Three members ordered token, Username, Password. Each is dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The Order 1 username is written only when it is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Username As String
        ''' <summary>
        ''' Order 3 does not exist here, so the password is the final element. A Nothing password
        ''' sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Password As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PostTechUserResponseBody
        ''' <summary>
        ''' A Boolean result whose False value is still written explicitly.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PostTechUserResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DisableTechUserResponseBody
        ''' <summary>
        ''' This result is a String, so it is omitted when Nothing. An absent element yields
        ''' Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public DisableTechUserResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllClientGroupsRequestBody
        ''' <summary>
        ''' The only member of the body, written only when the token is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllClientGroupsResponseBody
        ''' <summary>
        ''' An array of group records. Nothing when the service sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetAllClientGroupsResult As ClientGroup()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllGroupsRequestBody
        ''' <summary>
        ''' The lone token member at Order 0, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllGroupsResponseBody
        ''' <summary>
        ''' An ArrayOfString result, dropped when Nothing. Callers should check for Nothing before
        ''' iterating it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetAllGroupsResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListSecurityGroupsResponseBody
        ''' <summary>
        ''' An array result of group records that is omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListSecurityGroupsResult As SecurityGroup()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetSecurityGroupsResponseBody
        ''' <summary>
        ''' Another ArrayOfString result. Absence on the wire leaves it Nothing rather than an empty
        ''' collection.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetSecurityGroupsResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class UpdateSecurityGroupResponseBody
        ''' <summary>
        ''' A Boolean result written for both values. False is also what a missing element produces.
        ''' </summary>
        <DataMember(Order:=0)>
        Public UpdateSecurityGroupResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateSecurityGroupResponseBody
        ''' <summary>
        ''' A plain Boolean at Order 0, serialized every time.
        ''' </summary>
        <DataMember(Order:=0)>
        Public CreateSecurityGroupResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteSecurityGroupResponseBody
        ''' <summary>
        ''' A Boolean result. An explicit False and a missing element both read back as False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeleteSecurityGroupResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isValidSecurityGroupsResponseBody
        ''' <summary>
        ''' A Boolean result emitted whatever its value, because EmitDefaultValue is left at its
        ''' default.
        ''' </summary>
        <DataMember(Order:=0)>
        Public isValidSecurityGroupsResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetSecurityGroupsMemberCountResponseBody
        ''' <summary>
        ''' An array of per-group count records, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetSecurityGroupsMemberCountResult As SecurityGroupsMemberCount()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class LogoffUserRequestBody
        ''' <summary>
        ''' Four string members, Orders 0 to 3, each left out of the message when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The user name follows the token at Order 1.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' The Order 2 company code is dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ClientCompanyCode As String
        ''' <summary>
        ''' The final member at Order 3, emitted only when set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class LogoffUserResponseBody
        ''' <summary>
        ''' An object result that is Nothing when the response has no element for it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public LogoffUserResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListUsersProcessesRequestBody
        ''' <summary>
        ''' Three string members: token, user name, and company code at Orders 0 to 2, each skipped
        ''' when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1 user name, omitted when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' The last element of this request at Order 2, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ClientCompanyCode As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListUsersProcessesResponseBody
        ''' <summary>
        ''' A single object result. It is read back as Nothing when the element is missing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListUsersProcessesResult As UserProcessListReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class TerminateUserProcessResponseBody
        ''' <summary>
        ''' An object result omitted on serialization when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public TerminateUserProcessResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureFileAuditLoggingResponseBody
        ''' <summary>
        ''' An object result at Order 0. Callers must allow for Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureFileAuditLoggingResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isFileAuditLoggingEnabledResponseBody
        ''' <summary>
        ''' The result is an object rather than a Boolean, so an absent element gives Nothing
        ''' instead of False.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public isFileAuditLoggingEnabledResult As GeneralIsEnabledCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isAccountLockoutNotificationssEnabledResponseBody
        ''' <summary>
        ''' The member name keeps its doubled "ss" because it is also the element name in the
        ''' message. Changing the spelling would change the element the serializer looks for.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public isAccountLockoutNotificationssEnabledResult As AccountLockoutNotificationsReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureAccountLockoutNotificationssResponseBody
        ''' <summary>
        ''' The same doubled spelling applies here for the same reason. The object result is Nothing
        ''' when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureAccountLockoutNotificationssResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetFileAuditLoggingReportDataResponseBody
        ''' <summary>
        ''' A report-data object result, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetFileAuditLoggingReportDataResult As FileAuditReportDataReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetUserActivityReportDataResponseBody
        ''' <summary>
        ''' An object result at Order 0 that reads back as Nothing when missing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetUserActivityReportDataResult As UserActivityReportDataReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataFolderInfoResponseBody
        ''' <summary>
        ''' A single folder-information object, omitted from the reply when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDataFolderInfoResult As DataFolderInfo
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListClientFoldersResponseBody
        ''' <summary>
        ''' An object result. A Nothing value writes no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListClientFoldersResult As ClientFolderReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListAllClientFoldersResponseBody
        ''' <summary>
        ''' This field has the same result type as the preceding body and follows the same Nothing
        ''' rules.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListAllClientFoldersResult As ClientFolderReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListFolderPermissionsResponseBody
        ''' <summary>
        ''' A permissions object result, Nothing when the reply has no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListFolderPermissionsResult As ClientFolderPermissionsReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureFolderPermissionResponseBody
        ''' <summary>
        ''' An object result omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureFolderPermissionResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateFolderResponseBody
        ''' <summary>
        ''' An object result at Order 0. Callers get Nothing if the service omits it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CreateFolderResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteFolderResponseBody
        ''' <summary>
        ''' An object result that is skipped on serialization when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public DeleteFolderResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ClientResourceDataResponseBody
        ''' <summary>
        ''' A resource-data object result, read back as Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ClientResourceDataResult As ClientResourceDataReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetServerDetailedResponseBody
        ''' <summary>
        ''' A single server object. A missing element leaves the field Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetServerDetailedResult As ClientServer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetClientServersBasicResponseBody
        ''' <summary>
        ''' An array of server records. A Nothing array writes no element, and an empty array writes
        ''' an empty one.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetClientServersBasicResult As ClientServerBasic()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetPlatformServersRequestBody
        ''' <summary>
        ''' The only member of this request, omitted when the token is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetPlatformServersResponseBody
        ''' <summary>
        ''' An array result dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetPlatformServersResult As PlatformServer()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetClientServerConnectionCredentialsResponseBody
        ''' <summary>
        ''' This field has the same result type as the earlier shadow-user body, and it is omitted
        ''' when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetClientServerConnectionCredentialsResult As ClientServerConnectionCredentialsReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class RequestVirtualMachineActionResponseBody
        ''' <summary>
        ''' An object result at Order 0, Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public RequestVirtualMachineActionResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETAllDataCenterServersRequestBody
        ''' <summary>
        ''' The lone token member, written only when it is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETAllDataCenterServersResponseBody
        ''' <summary>
        ''' An ArrayOfString result. Callers receive Nothing rather than an empty list when no
        ''' element arrives.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETAllDataCenterServersResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETServersInStagingRequestBody
        ''' <summary>
        ''' The single token member at Order 0, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETServersInStagingResponseBody
        ''' <summary>
        ''' An array of staged-server records, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETServersInStagingResult As StagedServer()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetServerTimeZoneResponseBody
        ''' <summary>
        ''' A Boolean result serialized for True and for False alike.
        ''' </summary>
        <DataMember(Order:=0)>
        Public SetServerTimeZoneResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureNewRDPConnectionsResponseBody
        ''' <summary>
        ''' A String result, dropped when Nothing. An absent element deserializes to Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureNewRDPConnectionsResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class MigrateWVDv1ResourcePoolResponseBody
        ''' <summary>
        ''' A Boolean result written on every reply. A missing element falls back to False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public MigrateWVDv1ResourcePoolResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ApplyNewRegistrationTokenResponseBody
        ''' <summary>
        ''' A String result that is Nothing both when the service returns no value and when it
        ''' returns no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ApplyNewRegistrationTokenResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorTemplatesRequestBody
        ''' <summary>
        ''' The only member, omitted when the token is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorTemplatesResponseBody
        ''' <summary>
        ''' An array result, Nothing when the service sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListHyperVisorTemplatesResult As HyperVisorTemplate()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorVirtualMachineSizeTypesRequestBody
        ''' <summary>
        ''' The lone Order 0 token, written only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorVirtualMachineSizeTypesResponseBody
        ''' <summary>
        ''' An array of size-type records. A Nothing array emits no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListHyperVisorVirtualMachineSizeTypesResult As HyperVisorVirtualMachineSizeType()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorVirtualMachineSeriesRequestBody
        ''' <summary>
        ''' The single token member of this body, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListHyperVisorVirtualMachineSeriesResponseBody
        ''' <summary>
        ''' An array result omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListHyperVisorVirtualMachineSeriesResult As HyperVisorVirtualMachineSeries()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteHyperVisorTemplatesResponseBody
        ''' <summary>
        ''' A plain Boolean result whose False value is still serialized.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeleteHyperVisorTemplatesResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ValidateProfileSharePathResponseBody
        ''' <summary>
        ''' A Boolean result written regardless of value, with False as the fallback when it is
        ''' absent.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ValidateProfileSharePathResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetProfileSharePathResponseBody
        ''' <summary>
        ''' A String result. When it is Nothing it is not written, and an absent element also reads
        ''' back as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public SetProfileSharePathResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PostWVDResourcePoolResponseBody
        ''' <summary>
        ''' A Boolean result serialized for both values.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PostWVDResourcePoolResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteResourcePoolResponseBody
        ''' <summary>
        ''' A plain Boolean at Order 0. An explicit False and a missing element give the same value.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeleteResourcePoolResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetResourcePoolServerCountResponseBody
        ''' <summary>
        ''' An Integer count written even when it is 0. An absent element also deserializes to 0.
        ''' </summary>
        <DataMember(Order:=0)>
        Public GetResourcePoolServerCountResult As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureResourcePoolResponseBody
        ''' <summary>
        ''' A String result omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureResourcePoolResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetResourcePoolsResponseBody
        ''' <summary>
        ''' An array of pool records. A Nothing array writes no element, while an empty array still
        ''' serializes.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetResourcePoolsResult As ResourcePool()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetResourcePoolResponseBody
        ''' <summary>
        ''' A single pool object that is Nothing when absent from the reply.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetResourcePoolResult As ResourcePool
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDefaultResourcePoolSettingsRequestBody
        ''' <summary>
        ''' Two members ordered token, then pool type. Only the token is dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' An enumeration member without EmitDefaultValue:=False, so it is always written. Leaving
        ''' it unset sends the enumeration's zero value explicitly rather than omitting the element.
        ''' </summary>
        <DataMember(Order:=1)>
        Public ResourcePoolType As ResourcePoolTypes
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDefaultResourcePoolSettingsResponseBody
        ''' <summary>
        ''' This response carries the same pool object type as the single-pool body. It is Nothing
        ''' when the reply has no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDefaultResourcePoolSettingsResult As ResourcePool
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllDefaultResourcePoolSettingsRequestBody
        ''' <summary>
        ''' The only member here, skipped when the token is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetAllDefaultResourcePoolSettingsResponseBody
        ''' <summary>
        ''' An array of pool objects, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetAllDefaultResourcePoolSettingsResult As ResourcePool()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureDefaultResourcePoolResponseBody
        ''' <summary>
        ''' A String result, Nothing when absent or when it was Nothing on the sending side.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ConfigureDefaultResourcePoolResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureResourceSchedulingResponseBody
        ''' <summary>
        ''' A Boolean result written in every case.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ConfigureResourceSchedulingResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureResourcePoolSchedulingResponseBody
        ''' <summary>
        ''' A plain Boolean at Order 0, with False as the value when the element is missing.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ConfigureResourcePoolSchedulingResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetResourceSchedulingResponseBody
        ''' <summary>
        ''' A single schedule object. It is skipped on serialization when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetResourceSchedulingResult As Schedule
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureLiveScalingResponseBody
        ''' <summary>
        ''' A Boolean result serialized for both True and False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ConfigureLiveScalingResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ConfigureResourcePoolLiveScalingResponseBody
        ''' <summary>
        ''' A Boolean result. Absence on the wire reads back as False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ConfigureResourcePoolLiveScalingResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetLiveScalingResponseBody
        ''' <summary>
        ''' A settings object result, Nothing when the reply omits it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetLiveScalingResult As LiveScalingSettings
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetResourcePoolSiteNameResponseBody
        ''' <summary>
        ''' A String result dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetResourcePoolSiteNameResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetComputeValuesRequestBody
        ''' <summary>
        ''' Two members: the token at Order 0 and the input object at Order 1. Each is omitted when
        ''' Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' An object-typed member, so EmitDefaultValue:=False leaves it out when it is Nothing. The
        ''' service then sees no input element at all.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public ComputeValues As ComputeValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetComputeValuesResponseBody
        ''' <summary>
        ''' An object result at Order 0 that is Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetComputeValuesResult As ComputeResult
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateSiteResourcesResponseBody
        ''' <summary>
        ''' An object result. Callers must allow for Nothing when the element is missing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CreateSiteResourcesResult As ActionResult
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class LoadHypervisorConfigOptionsRequestBody
        ''' <summary>
        ''' The token comes first at Order 0, followed by the configuration object. Both are omitted
        ''' when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The field name siteConfig matches its type name, and the field name is the element name.
        ''' A Nothing value writes no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public siteConfig As siteConfig
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class LoadHypervisorConfigOptionsResponseBody
        ''' <summary>
        ''' A configuration object result that reads back as Nothing when missing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public LoadHypervisorConfigOptionsResult As HypervisorConfiguration
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ReloadConfigurationRequestBody
        ''' <summary>
        ''' The sole member of this request, omitted when the token is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class RemoveAllSoftwareRequestBody
        ''' <summary>
        ''' The lone token member at Order 0, written only when set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteDataCenterSiteResponseBody
        ''' <summary>
        ''' A String result that is Nothing when the reply has no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public DeleteDataCenterSiteResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class StopDataCenterRequestBody
        ''' <summary>
        ''' The only member of this body, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class StopDataCenterResponseBody
        ''' <summary>
        ''' A Boolean result serialized in every reply.
        ''' </summary>
        <DataMember(Order:=0)>
        Public StopDataCenterResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterStatusRequestBody
        ''' <summary>
        ''' The single token member, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterStatusResponseBody
        ''' <summary>
        ''' A status object result, Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDataCenterStatusResult As GetDataCenterStatusReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class SetProcessingStatusResponseBody
        ''' <summary>
        ''' A Boolean result whose False value is written explicitly. A missing element also leaves
        ''' False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public SetProcessingStatusResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterLogsResponseBody
        ''' <summary>
        ''' An array of log records, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDataCenterLogsResult As DataCenterLog()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetDataCenterLogDetailResponseBody
        ''' <summary>
        ''' An array of detail records. A Nothing array produces no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetDataCenterLogDetailResult As DataCenterLogDetail()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListClientFirewallRulesResponseBody
        ''' <summary>
        ''' A firewall-rule object result that is Nothing when the reply omits it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListClientFirewallRulesResult As ClientFirewallRuleReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class CreateClientFirewallRuleResponseBody
        ''' <summary>
        ''' An object result skipped on serialization when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CreateClientFirewallRuleResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteClientFirewallRuleResponseBody
        ''' <summary>
        ''' An object result at Order 0. Callers should check for Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public DeleteClientFirewallRuleResult As GeneralCommandReturnValues
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetClientServerIPAddressesResponseBody
        ''' <summary>
        ''' An array of address records, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetClientServerIPAddressesResult As ClientServerIPAddress()
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ValidateApplicationIconPathResponseBody
        ''' <summary>
        ''' A Boolean result written for both values.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ValidateApplicationIconPathResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ValidateApplicationIconPathByServerResponseBody
        ''' <summary>
        ''' A plain Boolean. An explicit False and an absent element read the same.
        ''' </summary>
        <DataMember(Order:=0)>
        Public ValidateApplicationIconPathByServerResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListApplicationIconPathsResponseBody
        ''' <summary>
        ''' An ArrayOfString result, Nothing rather than empty when the service sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListApplicationIconPathsResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class ListApplicationIconPathsByServerResponseBody
        ''' <summary>
        ''' This field has the same ArrayOfString type as the preceding body and follows the same
        ''' Nothing rules.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public ListApplicationIconPathsByServerResult As ArrayOfString
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetCompanyCodeRequestBody
        ''' <summary>
        ''' The only member, omitted when the token is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetCompanyCodeResponseBody
        ''' <summary>
        ''' A String result that is Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetCompanyCodeResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class AuthenticateUserRequestBody
        ''' <summary>
        ''' Three string members: token, user name, then password (Orders 0 to 2). Each is dropped
        ''' when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1 user name, written only when it is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public UserName As String
        ''' <summary>
        ''' The final element at Order 2. A Nothing password emits no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Password As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class AuthenticateUserResponseBody
        ''' <summary>
        ''' A Boolean result that is always serialized. Code reading it sees False both for an
        ''' explicit False and for a reply without the element.
        ''' </summary>
        <DataMember(Order:=0)>
        Public AuthenticateUserResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetSharedProfileServerRequestBody
        ''' <summary>
        ''' The sole token member of this request, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetSharedProfileServerResponseBody
        ''' <summary>
        ''' A single server object result, Nothing when absent from the reply.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetSharedProfileServerResult As ProfileServer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PutSharedProfileServerResponseBody
        ''' <summary>
        ''' A String result dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public PutSharedProfileServerResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetActiveDirectoryTypeRequestBody
        ''' <summary>
        ''' The only member, written only when the token is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetActiveDirectoryTypeResponseBody
        ''' <summary>
        ''' An enumeration result without EmitDefaultValue:=False, so it is written even at its zero
        ''' value. A reply lacking the element also yields that zero value.
        ''' </summary>
        <DataMember(Order:=0)>
        Public GetActiveDirectoryTypeResult As directoryServiceType
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETRDPCertificateRequestBody
        ''' <summary>
        ''' The lone token member at Order 0, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GETRDPCertificateResponseBody
        ''' <summary>
        ''' A certificate object result that is Nothing when the reply has no element for it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GETRDPCertificateResult As rdpCertificate
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isEndPointOnlineResponseBody
        ''' <summary>
        ''' A Boolean result serialized for both values, with False left behind if it is missing.
        ''' </summary>
        <DataMember(Order:=0)>
        Public isEndPointOnlineResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isCompanyOnlineResponseBody
        ''' <summary>
        ''' A plain Boolean at Order 0, written in every reply.
        ''' </summary>
        <DataMember(Order:=0)>
        Public isCompanyOnlineResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class isValidServerListResponseBody
        ''' <summary>
        ''' The result is a String despite the "is" prefix of its name. It is omitted when Nothing
        ''' and reads back as Nothing when absent.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public isValidServerListResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class WakeOnDemandRequestBody
        ''' <summary>
        ''' These six members use lower-case field names, and the serialized element names follow
        ''' them exactly. Changing the case of a name changes the element the service must match.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public authToken As String
        ''' <summary>
        ''' Order 1. A Nothing company code produces no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public companyCode As String
        ''' <summary>
        ''' The pool name at Order 2, dropped when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public resourcePoolName As String
        ''' <summary>
        ''' The only non-string member here. It is always serialized, so False is sent explicitly
        ''' between the pool name and the username.
        ''' </summary>
        <DataMember(Order:=3)>
        Public waitForStart As Boolean
        ''' <summary>
        ''' Order 4, written only when the username is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public username As String
        ''' <summary>
        ''' The last element at Order 5, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public requestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class WakeOnDemandResponseBody
        ''' <summary>
        ''' A Boolean result written regardless of value.
        ''' </summary>
        <DataMember(Order:=0)>
        Public WakeOnDemandResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class WakeOnDemandWVDResponseBody
        ''' <summary>
        ''' A Boolean result. A reply without this element deserializes to False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public WakeOnDemandWVDResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetWakeOnDemandScheduleOnlineResponseBody
        ''' <summary>
        ''' A plain Boolean result serialized for both True and False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public GetWakeOnDemandScheduleOnlineResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class InsertIntoQueueRequestBody
        ''' <summary>
        ''' Unlike most request bodies, this one has no token member and starts with the company
        ''' code at Order 0. Seven members run through Order 6.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CompanyCode As String
        ''' <summary>
        ''' A string queue type at Order 1, omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public QueueType As String
        ''' <summary>
        ''' An Integer written even when it is 0, so an unset partner id reaches the service as an
        ''' explicit 0.
        ''' </summary>
        <DataMember(Order:=2)>
        Public PartnerId As Integer
        ''' <summary>
        ''' The payload string at Order 3, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Data As String
        ''' <summary>
        ''' Always serialized. A priority left unset goes out as 0 rather than being absent.
        ''' </summary>
        <DataMember(Order:=4)>
        Public Priority As Integer
        ''' <summary>
        ''' Order 5. A Nothing value is left out of the message.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public RequestedFrom As String
        ''' <summary>
        ''' The last of the seven members, written only when it is not Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=6)>
        Public RequestedBy As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class AddWVDSessionHostServerRequestBody
        ''' <summary>
        ''' This body has eleven members and no token. Strings are skipped when Nothing, while the
        ''' three Integers (Orders 1, 7 and 8) are always written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public CompanyCode As String
        ''' <summary>
        ''' The partner id is always serialized, with 0 sent when unset.
        ''' </summary>
        <DataMember(Order:=1)>
        Public PartnerId As Integer
        ''' <summary>
        ''' The Order 2 tenant name is omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public TenantName As String
        ''' <summary>
        ''' Order 3, emitted only when the host pool name is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public HostPoolName As String
        ''' <summary>
        ''' The server name at Order 4, dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public ServerName As String
        ''' <summary>
        ''' Order 5. A Nothing location writes no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public Location As String
        ''' <summary>
        ''' The Order 6 storage type is omitted when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=6)>
        Public StorageType As String
        ''' <summary>
        ''' An Integer without EmitDefaultValue:=False, so a core count of 0 is sent explicitly.
        ''' </summary>
        <DataMember(Order:=7)>
        Public CpuCores As Integer
        ''' <summary>
        ''' Also always written. An unset memory size goes out as 0.
        ''' </summary>
        <DataMember(Order:=8)>
        Public MemoryMB As Integer
        ''' <summary>
        ''' Order 9, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=9)>
        Public TenantLocation As String
        ''' <summary>
        ''' The final element at Order 10, omitted when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=10)>
        Public Zone As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class AddWVDSessionHostServerResponseBody
        ''' <summary>
        ''' This result is an Integer rather than a Boolean. It is written even when it is 0, and a
        ''' missing element also leaves 0.
        ''' </summary>
        <DataMember(Order:=0)>
        Public AddWVDSessionHostServerResult As Integer
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetADUserFirstNameInitialLastNameRequestBody
        ''' <summary>
        ''' Two members: the token, then the username. Each is dropped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1. A Nothing username produces no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Username As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class GetADUserFirstNameInitialLastNameResponseBody
        ''' <summary>
        ''' A String result, Nothing when the reply omits it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public GetADUserFirstNameInitialLastNameResult As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PowerOFFVMRequestBody
        ''' <summary>
        ''' Three string members: token, company code, then VM name (Orders 0 to 2), each omitted
        ''' when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The company code at Order 1, written only when it is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
        ''' <summary>
        ''' Order 2. A VM name left as Nothing sends no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public VMName As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PowerOFFVMResponseBody
        ''' <summary>
        ''' A Boolean result serialized for both values.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PowerOFFVMResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteVMRequestBody
        ''' <summary>
        ''' Same three-member layout as the power-off request. Any member left as Nothing is left
        ''' out of the message.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The Order 1 company code, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
        ''' <summary>
        ''' The final element at Order 2, omitted when it is Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public VMName As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class DeleteVMResponseBody
        ''' <summary>
        ''' A plain Boolean result. An explicit False and a missing element both read back as False.
        ''' </summary>
        <DataMember(Order:=0)>
        Public DeleteVMResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PerformLiveScalingServerSpinupRequestBody
        ''' <summary>
        ''' Two members: the token at Order 0 and the company code at Order 1. Both are dropped when
        ''' Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' Order 1, emitted only when the company code is set.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PerformLiveScalingServerSpinupResponseBody
        ''' <summary>
        ''' A Boolean result written in every reply.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PerformLiveScalingServerSpinupResult As Boolean
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PerformLiveScalingServerSpinupSANRequestBody
        ''' <summary>
        ''' This body adds a pool name at Order 2 to the token and company code. All three are
        ''' strings omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)>
        Public AuthToken As String
        ''' <summary>
        ''' The company code at Order 1, skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public CompanyCode As String
        ''' <summary>
        ''' The last element at Order 2. A Nothing pool name writes no element.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public ResourcePoolName As String
    End Class

    <DebuggerStepThrough(), GeneratedCode("System.ServiceModel", "4.0.0.0"), EditorBrowsable(EditorBrowsableState.Advanced),
     DataContract([Namespace]:="http://quadaRix.service.example/")>
    Partial Public Class PerformLiveScalingServerSpinupSANResponseBody
        ''' <summary>
        ''' A Boolean result serialized whatever its value. Deserialization yields False when the
        ''' element is absent.
        ''' </summary>
        <DataMember(Order:=0)>
        Public PerformLiveScalingServerSpinupSANResult As Boolean
    End Class

End Namespace
