Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Linq.Dynamic
Imports RalmeVan.Data
Imports RalmeVan.authServices
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports RalmeVan.WebApi
Imports RalmeVan.Models.People
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity

Namespace Controllers
    <RoutePrefix("PAM")>
    Public Class PAMController
        Inherits System.Web.Http.ApiController
        ''' <summary>
        ''' Creates a request of type "deployment" or "cwms", validates the body, refuses it while
        ''' the same requestor still has an open request of that type, then stores the request and a
        ''' first Submitted event. The filter attributes run before the body and add a
        ''' requestor-role check to the partner checks that the read actions also use. Every action
        ''' except PutRequestActivation takes the partner id from the Token header and filters by
        ''' it, so a partner only reads or changes its own requests.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequired()>
        <WebApi.ActionFilters.MasterPartnerAccess()>
        <WebApi.ActionFilters.GlobalPAMRequestorRoleAccess()>
        <Route("")>
        Public Function PostDeploymentRequest(<FromUri()> ByVal RequestType As String, <FromBody()> ByVal PAMRequest As Models.PAM.Request) As Models.PAM.RequestInfo
            Dim PartnerId As Integer
            Dim TS As New TokenServices
            ' GetValues throws when the Token header is absent and Single throws when it is sent
            ' more than once, so exactly one Token header is needed before any database work
            ' starts.
            PartnerId = TS.getPartnerId(Request.Headers.GetValues("Token").Single())

            Using db As New RalmeVanDbContext
                Dim requestTypeId As Helpers.PAM.RequestTypes
                ' Only the two literal values map to a request type. Any other value, including an
                ' empty one, ends with 400 before the body is looked at.
                Select Case RequestType
                    Case "deployment"
                        requestTypeId = Helpers.PAM.RequestTypes.Deployment
                    Case "cwms"
                        requestTypeId = Helpers.PAM.RequestTypes.CWMS
                    Case Else
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An invalid request type was specified."))
                End Select

                'validate request
                If PAMRequest.Notes?.Length > 2500 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Notes cannot exceed 2500 characters."))
                End If

                ' DurationDays must lie between 1 and 14 inclusive, so 0 and 15 are both rejected
                ' with 400.
                If PAMRequest.DurationDays < 1 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Duration days must be greater than 0."))
                End If
                If PAMRequest.DurationDays > 14 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Max Duration days is 14."))
                End If

                ' The four requestor fields are mandatory for both types. A string of only
                ' whitespace counts as missing.
                If String.IsNullOrWhiteSpace(PAMRequest.RequestedBy) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestedBy is required."))
                End If

                If String.IsNullOrWhiteSpace(PAMRequest.RequestorEmail) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestorEmail is required."))
                End If

                If String.IsNullOrWhiteSpace(PAMRequest.RequestorIP) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestorIP is required."))
                End If

                If String.IsNullOrWhiteSpace(PAMRequest.RequestorPhone) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestorPhone is required."))
                End If

                ' The entity row is filled in stages: data center and client id in the per-type
                ' branch, then the fields both types share after the branch.
                Dim PAMRequestDR = New PAMRequest
                Select Case requestTypeId
                    Case Helpers.PAM.RequestTypes.Deployment

                        ' A deployment must name a data center that belongs to the calling
                        ' partner. This is checked before the code is turned into ids, so a
                        ' foreign or unknown code stops with a plain 400.
                        If String.IsNullOrWhiteSpace(PAMRequest.DataCenterCode) Then
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "DataCenterCode is required for request type Deployment."))
                        End If
                        If Not Validators.Partner.isValidPartnerDataCenter(PartnerId, PAMRequest.DataCenterCode) Then
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center code is not valid."))
                        End If

                        PAMRequestDR.DataCenterId = Helpers.DataCenter.GetDataCenterId(PAMRequest.DataCenterCode)

                        ' When the data center has PAM client authorization, the request is tied
                        ' to one client. The center must have exactly one active company code,
                        ' which becomes ClientId. More than one code gives 400, and with no code
                        ' Single throws.
                        If Helpers.DataCenter.GetDataCenter(PAMRequest.DataCenterCode).PAMClientAuthorization Then
                            Dim companyCodes = Helpers.DataCenter.GetDataCenterActiveCompanyCodes(PAMRequest.DataCenterCode)
                            If companyCodes.Count > 1 Then
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center has PAM client authentication enabled and multiple clients. The request cannot be created."))
                            Else
                                PAMRequestDR.ClientId = Utilities.GetClientId(companyCodes.Single)
                            End If
                        End If

                        ' Finds the newest earlier request (highest PAMRequestId) from the same
                        ' partner with the same type, the same requestor email ignoring case and
                        ' the same data center, and loads its events with it. Only the latest
                        ' match counts, because older ones were already checked when the latest
                        ' was created.
                        Dim existing = (From t In db.PAMRequests.AsNoTracking()
                                      Where t.PartnerId = PartnerId And
                                      t.RequestTypeId = requestTypeId And
                                      t.RequestorEmail.Equals(PAMRequest.RequestorEmail, StringComparison.InvariantCultureIgnoreCase) And
                                      t.DataCenterId = PAMRequestDR.DataCenterId
                                      Select t, t.PAMRequestEvents
                                      Order By t.PAMRequestId Descending).FirstOrDefault
                        If existing IsNot Nothing Then
                            ' The duplicate rule keys on the latest event by id. Denied, Cancelled
                            ' or Revoke mean the old request is closed, so a new one may be made.
                            ' Any other latest event, such as Submitted, Pending, Approved or
                            ' Activated, gives 409 Conflict with the open request's id.
                            Select Case existing.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId
                                Case Helpers.PAM.RequestEventTypes.Denied, _
                                    Helpers.PAM.RequestEventTypes.Cancelled, _
                                    Helpers.PAM.RequestEventTypes.Revoke
                                Case Else
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "There is already an open request created. RequestId: " & existing.t.PAMRequestId.ToString))
                            End Select
                        End If
                    Case Helpers.PAM.RequestTypes.CWMS
                        ' CWMS uses the same rule without the data center, so a partner can have
                        ' only one open CWMS request per requestor email.
                        Dim existing = (From t In db.PAMRequests.AsNoTracking()
                                      Where t.PartnerId = PartnerId And
                                      t.RequestTypeId = requestTypeId And
                                      t.RequestorEmail.Equals(PAMRequest.RequestorEmail, StringComparison.InvariantCultureIgnoreCase)
                                      Select t, t.PAMRequestEvents
                                      Order By t.PAMRequestId Descending).FirstOrDefault
                        If existing IsNot Nothing Then
                            Select Case existing.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId
                                Case Helpers.PAM.RequestEventTypes.Denied, _
                                    Helpers.PAM.RequestEventTypes.Cancelled, _
                                    Helpers.PAM.RequestEventTypes.Revoke
                                Case Else
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "There is already an open request created. RequestId: " & existing.t.PAMRequestId.ToString))
                            End Select
                        End If
                End Select

                ' These fields are copied for both types. RequestDateTime is UTC now and is reused
                ' below as the event time, so the request and its Submitted event carry the same
                ' timestamp.
                PAMRequestDR.DurationDays = PAMRequest.DurationDays
                PAMRequestDR.PartnerId = PartnerId
                PAMRequestDR.RequestDateTime = DateTime.UtcNow
                PAMRequestDR.RequestedBy = PAMRequest.RequestedBy
                PAMRequestDR.RequestorEmail = PAMRequest.RequestorEmail
                PAMRequestDR.RequestorIP = PAMRequest.RequestorIP
                PAMRequestDR.RequestorNotes = PAMRequest.Notes
                Dim E As New encryptionHelper
                ' The phone number is encrypted before it is stored. The other contact fields are
                ' stored as given.
                PAMRequestDR.RequestorPhone = E.encryptData(PAMRequest.RequestorPhone)
                PAMRequestDR.RequestTypeId = requestTypeId
                db.PAMRequests.Add(PAMRequestDR)
                ' The first save lets the database assign PAMRequestId. The event below is linked
                ' by that id value, so the request must be saved before the event is built.
                db.SaveChanges()


                'Create event
                Dim PAMRequestEventDR = New PAMRequestEvent
                PAMRequestEventDR.EventBy = PAMRequest.RequestedBy
                PAMRequestEventDR.EventByIP = PAMRequestDR.RequestorIP
                PAMRequestEventDR.EventDateTime = PAMRequestDR.RequestDateTime
                PAMRequestEventDR.EventNotes = PAMRequestDR.RequestorNotes
                ' Every new request starts with Submitted. PostRequestEvent accepts VerifiedEmail
                ' only when the latest event is Submitted.
                PAMRequestEventDR.EventTypeId = Helpers.PAM.RequestEventTypes.Submitted
                PAMRequestEventDR.PAMRequestId = PAMRequestDR.PAMRequestId
                db.PAMRequestEvents.Add(PAMRequestEventDR)
                db.SaveChanges()

                ' Builds the response from the saved entity, so the caller gets the new id
                ' together with the mapped fields.
                Return Helpers.PAM.GetRequest(PAMRequestDR)
            End Using
        End Function
        ''' <summary>
        ''' Lists the partner's requests, chosen by the type of each request's latest event (highest
        ''' PAMRequestEventId). The list is ordered by request id and each request is mapped through
        ''' Helpers.PAM.GetRequest, which may return Nothing.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequired()>
        <WebApi.ActionFilters.MasterPartnerAccess()>
        <Route("")>
        Public Function GetRequests() As List(Of Models.PAM.RequestInfo)
            Dim PartnerId As Integer
            Dim TS As New TokenServices
            PartnerId = TS.getPartnerId(Request.Headers.GetValues("Token").Single())

            Dim o As New List(Of Models.PAM.RequestInfo)

            Dim Requests As List(Of PAMRequest)

            Using db As New RalmeVanDbContext

                'Filter out PAMRequests if completed event exists
                Requests = (From t In db.PAMRequests.AsNoTracking()
                           Where t.PartnerId = PartnerId And
                           t.PAMRequestEvents.OrderByDescending(Function(f) f.PAMRequestEventId).FirstOrDefault.EventTypeId <> Helpers.PAM.RequestEventTypes.Revoke
                           Select t).ToList
                ' Each AddRange runs a separate round trip and appends the requests whose latest
                ' event is VerifiedEmail, Submitted or AccountCreated.
                Requests.AddRange(
                    (From t In db.PAMRequests.AsNoTracking()
                           Where t.PartnerId = PartnerId And
                           t.PAMRequestEvents.OrderByDescending(Function(f) f.PAMRequestEventId).FirstOrDefault.EventTypeId = Helpers.PAM.RequestEventTypes.VerifiedEmail
                           Select t).ToList)
                Requests.AddRange(
                    (From t In db.PAMRequests.AsNoTracking()
                           Where t.PartnerId = PartnerId And
                           t.PAMRequestEvents.OrderByDescending(Function(f) f.PAMRequestEventId).FirstOrDefault.EventTypeId = Helpers.PAM.RequestEventTypes.Submitted
                           Select t).ToList)
                Requests.AddRange(
                    (From t In db.PAMRequests.AsNoTracking()
                           Where t.PartnerId = PartnerId And
                           t.PAMRequestEvents.OrderByDescending(Function(f) f.PAMRequestEventId).FirstOrDefault.EventTypeId = Helpers.PAM.RequestEventTypes.AccountCreated
                           Select t).ToList)
                ' Sorting by PAMRequestId gives oldest-first output, whichever query a row came
                ' from. Requests the helper maps to Nothing are dropped rather than returned as
                ' empty entries.
                For Each r In Requests.OrderBy(Function(f) f.PAMRequestId)
                    Dim ResponseObj = Helpers.PAM.GetRequest(r)
                    If ResponseObj IsNot Nothing Then
                        o.Add(ResponseObj)
                    End If
                Next
            End Using
            Return o
        End Function
        ''' <summary>
        ''' Returns one request with its full event history. The lookup filters on both partner and
        ''' id, so another partner's id answers 404 just like an id that does not exist.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequired()>
        <WebApi.ActionFilters.MasterPartnerAccess()>
        <Route("{RequestId}")>
        Public Function GetRequest(<FromUri()> ByVal RequestId As Integer) As Models.PAM.RequestInfoDetail
            Dim PartnerId As Integer
            Dim TS As New TokenServices
            PartnerId = TS.getPartnerId(Request.Headers.GetValues("Token").Single())

            Using db As New RalmeVanDbContext
                Dim PAMRequest = (From t In db.PAMRequests.AsNoTracking()
                      Where t.PartnerId = PartnerId And
                      t.PAMRequestId = RequestId
                      Select t, t.PAMRequestEvents).FirstOrDefault
                If PAMRequest IsNot Nothing Then
                    Dim o As New Models.PAM.RequestInfoDetail
                    ' ClientId and DataCenterId are nullable. CWMS requests have no data center,
                    ' and deployments get a ClientId only under client authorization. When either
                    ' is missing, the matching code stays Nothing in the response.
                    If PAMRequest.t.ClientId.HasValue Then
                        o.CompanyCode = Utilities.GetCompanyCode(PAMRequest.t.ClientId.Value)
                    End If
                    If PAMRequest.t.DataCenterId.HasValue Then
                        o.DataCenterCode = Helpers.DataCenter.GetDataCenterCode(PAMRequest.t.DataCenterId.Value)
                    End If
                    o.DurationDays = PAMRequest.t.DurationDays
                    o.Notes = PAMRequest.t.RequestorNotes
                    o.DateTime = PAMRequest.t.RequestDateTime
                    o.RequestedBy = PAMRequest.t.RequestedBy
                    o.RequestId = PAMRequest.t.PAMRequestId
                    o.RequestorIP = PAMRequest.t.RequestorIP
                    o.RequestorEmail = PAMRequest.t.RequestorEmail
                    ' Putting the stored number into an enum variable makes ToString return the
                    ' member name, for example "Deployment". A number with no matching member
                    ' prints as digits.
                    Dim RequestTypeId As Helpers.PAM.RequestTypes = PAMRequest.t.RequestTypeId
                    o.Type = RequestTypeId.ToString
                    ' Status and StatusDetail both come from Helpers.PAM.GetRequestStatus, which
                    ' is given a single event type.
                    Dim RequestStatus = Helpers.PAM.GetRequestStatus(PAMRequest.PAMRequestEvents.Last.EventTypeId)
                    o.Status = RequestStatus.Status
                    o.StatusDetail = RequestStatus.StatusDetail
                    o.Events = New List(Of Models.PAM.RequestEvent)
                    ' The history is ordered by EventDateTime, oldest first. Each event type is
                    ' shown by its enum name.
                    For Each e In PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.EventDateTime)
                        Dim RequestEvent As PAMRequestEvent = e
                        Dim ResponseObj As New Models.PAM.RequestEvent
                        ResponseObj.DateTime = RequestEvent.EventDateTime
                        ResponseObj.EventBy = RequestEvent.EventBy
                        ResponseObj.EventByIP = RequestEvent.EventByIP
                        ResponseObj.Notes = RequestEvent.EventNotes
                        Dim RequestEventTypeId As Helpers.PAM.RequestEventTypes = RequestEvent.EventTypeId
                        ResponseObj.Type = RequestEventTypeId.ToString
                        o.Events.Add(ResponseObj)
                    Next
                    Return o
                Else
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "RequestId not found."))
                End If
            End Using
        End Function
        ''' <summary>
        ''' Builds a flat report with one row per event for each of the partner's requests made
        ''' between the two dates, and repeats the request fields on every row. For example, two
        ''' requests with 3 and 2 events give 5 rows, ordered by request id and then by event id.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequired()>
        <WebApi.ActionFilters.MasterPartnerAccess()>
        <Route("Report")>
        Public Function GetRequestReport(<FromUri()> ByVal StartDateTme As Date, <FromUri()> ByVal EndDateTme As Date) As List(Of Models.PAM.RequestReport)
            Dim PartnerId As Integer
            Dim TS As New TokenServices
            PartnerId = TS.getPartnerId(Request.Headers.GetValues("Token").Single())

            Dim ResponseList As New List(Of Models.PAM.RequestReport)
            Using db As New RalmeVanDbContext
                ' Both bounds are inclusive and are compared with RequestDateTime, which
                ' PostDeploymentRequest stores in UTC.
                Dim Requests = (From t In db.PAMRequests.AsNoTracking()
                      Where t.PartnerId = PartnerId And
                      t.RequestDateTime >= StartDateTme And t.RequestDateTime <= EndDateTme
                      Select t, t.PAMRequestEvents
                      Order By t.PAMRequestId).ToList
                For Each PAMRequest In Requests
                    For Each e In PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId)
                        Dim RequestEvent As PAMRequestEvent = e
                        Dim ResponseObj As New Models.PAM.RequestReport
                        ResponseObj.EventBy = RequestEvent.EventBy
                        ResponseObj.EventByIP = RequestEvent.EventByIP
                        ResponseObj.EventDateTime = RequestEvent.EventDateTime
                        ResponseObj.EventNotes = RequestEvent.EventNotes
                        Dim RequestEventTypeId As Helpers.PAM.RequestEventTypes = RequestEvent.EventTypeId
                        ResponseObj.EventType = RequestEventTypeId.ToString
                        ' The company code is looked up again for every event row of the same
                        ' request, and this lookup has no guard.
                        If PAMRequest.t.ClientId.HasValue Then
                            ResponseObj.RequestCompanyCode = Utilities.GetCompanyCode(PAMRequest.t.ClientId.Value)
                        End If

                        ' If the data center lookup throws for the stored id, the row says
                        ' "Deleted" instead of failing the whole report.
                        Try
                            If PAMRequest.t.DataCenterId.HasValue Then
                                ResponseObj.RequestDataCenterCode = Helpers.DataCenter.GetDataCenterCode(PAMRequest.t.DataCenterId.Value)
                            End If
                        Catch ex As Exception
                            ResponseObj.RequestDataCenterCode = "Deleted"
                        End Try

                        ResponseObj.RequestDurationDays = PAMRequest.t.DurationDays
                        ResponseObj.RequestNotes = PAMRequest.t.RequestorNotes
                        ResponseObj.RequestDateTime = PAMRequest.t.RequestDateTime
                        ResponseObj.RequestedBy = PAMRequest.t.RequestedBy
                        ResponseObj.RequestId = PAMRequest.t.PAMRequestId
                        ResponseObj.RequestorIP = PAMRequest.t.RequestorIP
                        ResponseObj.RequestorEmail = PAMRequest.t.RequestorEmail
                        Dim RequestTypeId As Helpers.PAM.RequestTypes = PAMRequest.t.RequestTypeId
                        ResponseObj.RequestType = RequestTypeId.ToString

                        ' This is the request's current status, taken from its latest event by id.
                        ' It is the same on every row of that request, not the status at the time
                        ' of that row's event.
                        Dim RequestStatus = Helpers.PAM.GetRequestStatus(PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId)
                        ResponseObj.RequestStatus = RequestStatus.Status
                        ResponseObj.RequestStatusDetail = RequestStatus.StatusDetail

                        ResponseList.Add(ResponseObj)
                    Next
                Next
            End Using
            Return ResponseList
        End Function

        ''' <summary>
        ''' Moves a request forward. The EventType value picks one of five event types. State checks
        ''' refuse any move out of a finished or closed state. The event is saved, and then side
        ''' effects follow: Pending mails the notification list, VerifiedEmail mails the requestor a
        ''' code, and Approved, but only from Pending, creates the user account.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequired()>
        <WebApi.ActionFilters.MasterPartnerAccess()>
        <WebApi.ActionFilters.GlobalPAMRequestorRoleAccess()>
        <Route("{RequestId}")>
        Public Async Function PostRequestEvent(<FromUri()> ByVal RequestId As Integer, <FromUri()> ByVal EventType As String, <FromBody()> ByVal EventInfo As Models.PAM.RequestEventInfo) As Task(Of HttpResponseMessage)
            Dim PartnerId As Integer
            Dim TS As New TokenServices
            PartnerId = TS.getPartnerId(Request.Headers.GetValues("Token").Single())


            Using db As New RalmeVanDbContext
                Dim requestEventType As Helpers.PAM.RequestEventTypes
                ' ToLower makes the match ignore case, so "Approved" and "APPROVED" both map.
                ' Submitted, AccountCreated, Activated and Revoke cannot be posted through this
                ' action.
                Select Case EventType.ToLower
                    Case "verifiedemail"
                        requestEventType = Helpers.PAM.RequestEventTypes.VerifiedEmail
                    Case "pending"
                        requestEventType = Helpers.PAM.RequestEventTypes.Pending
                    Case "approved"
                        requestEventType = Helpers.PAM.RequestEventTypes.Approved
                    Case "denied"
                        requestEventType = Helpers.PAM.RequestEventTypes.Denied
                    Case "cancelled"
                        requestEventType = Helpers.PAM.RequestEventTypes.Cancelled
                    Case Else
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "An invalid request event type was specified for the request call."))
                End Select
                ' EventBy and EventByIP are required for every event type and are stored on the
                ' new event.
                If String.IsNullOrWhiteSpace(EventInfo.EventBy) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "EventBy is required."))
                End If
                If String.IsNullOrWhiteSpace(EventInfo.EventByIP) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "EventByIP is required."))
                End If
                'validate events and requestor email/request code
                Dim PAMRequest = (From t In db.PAMRequests.AsNoTracking()
                      Where t.PartnerId = PartnerId And
                      t.PAMRequestId = RequestId
                      Select t, t.PAMRequestEvents).FirstOrDefault
                ' CheckRequest starts True, and two checks can turn it False. VerifiedEmail needs
                ' the latest event to be Submitted. Then, for every type, a latest event of
                ' AccountCreated, Activated, Revoke, Approved, Denied or Cancelled ends the
                ' request. So another event can follow only Submitted, VerifiedEmail or Pending.
                ' Pending to Approved passes; Approved to Cancelled is refused.
                Dim CheckRequest As Boolean = True
                If PAMRequest IsNot Nothing Then
                    Select Case requestEventType
                        Case Helpers.PAM.RequestEventTypes.VerifiedEmail
                            'check request hash
                            CheckRequest = True
                            'check event
                            If PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId <> Helpers.PAM.RequestEventTypes.Submitted Then
                                CheckRequest = False
                            End If
                    End Select
                    'check event
                    Select Case PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId
                        Case Helpers.PAM.RequestEventTypes.AccountCreated, _
                            Helpers.PAM.RequestEventTypes.Activated, _
                            Helpers.PAM.RequestEventTypes.Revoke, _
                            Helpers.PAM.RequestEventTypes.Approved, _
                            Helpers.PAM.RequestEventTypes.Denied, _
                            Helpers.PAM.RequestEventTypes.Cancelled
                            CheckRequest = False
                    End Select
                Else
                    ' An unknown id, or one that belongs to another partner, gives 404 before any
                    ' state check.
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "RequestId not found."))
                End If
                If Not CheckRequest Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The activation request is no longer valid."))
                End If

                'Email required for VerifiedEmail event
                If String.IsNullOrWhiteSpace(EventInfo.RequestorEmail) AndAlso requestEventType = Helpers.PAM.RequestEventTypes.VerifiedEmail Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestorEmail is required."))
                End If

                If requestEventType = Helpers.PAM.RequestEventTypes.VerifiedEmail AndAlso Not EventInfo.RequestorEmail.Equals(PAMRequest.t.RequestorEmail, StringComparison.OrdinalIgnoreCase) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestorEmail does not match the email on file."))
                End If

                ' The same two emails are also compared as Helpers.PAM.GenerateSHA512String
                ' results, with exact string equality.
                If requestEventType = Helpers.PAM.RequestEventTypes.VerifiedEmail AndAlso Not Helpers.PAM.GenerateSHA512String(EventInfo.RequestorEmail).Equals(Helpers.PAM.GenerateSHA512String(PAMRequest.t.RequestorEmail)) Then

                    If requestEventType = Helpers.PAM.RequestEventTypes.VerifiedEmail Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestHash not valid for request."))
                    End If
                End If

                'create notifications about the pending PAM request
                'peak requestor role
                Dim RequestorRoleId As Integer
                ' The role id is needed only to choose the notification recipients. If the role
                ' name is not found, ApplicationError is thrown before anything is saved.
                ' SingleOrDefault throws if the name matches more than one row.
                Dim DR As CustomAuthenticationRole = db.CustomAuthenticationRoles.AsNoTracking.Where(Function(f) f.RoleName = "BradeZaPAMRequestor").SingleOrDefault
                If DR Is Nothing Then
                    Throw New WebApi.ApplicationError("An unexpected error has occurred. An action is required to resolve the issue. If the problem persists please contact your administrator.", True)
                Else
                    RequestorRoleId = DR.CustomAuthenticationRoleId
                End If

                ' The event time is the server's UTC now, not a value sent by the client, and the
                ' request id comes from the route.
                Dim PAMRequestEventDR = New PAMRequestEvent
                PAMRequestEventDR.EventBy = EventInfo.EventBy
                PAMRequestEventDR.EventByIP = EventInfo.EventByIP
                PAMRequestEventDR.EventDateTime = DateTime.UtcNow
                PAMRequestEventDR.PAMRequestId = RequestId
                PAMRequestEventDR.EventTypeId = requestEventType

                ' This list covers all five types accepted at the top, so notes are always copied.
                ' For VerifiedEmail the notes hold the verification code that is later put into
                ' the requestor's email.
                Select Case requestEventType
                    Case Helpers.PAM.RequestEventTypes.Approved, _
                        Helpers.PAM.RequestEventTypes.Pending, _
                        Helpers.PAM.RequestEventTypes.Denied, _
                        Helpers.PAM.RequestEventTypes.Cancelled, _
                        Helpers.PAM.RequestEventTypes.VerifiedEmail
                        PAMRequestEventDR.EventNotes = EventInfo.EventNotes
                End Select

                'Notifications
                'create notifications about the pending PAM request
                Dim MessageHistory = New System.Collections.Generic.List(Of MessageHistory)

                Select Case requestEventType
                    Case Helpers.PAM.RequestEventTypes.Pending
                        'RequestorEmail has been verified notify PAM admin of the new PAM request
                        Try
                            Dim ToList As New List(Of String)
                            ' Recipients are the partner's notification entries for a fixed event
                            ' type id and the requestor role. Each address is trimmed and added
                            ' once, compared ignoring case, so an address repeated with different
                            ' case or surrounding spaces gives one recipient.
                            For Each NA In People.Notifications.GetNotificationsByEventTypeIdAndRoleId(PartnerId, 3, RequestorRoleId)
                                If NA.Emails IsNot Nothing Then
                                    For Each e In NA.Emails
                                        If Not (ToList.Contains(e.Trim, StringComparer.OrdinalIgnoreCase)) Then
                                            ToList.Add(e.Trim)
                                        End If
                                    Next
                                End If
                            Next
                            ' No mail is built when there are no recipients. Any failure in this
                            ' block is logged and swallowed, so the event is still saved. A
                            ' history entry is added only after Send returns.
                            If ToList.Count > 0 Then
                                Using m = New System.Net.Mail.MailMessage
                                m.From = New System.Net.Mail.MailAddress("info@activation.example", "BradeZa DCS")
                                For Each t In ToList
                                    m.To.Add(t)
                                Next
                                m.Subject = "Notice: BradeZa DCS PAM new request"
                                ' The body is HTML built from the stored request fields plus the
                                ' partner code, with line breaks as br tags.
                                m.Body = "PAM request from: " & PAMRequest.t.RequestedBy & "<br>"
                                m.Body = m.Body & "PAM request type: " & PAMRequest.t.RequestTypeId.ToString & "<br>"
                                m.Body = m.Body & "Partner: " & Utilities.GetPartnerCode(PAMRequest.t.PartnerId) & "<br>"
                                m.Body = m.Body & "Log on to BradeZa DCS for full details and to process the request."

                                m.IsBodyHtml = True
                                ' The parameterless SmtpClient takes its host and settings from
                                ' the application configuration.
                                Using SMTPClient = New System.Net.Mail.SmtpClient
                                SMTPClient.Send(m)
                                End Using
                                MessageHistory.Add(New MessageHistory(PartnerId, m.To.ToString, m.Subject, m.Body))
                                End Using
                            End If
                        Catch ex As Exception
                            GlobalExceptionLogger.LogManual(ex)
                        End Try
                End Select

                'save status event
                db.PAMRequestEvents.Add(PAMRequestEventDR)
                ' The event is saved here, before the verification mail and the account creation,
                ' so a failure after this point leaves this event stored.
                db.SaveChanges()
                ' The collected notifications are handed to the data layer together with a new
                ' encryptionHelper, and only when at least one mail was sent.
                If MessageHistory.Any Then
                    Dim E As New encryptionHelper
                    Think.Dal.EF.TrUseMessageHistory(MessageHistory, E)
                End If

                'generate email on verified email
                Select Case requestEventType
                    Case Helpers.PAM.RequestEventTypes.VerifiedEmail
                        ' The verification mail is sent after the save. Errors are logged and not
                        ' returned, so the caller gets OK even when no mail went out. Only the two
                        ' known request types fill in sender, recipient, subject and body. In
                        ' both, the code is the EventNotes sent with this event.
                        Try
                            Using m = New System.Net.Mail.MailMessage
                            Select Case PAMRequest.t.RequestTypeId
                                Case Helpers.PAM.RequestTypes.CWMS
                                    m.From = New System.Net.Mail.MailAddress("info@activation.example", "Connectwise Management System")
                                    m.To.Add(EventInfo.RequestorEmail)
                                    m.Subject = "Verification code for request to activate a Connectwise Management System user"
                                    m.Body = "BradeZa DCS has received a request to activate a Connectwise Management System user account with this email address. Please follow the steps below to complete this process. <br>"
                                    m.Body = m.Body & "1) If you did not request a Connectwise Management System user, delete this message. <br>"
                                    m.Body = m.Body & "2) Contact your Connectwise Management System administrator to verify this request.  If your administrator had requested this code, have them out the code below in the activation page. <br>"
                                    m.Body = m.Body & "3) Go to https://activation.example/Activate. On the Request Activation page, enter the code below and click submit. You will be notified if the code is successfully received. <br>"
                                    m.Body = m.Body & " If the `Activate` link does not work, copy the URL and paste it into your Internet browser. <br>"
                                    m.Body = m.Body & "4) If you receive a successful notification you will receive a second email within 15 minutes with instructions on completing the process for activating your Connectwise Management System user account. <br>"
                                    m.Body = m.Body & "5) If you receive a successful notification, your request has been submitted.  Your Connectwise Management System administrator will be notified once you activate your account. Follow the steps in the subsequent email to complete the process. <br>"
                                    m.Body = m.Body & "If you do not activation your user area within 14 days of receiving the following email and subsequently activating your account, you'll need to request access again using https://activation.example/PAM.<br>"
                                    m.Body = m.Body & "<br>"
                                    m.Body = m.Body & "Verification code: " & EventInfo.EventNotes & "<br>"
                                    m.Body = m.Body & "<br>"
                                    m.IsBodyHtml = True
                                Case Helpers.PAM.RequestTypes.Deployment
                                    m.From = New System.Net.Mail.MailAddress("info@activation.example", "BradeZa DCS Database Center Administration")
                                    m.To.Add(EventInfo.RequestorEmail)
                                    m.Subject = "Verification code for PAM request to activate an BradeZa DCS user."
                                    m.Body = "BradeZa DCS has received a request to activate an BradeZa DCS user account with this email address.  Please follow the steps below to complete this process. <br>"
                                    m.Body = m.Body & "1) If you did not request an BradeZa DCS user, delete this message. <br>"
                                    m.Body = m.Body & "2) Contact your BradeZa DCS administrator to verify this request.  If your administrator had requested this code, have them out the code below in the activation page. <br>"
                                    m.Body = m.Body & "3) Go to https://activation.example/Activate. On the Request Activation page, enter the code below and click submit. You will be notified if the code is successfully received. <br>"
                                    m.Body = m.Body & "If the `Activate` link does not work, copy the URL and paste it into your Internet browser. <br>"
                                    m.Body = m.Body & "4) If you receive a successful notification you will receive a second email within 15 minutes with instructions on completing the process for activating your BradeZa DCS user account. <br>"
                                    m.Body = m.Body & "5) If you receive a successful notification, your request has been submitted.  Your BradeZa DCS administrator will be notified once you activate your account. Follow the steps in the subsequent email to complete the process. <br>"
                                    m.Body = m.Body & "If you do not activation your user area within 14 days of receiving the following email and subsequently activating your account, you'll need to request access again using https://activation.example/PAM.<br>"
                                    m.Body = m.Body & "<br>"
                                    m.Body = m.Body & "Verification code: " & EventInfo.EventNotes & "<br>"
                                    m.Body = m.Body & "<br>"
                                    m.IsBodyHtml = True
                            End Select
                            Using SMTPClient = New System.Net.Mail.SmtpClient
                            SMTPClient.Send(m)
                            End Using
                            End Using
                        Catch ex As Exception
                            GlobalExceptionLogger.LogManual(ex)
                        End Try
                End Select
                ' This check uses the events loaded before this post, so the event just saved does
                ' not count as the latest. Approved creates an account only when the previous
                ' latest event was Pending; otherwise the response names the current state.
                Select Case requestEventType
                    Case Helpers.PAM.RequestEventTypes.Approved
                        If PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId = Helpers.PAM.RequestEventTypes.Pending Then
                            ' The same event object is retagged AccountCreated, and later gets the
                            ' user name, before the final SaveChanges.
                            PAMRequestEventDR.EventTypeId = Helpers.PAM.RequestEventTypes.AccountCreated
                            'create the user account
                            Dim u As IdentityUser
                            Select Case PAMRequest.t.RequestTypeId
                                Case Helpers.PAM.RequestTypes.CWMS
                                    ' The base name is the first 12 characters of
                                    ' Helpers.PAM.GenerateSHA512String over a new GUID, so each
                                    ' call gives a fresh name. CWMS becomes base@partner code with
                                    ' lockout on. Deployment becomes the base name with a fixed
                                    ' mail domain.
                                    u = CWMSAdmin(Helpers.PAM.GenerateSHA512String(Guid.NewGuid.ToString).Substring(0, 12), True, PAMRequest.t.PartnerId)
                                Case Helpers.PAM.RequestTypes.Deployment
                                    u = DCAdmin(Helpers.PAM.GenerateSHA512String(Guid.NewGuid.ToString).Substring(0, 12))
                            End Select

                            ' The loop repeats while any AspNetUsers row already has the
                            ' candidate's email. Each retry makes a new random base and appends
                            ' the attempt number i, so the first retry ends in "0" and the second
                            ' in "1". The IdentityUser built here is not saved in this method;
                            ' only its UserName is used later.
                            Dim i = 0
                            Dim DuplicateEmail As Boolean
                            Do
                                ' The connection is opened explicitly when it is Closed or Broken,
                                ' so the duplicate query runs on an open connection on every pass.
                                Select Case db.Database.Connection.State
                                    Case ConnectionState.Closed, ConnectionState.Broken
                                        db.Database.Connection.Open()
                                End Select
                                DuplicateEmail = False
                                If u IsNot Nothing Then
                                    If db.AspNetUsers.Where(Function(f) f.Email = u.Email).Any Then
                                        DuplicateEmail = True
                                        'assume the domain name and check to see if it exists.  If so auto increment the user name until it does not exist.
                                        Select Case PAMRequest.t.RequestTypeId
                                            Case Helpers.PAM.RequestTypes.CWMS
                                                u = CWMSAdmin(Helpers.PAM.GenerateSHA512String(Guid.NewGuid.ToString).Substring(0, 12), True, PAMRequest.t.PartnerId, i)
                                            Case Helpers.PAM.RequestTypes.Deployment
                                                u = DCAdmin(Helpers.PAM.GenerateSHA512String(Guid.NewGuid.ToString).Substring(0, 12), i)
                                        End Select
                                        i = i + 1
                                    End If
                                End If
                            Loop While DuplicateEmail

                            'create the azure ad account
                            Dim Exception_ As Exception
                            ' Only deployments create a directory account here, because the CWMS
                            ' branch is empty. The account name is the random user name at the
                            ' data center's domain, in lower case.
                            Try
                                If u IsNot Nothing Then

                                    Select Case PAMRequest.t.RequestTypeId
                                        Case Helpers.PAM.RequestTypes.CWMS
                                        Case Helpers.PAM.RequestTypes.Deployment
                                            'create the azure user in the data center array
                                            Dim DC = Helpers.DataCenter.GetDataCenter(Helpers.DataCenter.GetDataCenterCode(PAMRequest.t.DataCenterId))
                                            Dim accountName = u.UserName & "@" & DC.Domain.ToLower

                                            ' The data center's DirectoryType string picks the
                                            ' path: "ActiveDirectory" goes through the per-center
                                            ' web service, and "AADDS" goes through a Microsoft
                                            ' Graph token. Any other value creates no account but
                                            ' still records the user name.
                                            Select Case DC.DirectoryType
                                                Case "ActiveDirectory"

                                                    Try
                                                        ' The web service client and auth token are both
                                                        ' chosen per data center. PostTechUser returning
                                                        ' False becomes 400. Exceptions are logged and also
                                                        ' become 400.
                                                        Dim CWS = QuadaRixWS.CWManager2(DC.DataCenterCode)
                                                        Dim b As Boolean = CWS.PostTechUser(QuadaRixWS.GetAuthToken2(DC.DataCenterCode), accountName, EventInfo.AccountPassword)
                                                        CWS.Close()
                                                        If Not b Then
                                                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                                        End If
                                                    Catch ex As Exception
                                                        Exception_ = ex
                                                        GlobalExceptionLogger.LogManual(Exception_)
                                                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                                    End Try
                                                Case "AADDS"
                                                    Try
                                                        Dim AAD = New Helpers.AzureAuthenticate()
                                                        ' The Graph token is fetched for this data center,
                                                        ' and all the user and group calls below use it.
                                                        Dim token = AAD.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Graph, DC.DataCenterCode)

                                                        Dim AzureRM = New AzureRM()

                                                        'Split the email address by @ and use the first element.
                                                        Dim username As String = accountName.Split("@")(0)

                                                        'Add a user to Azure AD
                                                        Dim AADGroupList = AzureRM.GetGroup(token, "AAD DC Administrators").Result


                                                        Dim AADDCClientAdminGroupList = AzureRM.GetGroup(token, "ClientDHPAccess").Result

                                                        ' An existing user only gets the new password
                                                        ' through UpdateUser. A new user is created with the
                                                        ' local part as its name and added to both groups.
                                                        ' These calls block on Result or
                                                        ' GetAwaiter().GetResult(), and GetResult rethrows
                                                        ' the original exception rather than an
                                                        ' AggregateException.
                                                        Dim CheckUser = AzureRM.GetUser(token, accountName).Result
                                                        Dim userId As String

                                                        If CheckUser Is Nothing Then
                                                            userId = AzureRM.CreateUser(token, username, accountName, EventInfo.AccountPassword).Result
                                                            AzureRM.AddMemberToGroup(token, AADGroupList.value.Single.id, userId).GetAwaiter.GetResult()
                                                            AzureRM.AddMemberToGroup(token, AADDCClientAdminGroupList.value.Single.id, userId).GetAwaiter.GetResult()
                                                        Else
                                                            AzureRM.UpdateUser(token, accountName, EventInfo.AccountPassword).GetAwaiter.GetResult()
                                                        End If


                                                        'add the user to the group
                                                        Try
                                                            AzureRM.AddMemberToGroup(token, AADGroupList.value.Single.id, CheckUser.id).GetAwaiter.GetResult()
                                                        Catch ex As Exception

                                                        End Try

                                                        Try
                                                            AzureRM.AddMemberToGroup(token, AADDCClientAdminGroupList.value.Single.id, CheckUser.id).GetAwaiter.GetResult()
                                                        Catch ex As Exception

                                                        End Try
                                                    Catch ex As Exception
                                                        Exception_ = ex
                                                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                                    End Try
                                            End Select

                                    End Select

                                End If
                            Catch ex As Exception
                                Exception_ = ex
                                GlobalExceptionLogger.LogManual(Exception_)
                                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                            End Try

                            ' The user name stored on the event is the random name without the
                            ' data center domain.
                            PAMRequestEventDR.Username = u.UserName
                        Else
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The state of the PAM request is not valid. Current state is: " & PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last.EventTypeId.ToString))
                        End If
                End Select
                ' Only the AccountCreated outcome is added here. Other event types were already
                ' stored by the save that follows the notification step.
                If PAMRequestEventDR.EventTypeId = Helpers.PAM.RequestEventTypes.AccountCreated Then db.PAMRequestEvents.Add(PAMRequestEventDR)
                db.SaveChanges()
            End Using
            ' Success returns 200 with no body. Mail failures do not change this.
            Return Request.CreateResponse(HttpStatusCode.OK)
        End Function
        ''' <summary>
        ''' The step where the requestor finishes activation. It checks the link hash and the mailed
        ''' code, creates the account or resets its password with the chosen password, logs an
        ''' Activated event and deletes the activation row. It uses custom-auth and admin/read-write
        ''' filters instead of the partner token, so the request is found by id alone.
        ''' </summary>
        <WebApi.ActionFilters.AuthorizationRequiredCustomAuth>
        <WebApi.ActionFilters.AdminRoleAccess>
        <WebApi.ActionFilters.ReadWriteAccess()>
        <Route("Activate")>
        Public Async Function PutRequestActivation(<FromUri()> ByVal RequestId As Integer, <FromUri()> ByVal RequestHash As String, <FromBody()> ByVal RequestActivationInfo As Models.PAM.RequestActivationInfo) As Task(Of HttpResponseMessage)
            Using db As New RalmeVanDbContext
                'validate event
                If String.IsNullOrWhiteSpace(RequestActivationInfo.ActivatedByIp) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ActivatedByIp is required."))
                End If
                If String.IsNullOrWhiteSpace(RequestActivationInfo.ActivationCode) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ActivationCode is required."))
                End If
                If String.IsNullOrWhiteSpace(RequestActivationInfo.AccountPassword) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "AccountPassword is required."))
                Else
                    If RequestActivationInfo.AccountPassword.Length < 8 Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Password must be a minimum of 8 characters."))
                    End If
                End If

                Dim PAMRequest = (From t In db.PAMRequests.AsNoTracking()
                                  Where t.PAMRequestId = RequestId
                                  Select t, t.PAMRequestEvents).FirstOrDefault
                If PAMRequest Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "RequestId not found."))
                End If
                Dim e = PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Last
                ' RequestHash must equal the SHA-512 string of the latest event's EventBy,
                ' EventByIP, EventDateTime text, numeric type and request id, joined without
                ' separators. Any event added after the hash was issued changes the latest event
                ' and makes the link invalid.
                If RequestHash <> Helpers.PAM.GenerateSHA512String(e.EventBy & e.EventByIP & e.EventDateTime.ToString & CStr(e.EventTypeId) & CStr(e.PAMRequestId)) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The activation request is no longer valid."))
                End If

                'activation code
                Dim ActivationRequestDR = (From t In db.PAMActivationRequests
                                           Where t.PAMRequestId = RequestId And
                                           t.RequestHash = RequestHash).FirstOrDefault

                If ActivationRequestDR Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The activation request is no longer valid."))
                End If
                ' The row keeps only a hash of the code, so the code the user sends is hashed the
                ' same way and the two hashes are compared.
                If Helpers.PAM.GenerateSHA512String(RequestActivationInfo.ActivationCode) <> ActivationRequestDR.CodeHash Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The verification code is not valid."))
                End If
                'check code expiration
                Dim timeSpan As TimeSpan = DateTime.UtcNow.Subtract(ActivationRequestDR.CodeExpiration)
                If timeSpan.TotalMinutes > 15 Then
                    db.PAMActivationRequests.Remove(ActivationRequestDR)
                    db.SaveChanges()
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Verification code has expired."))
                End If

                Dim username = ""
                Select Case PAMRequest.t.RequestTypeId
                    Case Helpers.PAM.RequestTypes.CWMS
                        ' The CWMS user name is the requestor email's local part in lower case,
                        ' then "@", then the partner code in lower case. For example, "Desk.One"
                        ' at partner code "AB1" gives "desk.one@ab1".
                        username = PAMRequest.t.RequestorEmail.Split("@"c).First.ToLower & "@" & Utilities.GetPartnerCode(PAMRequest.t.PartnerId.Value).ToLower
                        Using cwmsdb As New IdentityDbContext
                        Using UserManager As New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(cwmsdb))
                        UserManager.UserValidator = New UserValidator(Of IdentityUser)(UserManager) With
                            {
                                .AllowOnlyAlphanumericUserNames = False, 'Allow special characters
                                .RequireUniqueEmail = True
                            }
                        ' If that name is taken, a single "1" goes before the @, giving
                        ' "desk.one1@ab1". The new name is not checked again.
                        If UserManager.FindByName(username) IsNot Nothing Then
                            username = PAMRequest.t.RequestorEmail.Split("@"c).First.ToLower & "1" & "@" & Utilities.GetPartnerCode(PAMRequest.t.PartnerId.Value).ToLower
                        End If
                        End Using
                        End Using
                        Dim cwmsPartner As New Helpers.Partner
                        ' The account is created with lockout disabled. A False result becomes
                        ' 400.
                        If Not cwmsPartner.CreateCWMSAdmin(username, RequestActivationInfo.AccountPassword, False, PAMRequest.t.PartnerId.Value) Then
                            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                        End If
                    Case Helpers.PAM.RequestTypes.Deployment
                        Dim DC = Helpers.DataCenter.GetDataCenter(Helpers.DataCenter.GetDataCenterCode(PAMRequest.t.DataCenterId.Value))
                        ' The deployment user name is the email's local part in lower case at the
                        ' data center's domain, and the directory type decides how the account is
                        ' made.
                        username = PAMRequest.t.RequestorEmail.Split("@"c).First.ToLower & "@" & DC.Domain.ToLower

                        Dim DirectoryType = DC.DirectoryType

                        Select Case DirectoryType
                            Case "ActiveDirectory"
                                ' CWS is declared outside Try so the catch can Abort a client that
                                ' failed during the call. The null-conditional call skips Abort
                                ' when creating the client itself failed.
                                Dim CWS As QuadaRix.QuadaRixSoapClient = Nothing
                                Try
                                    CWS = QuadaRixWS.CWManager2(DC.DataCenterCode)
                                    Dim b As Boolean = CWS.PostTechUser(QuadaRixWS.GetAuthToken2(DC.DataCenterCode), username, RequestActivationInfo.AccountPassword)
                                    CWS.Close()
                                    If Not b Then
                                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                    End If
                                Catch ex As Exception
                                    CWS?.Abort()
                                    GlobalExceptionLogger.LogManual(ex)
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                End Try
                            Case "AADDS"
                                Try
                                    Dim AAD = New Helpers.AzureAuthenticate()
                                    Dim token = AAD.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Graph, DC.DataCenterCode)

                                    Dim AzureRM = New AzureRM()

                                    ' This is the same Graph flow as in approval, but awaited. An
                                    ' existing user gets its password reset with an extra True
                                    ' argument, and then group additions whose failures are
                                    ' ignored. Any other failure becomes 400 without being logged.
                                    Dim AADGroupList = Await AzureRM.GetGroup(token, "AAD DC Administrators")

                                    Dim AADDCClientAdminGroupList = Await AzureRM.GetGroup(token, "ClientDHPAccess")

                                    Dim CheckUser = Await AzureRM.GetUser(token, username)
                                    Dim userId As String

                                    If CheckUser Is Nothing Then
                                        'Add a user to Azure AD
                                        userId = Await AzureRM.CreateUser(token, username.Split("@"c).First, username, RequestActivationInfo.AccountPassword)
                                        Await AzureRM.AddMemberToGroup(token, AADGroupList.value.Single.id, userId)
                                        Await AzureRM.AddMemberToGroup(token, AADDCClientAdminGroupList.value.Single.id, userId)
                                    Else
                                        Await AzureRM.UpdateUser(token, username, RequestActivationInfo.AccountPassword, True)

                                        'add the user to the group
                                        Try
                                            Await AzureRM.AddMemberToGroup(token, AADGroupList.value.Single.id, CheckUser.id)
                                            Await AzureRM.AddMemberToGroup(token, AADDCClientAdminGroupList.value.Single.id, CheckUser.id)
                                        Catch ex As Exception

                                        End Try
                                    End If

                                Catch ex As Exception
                                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Unable to activate the request, error creating user account."))
                                End Try
                        End Select
                End Select

                'log an event for PAMCodeHash/Username activation
                Dim activatedEvent = New PAMRequestEvent
                ' The Activated event is recorded under the requestor's email, with the IP taken
                ' from the body.
                activatedEvent.EventBy = PAMRequest.t.RequestorEmail
                activatedEvent.EventByIP = RequestActivationInfo.ActivatedByIp
                activatedEvent.EventDateTime = DateTime.UtcNow
                activatedEvent.EventTypeId = Helpers.PAM.RequestEventTypes.Activated
                activatedEvent.Username = username
                Dim durationDays = PAMRequest.t.DurationDays
                ' Expiry counts from the latest Approved event, not from activation. Approved on
                ' day 1 at 09:00 UTC with 5 days expires on day 6 at 09:00. Activated on day 2 at
                ' 12:30, the notes say 3 days, 20 hours, 30 minutes.
                Dim activationDateTime = PAMRequest.PAMRequestEvents.OrderBy(Function(f) f.PAMRequestEventId).Where(Function(f) f.EventTypeId = Helpers.PAM.RequestEventTypes.Approved).OrderBy(Function(f) f.PAMRequestEventId).Last.EventDateTime
                Dim expirationDate = activationDateTime.AddDays(durationDays)
                Dim remainingTime As TimeSpan = expirationDate.Subtract(DateTime.UtcNow)
                ' CStr formats the expiry date with the current culture, and the remaining time is
                ' split into whole days, hours and minutes.
                activatedEvent.EventNotes = "User account " & username & " expires on UTC " & CStr(activationDateTime.AddDays(durationDays)) & " in " & CStr(remainingTime.Days) & " days, " & CStr(remainingTime.Hours) & " hours, " & CStr(remainingTime.Minutes) & " minutes"
                activatedEvent.PAMRequestId = PAMRequest.t.PAMRequestId
                db.PAMRequestEvents.Add(activatedEvent)
                ' The event is saved before the activation row is removed, in two separate saves.
                ' Once the row is gone, neither the code nor the hash can be used again.
                db.SaveChanges()
                db.PAMActivationRequests.Remove(ActivationRequestDR)
                db.SaveChanges()

                ' The final user name, including any "1" suffix, is returned in the response body.
                Return Request.CreateResponse(HttpStatusCode.OK, username)
            End Using
        End Function

        ''' <summary>
        ''' The (unsaved) CWMS administrator for an approved request: Name, then the attempt number
        ''' when given, at the partner's code; the user name is also its e-mail.
        ''' </summary>
        Private Function CWMSAdmin(Name As String, LockoutEnabled As Boolean, PartnerId As Integer?, Optional Attempt As Integer = -1) As IdentityUser
            ' The default Attempt of -1 adds no digit. Name "k3" with Attempt 2 and partner code
            ' "AB" gives "k32@ab". The same value is used as both UserName and Email, which is
            ' what the duplicate loop checks.
            Dim userName = Name & If(Attempt >= 0, Attempt.ToString, "") & "@" & Utilities.GetPartnerCode(PartnerId.Value).ToLower
            Return New IdentityUser With {.UserName = userName, .Email = userName, .LockoutEnabled = LockoutEnabled}
        End Function

        ''' <summary>
        ''' The (unsaved) data center technician for an approved deployment request; the caller adds
        ''' the data center's domain to the user name.
        ''' </summary>
        Private Function DCAdmin(Name As String, Optional Attempt As Integer = -1) As IdentityUser
            ' The same Attempt suffix rule applies. Email is the user name plus a fixed domain,
            ' and that value is what the duplicate loop compares against AspNetUsers. Lockout is
            ' always enabled.
            Dim userName = Name & If(Attempt >= 0, Attempt.ToString, "")
            Return New IdentityUser With {.UserName = userName, .Email = userName & "@pam.tech", .LockoutEnabled = True}
        End Function
    End Class

End Namespace
