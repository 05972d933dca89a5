' Stores and reads ASAP activity records, each method opening and disposing its own
' RalmeVanDbContext, so nothing is shared between calls. The two Post methods replace an
' activity's link rows (application services, clients, targeted servers). Each deletes every
' existing row for the activity id, then inserts one row per selected item and saves after each
' change. GetASAPActivities loads a partner's activities and maps each into an Activity, turning
' stored link ids back into lowercase codes.
Imports RalmeVan.ASAP
Imports RalmeVan.Data

Partial Public Class Utilities

    Partial Public Class _ASAP

        ''' <summary>
        ''' A null or empty list leaves that link set cleared. Each code must match exactly one row,
        ''' ignoring case, or Single throws. Because every SaveChanges commits on its own, rows
        ''' deleted or added before the throw stay saved. Application services are handled before
        ''' clients, so a failing service lookup leaves the client links untouched.
        ''' </summary>
        Public Shared Sub PostASAPActivityClientAndApplicationServices(ByVal ASAPActivityId As Integer, ByVal SelectedApplicationServicesList As List(Of String), ByVal SelectedClientsList As List(Of String))
            Using ndc As New RalmeVanDbContext()
                ' Deleting first makes the call a replacement rather than a merge. Posting the
                ' same list twice gives the same rows, not duplicates.
                ndc.ASAPActivityApplicationServices.RemoveRange(ndc.ASAPActivityApplicationServices.Where(Function(t) t.ASAPActivityId = ASAPActivityId))
                ndc.SaveChanges()

                If SelectedApplicationServicesList IsNot Nothing Then
                    ' A "*" anywhere in the list overrides the other entries and is stored as one
                    ' row with id -1. GetASAPActivities only turns that row back into a code if a
                    ' service row with id -1 exists.
                    If SelectedApplicationServicesList.Contains("*") Then
                        Dim AASA As New ASAPActivityApplicationService
                        AASA.ASAPActivityId = ASAPActivityId
                        AASA.ApplicationServiceId = -1
                        ndc.ASAPActivityApplicationServices.Add(AASA)
                        ndc.SaveChanges()
                    Else
                        For Each ApplicationServiceCode As String In SelectedApplicationServicesList
                            ' Duplicate codes in the list produce duplicate link rows, since each
                            ' entry is inserted separately.
                            Dim AppSvcId As Integer = ndc.ApplicationServices.Where(Function(t) t.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single.ApplicationServiceId
                            Dim AASA As New ASAPActivityApplicationService
                            AASA.ASAPActivityId = ASAPActivityId
                            AASA.ApplicationServiceId = AppSvcId
                            ndc.ASAPActivityApplicationServices.Add(AASA)
                            ndc.SaveChanges()
                        Next
                    End If
                End If

                ndc.ASAPActivityClients.RemoveRange(ndc.ASAPActivityClients.Where(Function(t) t.ASAPActivityId = ASAPActivityId))
                ndc.SaveChanges()

                If SelectedClientsList IsNot Nothing Then
                    ' The client wildcard follows the same rule: a single row with ClientId -1 and
                    ' no other entries.
                    If SelectedClientsList.Contains("*") Then
                        Dim AAC As New ASAPActivityClient
                        AAC.ASAPActivityId = ASAPActivityId
                        AAC.ClientId = -1
                        ndc.ASAPActivityClients.Add(AAC)
                        ndc.SaveChanges()
                    Else
                        For Each ClientCode As String In SelectedClientsList
                            ' Client codes are resolved to the ID of the matching
                            ' dradario_ResellerClients row. Zero or several matches throw, as with
                            ' services.
                            Dim cl As Integer = ndc.dradario_ResellerClients.Where(Function(t) t.ClientCode.Equals(ClientCode, StringComparison.InvariantCultureIgnoreCase)).Single.ID
                            Dim AAC As New ASAPActivityClient
                            AAC.ASAPActivityId = ASAPActivityId
                            AAC.ClientId = cl
                            ndc.ASAPActivityClients.Add(AAC)
                            ndc.SaveChanges()
                        Next
                    End If
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Server names are stored verbatim, with no lookup and no wildcard handling. A null list
        ''' only clears the existing rows.
        ''' </summary>
        Public Shared Sub PostASAPActivityTargetedServers(ByVal ASAPActivityId As Integer, ByVal TargetedServers As List(Of String))
            Using ndc As New RalmeVanDbContext()
                ndc.ASAPActivityTargetedServers.RemoveRange(ndc.ASAPActivityTargetedServers.Where(Function(t) t.ASAPActivityId = ASAPActivityId))
                ndc.SaveChanges()

                If TargetedServers IsNot Nothing Then
                    For Each targetedserver As String In TargetedServers
                        Dim AATS As New ASAPActivityTargetedServer
                        AATS.ASAPActivityId = ASAPActivityId
                        AATS.Server = targetedserver
                        ndc.ASAPActivityTargetedServers.Add(AATS)
                        ndc.SaveChanges()
                    Next
                End If
            End Using
        End Sub


        ''' <summary>
        ''' Rows must match PartnerId and also either the DataCenter (ignoring case) or
        ''' ASAPActivityId. For example, partner 5, data center "X" and id 12 returns partner 5's
        ''' activities in "X", plus activity 12 if it belongs to partner 5 in another data center.
        ''' </summary>
        Public Shared Function GetASAPActivities(ByVal PartnerId As Integer, ByVal DataCenter As String, Optional ByVal ASAPActivityId As Integer = 0) As List(Of Activity)
            Using ndc As New RalmeVanDbContext()
                Dim ReturnValue As New List(Of Activity)
                Dim CurrentData As List(Of ASAPActivity) = ndc.ASAPActivities.Where(Function(t) t.PartnerId = PartnerId And (t.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase) Or t.ASAPActivityId = ASAPActivityId)).ToList
                For Each _ASAPActivity As ASAPActivity In CurrentData
                    Dim ASID As New Activity
                    ' The schedule is built only when ScheduleType is not blank; otherwise
                    ' ActivitySchedule is not assigned here.
                    If Not String.IsNullOrWhiteSpace(_ASAPActivity.ScheduleType) Then
                        ASID.ActivitySchedule = New ActivitySchedule
                        ' Formatting to a short date string and parsing it back with CDate drops
                        ' the time of day. Both steps use the current culture's format.
                        If _ASAPActivity.ScheduleDate.HasValue Then ASID.ActivitySchedule.Date = CDate(_ASAPActivity.ScheduleDate.Value.ToShortDateString)
                        If _ASAPActivity.ScheduleRecurringOccursAt.HasValue Then ASID.ActivitySchedule.RecurringOccursAt = _ASAPActivity.ScheduleRecurringOccursAt
                        If _ASAPActivity.ScheduleRecurringOccursOn.HasValue Then ASID.ActivitySchedule.RecurringOccursOn = _ASAPActivity.ScheduleRecurringOccursOn
                        ASID.ActivitySchedule.RecurringType = _ASAPActivity.ScheduleRecurringType
                        If _ASAPActivity.ScheduleTime.HasValue Then ASID.ActivitySchedule.Time = _ASAPActivity.ScheduleTime
                        ASID.ActivitySchedule.Type = _ASAPActivity.ScheduleType
                    End If

                    ' A missing ApplicationId becomes 0. ApplicationName is set only when a
                    ' matching application row exists.
                    ASID.ApplicationId = _ASAPActivity.ApplicationId.GetValueOrDefault(0)
                    Dim applications As List(Of dradario_Applications) = ndc.dradario_Applications.Where(Function(t) t.id = ASID.ApplicationId).ToList
                    If applications.Count > 0 Then ASID.ApplicationName = applications.Single.Application
                    ASID.Arguments = _ASAPActivity.Arguments
                    ASID.ApplicationIconPath = _ASAPActivity.IconOrFolderPath
                    ASID.ASAPActivityId = _ASAPActivity.ASAPActivityId
                    ASID.CreatedBy = _ASAPActivity.CreatedBy
                    ASID.CreatedDateTime = _ASAPActivity.CreatedDateTime
                    ASID.DataCenter = _ASAPActivity.DataCenter
                    ASID.Description = _ASAPActivity.Description

                    ASID.Enabled = _ASAPActivity.Enabled


                    ' These navigation properties are read while the context is still open, which
                    ' is why the whole mapping runs inside the Using block.
                    ASID.EventSchedulingOption = _ASAPActivity.ASAPEventSchedulingOption.Name

                    ASID.Name = _ASAPActivity.Name
                    ASID.ASAPRepositoryScriptId = _ASAPActivity.ASAPRepositoryScriptId

                    ASID.ScriptFileName = _ASAPActivity.ASAPRepositoryScript.ScriptFileName

                    ASID.SelectedApplicationServices = New List(Of String)
                    ' Links to deleted services are skipped. Codes are lowercased, which still
                    ' matches on a later Post because lookups there ignore case.
                    For Each AppSvc As ASAPActivityApplicationService In _ASAPActivity.ASAPActivityApplicationServices
                        Dim appsvca As List(Of ApplicationService) = ndc.ApplicationServices.Where(Function(t) t.ApplicationServiceId = AppSvc.ApplicationServiceId And t.Deleted = False).ToList
                        If appsvca.Count > 0 Then ASID.SelectedApplicationServices.Add(appsvca.Single.ApplicationServiceCode.ToLower)
                    Next

                    ASID.SelectedClients = New List(Of String)
                    For Each CL As ASAPActivityClient In _ASAPActivity.ASAPActivityClients
                        ' Deleted clients are skipped the same way, and their codes are lowercased
                        ' too.
                        Dim clsa As List(Of dradario_ResellerClients) = ndc.dradario_ResellerClients.Where(Function(t) t.ID = CL.ClientId And t.Deleted = 0).ToList
                        If clsa.Count > 0 Then ASID.SelectedClients.Add(clsa.Single.ClientCode.ToLower)
                    Next

                    ASID.TargetedServers = New List(Of String)
                    For Each targetedserver As ASAPActivityTargetedServer In _ASAPActivity.ASAPActivityTargetedServers
                        ' Server names are copied exactly as stored, with no case change.
                        ASID.TargetedServers.Add(targetedserver.Server)
                    Next

                    ASID.ServerExecutionOption = _ASAPActivity.ASAPServerExecutionOption.Name

                    ASID.UpdatedBy = _ASAPActivity.UpdatedBy
                    ASID.UpdatedDateTime = _ASAPActivity.UpdatedDateTime

                    ReturnValue.Add(ASID)
                Next

                ' The list is fully built before the context is disposed, so callers can use it
                ' freely.
                Return ReturnValue
            End Using
        End Function

    End Class

End Class
