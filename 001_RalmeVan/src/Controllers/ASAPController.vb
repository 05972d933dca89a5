#Region " Imports "

Imports System.Net
Imports System.Net.Http
Imports RalmeVan.WebApi.ActionFilters
Imports System.Web.Http
Imports RalmeVan.QuadaRix
Imports RalmeVan.Data
Imports System.Web.Http.Description
Imports RalmeVan.ASAP
Imports RalmeVan.authServices

#End Region

Namespace Controllers

    ''' <summary>
    ''' Web API controller for partner-scoped script activities, a script repository, activity event
    ''' history and fixed option lists. Most actions first resolve the caller's partner id from the
    ''' Token header through TokenServices and then return only rows or activities tied to that
    ''' partner. Repository actions also include scripts owned by the partner id in the
    ''' GlobalScriptsRepositoryPartnerID app setting, copying each entity into a
    ''' RepositoryScriptReadOnlyInfo whose global flag comes from that comparison. The event actions
    ''' first confirm in the local database that the activity belongs to the partner, then query a
    ''' remote client built for the activity's data center, which must be closed after use or
    ''' aborted on failure.
    ''' </summary>
    <RoutePrefix("ASAP")>
    <AuthorizationRequired>
    <MasterPartnerAccess>
    Public Class ASAPController
        Inherits ApiController

        <Route("{ASAPActivityId}")>
        Public Function GetScriptActivity(<FromUri>
                                          ASAPActivityId As Integer
                                          ) As ASAP.Activity
            ' GetValues throws when the Token header is absent, and Single throws when it is sent
            ' more than once, so both happen before any data access.
            Dim tokenServices As New TokenServices
            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            ' An empty data center and the requested id are passed, and the result is expected to
            ' hold zero activities or exactly one.
            Dim l = Utilities._ASAP.GetASAPActivities(_partnerId, "", ASAPActivityId)
            If l.Count = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPActivityId " & ASAPActivityId.ToString & " does not exist."))
            Else
                ' Single throws if the lookup ever returns more than one activity for the id,
                ' rather than picking one.
                Return l.Single
            End If

        End Function

        <Route("")>
        Public Function GetAllScriptActivities(Optional DataCenter As String = "") As List(Of ASAP.Activity)
            Dim tokenServices As New TokenServices
            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Dim l As New List(Of ASAP.Activity)

            ' A blank or missing DataCenter means every data center configured for this partner is
            ' queried and the results are combined into one list.
            If String.IsNullOrWhiteSpace(DataCenter) Then
                'add scripts from this partner's CWAutomate Schedular databases
                Using DB As New RalmeVanDbContext
                    ' The query is deferred and runs inside the Using block; a partner with no
                    ' configured data centers gets an empty list, not an error.
                    Dim lCWAutomateDatacenters = From t As cwbradeza_ResellerConfiguredDataCenter In DB.cwbradeza_ResellerConfiguredDataCenter
                                Where t.ResellerID = _partnerId

                    For Each cwDataCenter In lCWAutomateDatacenters
                        ' 0 is passed in place of an activity id, and each data center's results
                        ' are appended in the order the rows come back.
                        l.AddRange(Utilities._ASAP.GetASAPActivities(_partnerId, cwDataCenter.DataCenterCode, 0))
                    Next
                End Using
            Else
                ' An explicitly named data center must pass the partner check, and a failure
                ' returns 404 rather than an empty list.
                If Validators.Partner.isValidPartnerDataCenter(_partnerId, DataCenter) = False Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested data center is not valid."))
                End If
                l.AddRange(Utilities._ASAP.GetASAPActivities(_partnerId, DataCenter, 0))
            End If

            Return l

        End Function

        <Route("Repository")>
        Public Function GETScripts() As List(Of RepositoryScriptReadOnlyInfo)

            Dim tokenServices As New TokenServices

            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim lReturn As New List(Of RepositoryScriptReadOnlyInfo)
            ' Convert.ToInt32 returns 0 when the setting is missing and throws on a non-numeric
            ' value; the resulting id is then treated as the global repository owner.
            Dim _globalRepositoryPartnerID = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings.Item("GlobalScriptsRepositoryPartnerID"))

            'return all scripts from this partner and global
            'repository scripts
            Using DB As New RalmeVanDbContext
                ' Returns the caller's own scripts plus every global repository script, merged
                ' into one list sorted by Name; AsNoTracking is used because the rows are only
                ' read.
                Dim l = (From t In DB.ASAPRepositoryScripts.AsNoTracking
                         Where t.PartnerId = _partnerId _
                         Or t.PartnerId = _globalRepositoryPartnerID
                         Order By t.Name).ToList
                For Each s In l
                    Dim s1 As New RepositoryScriptReadOnlyInfo
                    s1.Arguments = s.Arguments
                    s1.ASAPScriptId = s.ASAPRepositoryScriptId
                    s1.CreatedBy = s.CreatedBy
                    s1.CreatedDateTime = s.CreatedDateTime
                    s1.ExecuteWith = s.ExecuteWith
                    s1.Name = s.Name
                    s1.Script = s.Script
                    s1.ScriptFileName = s.ScriptFileName
                    s1.UpdatedBy = s.UpdatedBy
                    s1.UpdatedDateTime = s.UpdatedDateTime
                    s1.DocumentationURL = s.DocumentationURL
                    ' The flag depends only on the owner id, so if the caller is itself the global
                    ' repository partner, all of its scripts are marked global.
                    If s.PartnerId = _globalRepositoryPartnerID Then
                        s1.IsGlobalRepositoryScript = True
                    Else
                        s1.IsGlobalRepositoryScript = False
                    End If

                    lReturn.Add(s1)
                Next
            End Using

            Return lReturn

        End Function

        <Route("Repository/{ASAPScriptId}")>
        Public Function GETScript(<FromUri>
                                  ASAPScriptId As Integer
                                  ) As RepositoryScriptReadOnlyInfo

            Dim tokenServices As New TokenServices
            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim _globalRepositoryPartnerID = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings.Item("GlobalScriptsRepositoryPartnerID"))

            Using DB As New RalmeVanDbContext
                ' A script that does not exist and a script owned by another partner both yield
                ' Nothing here, so both cases return the same 404.
                Dim t = DB.ASAPRepositoryScripts.
                        Where(Function(s) (s.PartnerId = _partnerId Or s.PartnerId = _globalRepositoryPartnerID) And s.ASAPRepositoryScriptId = ASAPScriptId).FirstOrDefault
                If t Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPScriptId " & ASAPScriptId.ToString & " not found."))
                End If
                Dim s1 As New RepositoryScriptReadOnlyInfo
                s1.Arguments = t.Arguments
                s1.ASAPScriptId = t.ASAPRepositoryScriptId
                s1.CreatedBy = t.CreatedBy
                s1.CreatedDateTime = t.CreatedDateTime
                s1.ExecuteWith = t.ExecuteWith
                s1.Name = t.Name
                s1.Script = t.Script
                s1.ScriptFileName = t.ScriptFileName
                s1.UpdatedBy = t.UpdatedBy
                s1.UpdatedDateTime = t.UpdatedDateTime
                s1.DocumentationURL = t.DocumentationURL

                If t.PartnerId = _globalRepositoryPartnerID Then
                    s1.IsGlobalRepositoryScript = True
                Else
                    s1.IsGlobalRepositoryScript = False
                End If
                Return s1
            End Using
        End Function

        ''' <summary>
        ''' ReadWriteAccess appears only on this action, which is the one action here that writes to
        ''' the database.
        ''' </summary>
        <ReadWriteAccess>
        <Route("Repository/Clone/{ASAPScriptId}/{Name}")>
        Public Function POSTCloneScript(<FromUri>
                                        ASAPScriptId As Integer,
                                        <FromUri>
                                        Name As String
                                       ) As RepositoryScriptReadOnlyInfo

            Dim tokenServices As New TokenServices

            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())
            Dim _globalRepositoryPartnerID = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings.Item("GlobalScriptsRepositoryPartnerID"))

            'return scripts from this partner and global scripts repository
            Using DB As New RalmeVanDbContext
                ' AsNoTracking matters here: the entity is detached, so the Add below marks it as
                ' a new row and SaveChanges inserts a copy instead of changing the source script.
                Dim t = DB.ASAPRepositoryScripts.AsNoTracking.
                        Where(Function(s) (s.PartnerId = _partnerId _
                                          Or s.PartnerId = _globalRepositoryPartnerID) _
                                          And s.ASAPRepositoryScriptId = ASAPScriptId).FirstOrDefault

                If t Is Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPScriptId " & ASAPScriptId.ToString & " not found."))
                End If

                'clone the selected script
                t.Name = Name
                ' Reassigning the owner makes the copy the caller's own script, even when the
                ' source came from the global repository.
                t.PartnerId = _partnerId
                DB.ASAPRepositoryScripts.Add(t)
                ' The response is built after SaveChanges, so ASAPScriptId is read from the entity
                ' as it stands after the insert; CreatedBy and CreatedDateTime are carried over
                ' from the source unchanged.
                DB.SaveChanges()

                Dim s1 As New RepositoryScriptReadOnlyInfo
                s1.Arguments = t.Arguments
                s1.ASAPScriptId = t.ASAPRepositoryScriptId
                s1.CreatedBy = t.CreatedBy
                s1.CreatedDateTime = t.CreatedDateTime
                s1.ExecuteWith = t.ExecuteWith
                s1.Name = t.Name
                s1.Script = t.Script
                s1.ScriptFileName = t.ScriptFileName
                s1.UpdatedBy = t.UpdatedBy
                s1.UpdatedDateTime = t.UpdatedDateTime
                s1.DocumentationURL = t.DocumentationURL
                ' Because PartnerId was just set to the caller, a clone is marked global only when
                ' the caller is the global repository partner.
                If t.PartnerId = _globalRepositoryPartnerID Then
                    s1.IsGlobalRepositoryScript = True
                Else
                    s1.IsGlobalRepositoryScript = False
                End If
                Return s1
            End Using
        End Function

        <Route("EventSchedulingOptions")>
        Public Function GETScriptEventSchedulingOptions() As List(Of String)
            Using DB As New RalmeVanDbContext
                Dim l1 As New List(Of String)
                ' All option names are returned, sorted by name, with no partner filter.
                Dim l = (From t In DB.ASAPEventSchedulingOptions
                         Order By t.Name).ToList
                For Each o In l
                    l1.Add(o.Name)
                Next
                Return l1
            End Using
        End Function

        <Route("ServerExecutionOptions")>
        Public Function GETScriptServerExecutionOptions() As List(Of String)
            Using DB As New RalmeVanDbContext
                Dim l1 As New List(Of String)
                Dim l = (From t In DB.ASAPServerExecutionOptions
                         Order By t.Name).ToList
                For Each o In l
                    ' Blank names and the "ServiceBoard" option are left out of the returned list.
                    If String.IsNullOrWhiteSpace(o.Name) = False And o.Name <> "ServiceBoard" Then
                        l1.Add(o.Name)
                    End If
                Next
                Return l1
            End Using

        End Function

        <Route("Events/{ASAPActivityId}")>
        Public Function GETASAPActivityEvents(<FromUri>
                                              ASAPActivityId As Integer,
                                              <FromUri>
                                              StartDateUTC As System.DateTime,
                                              <FromUri>
                                              EndDateUTC As System.DateTime
                                             ) As List(Of ASAPActivityEvent)

            Dim tokenServices As New TokenServices
            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using DB As New RalmeVanDbContext
                'make sure the resquested activity exists and belongs to this partner
                Dim l = (From t In DB.ASAPActivities
                         Where t.PartnerId = _partnerId And
                         t.ASAPActivityId = ASAPActivityId).ToList
                If l.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPActivityId " & ASAPActivityId.ToString & " not found."))
                End If

                ' The remote client and its auth token are both chosen by the data center stored
                ' on the activity, not by anything the caller sends.
                Dim quadaRix = QuadaRixWS.CWManager2(l.Single.DataCenter)
                Dim AuthToken = QuadaRixWS.GetAuthToken2(l.Single.DataCenter)
                ' When no auth token is obtained, the caller receives an empty event list rather
                ' than an error.
                If String.IsNullOrWhiteSpace(AuthToken) = False Then
                    Dim lEvents = quadaRix.GetASAPActivityEvents(AuthToken, l.Single.ASAPActivityId, StartDateUTC, EndDateUTC)
                    ' The client is closed on both branches before the result is returned.
                    quadaRix.Close()

                    Return lEvents.ToList
                Else
                    quadaRix.Close()
                    Return New List(Of ASAPActivityEvent)
                End If

            End Using

        End Function

        ''' <summary>
        ''' ASAPActivityId is not part of the route template, so it must be supplied in the query
        ''' string alongside the event id from the path.
        ''' </summary>
        <Route("EventDetails/{ASAPActivityEventId}")>
        Public Function GETASAPActivityEventDetails(<FromUri>
                                                    ASAPActivityId As Integer,
                                                    <FromUri>
                                                    ASAPActivityEventId As Integer
                                                   ) As List(Of ASAPActivityEventDetail)

            Dim tokenServices As New TokenServices
            Dim _partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using DB As New RalmeVanDbContext
                'make sure the resquested activity exists and belongs to this partner
                Dim l = (From t In DB.ASAPActivities
                         Where t.PartnerId = _partnerId And
                         t.ASAPActivityId = ASAPActivityId).ToList
                If l.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPActivityId " & ASAPActivityId.ToString & " not found."))
                End If

                Dim quadaRix = QuadaRixWS.CWManager2(l.Single.DataCenter)
                Dim AuthToken = QuadaRixWS.GetAuthToken2(l.Single.DataCenter)
                Dim lEventDetails As ASAPActivityEventDetail()
                Try
                    'make sure the requested event is one of this activity's events
                    If Not quadaRix.GetASAPActivityEvents(AuthToken, l.Single.ASAPActivityId, l.Single.CreatedDateTime, DateTime.UtcNow).Any(Function(e) e.ASAPActivityEventId = ASAPActivityEventId) Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ASAPActivityEventId " & ASAPActivityEventId.ToString & " not found."))
                    End If
                    lEventDetails = quadaRix.GetASAPActivityEventDetails(AuthToken, ASAPActivityEventId)
                    quadaRix.Close()
                Catch
                    ' Any failure in the Try block, including the 404 thrown above, aborts the
                    ' client instead of closing it; the bare Throw keeps the original exception
                    ' for the caller.
                    quadaRix.Abort()
                    Throw
                End Try

                ' lEventDetails is only reached after the Try block completes without an
                ' exception.
                Return lEventDetails.ToList

            End Using

        End Function

        ''' <summary>
        ''' The two schedule types are fixed in code and are not read from the database, so any new
        ''' type has to be added here.
        ''' </summary>
        <Route("ActivityScheduleTypes")>
        Public Function GETActivityScheduleTypes() As List(Of String)

            Dim l As New List(Of String)
            l.Add("Recurring")
            l.Add("SpecificDate")

            Return l

        End Function

        ''' <summary>
        ''' The recurrence types are returned in this fixed order, not sorted, and like the schedule
        ''' types they do not come from the database.
        ''' </summary>
        <Route("ActivityRecurringTypes")>
        Public Function GETActivityRecurringTypes() As List(Of String)

            Dim l As New List(Of String)
            l.Add("Daily")
            l.Add("Weekly")
            l.Add("Monthly")
            l.Add("Yearly")

            Return l

        End Function

    End Class

End Namespace
