' Builds daily usage snapshots in the database, one for an application service and one for a
' client, and answers whether a client or application service still has pending changes. Each
' snapshot first saves an EntityCount row so that its generated EntityCountId exists, then adds
' EntityCountsApplication rows that point to it and saves again. The service snapshot adds group
' membership counts to the user count, takes server and resource figures from the QuadaRix web
' service when the data center's API version allows it, and folds the user totals of associated
' applications into the applications they point to. Both snapshot methods log failures instead of
' throwing them.
Imports System.Data.Entity
Imports RalmeVan.Data

Partial Public Class Utilities

    Public Shared Sub CreateApplicationServiceEntityCountRecord(applicationServiceId As Integer, applicationServiceCode As String, dataCenter As String)
        ' An exception anywhere in here is only logged. If it happens after the first SaveChanges,
        ' the EntityCount row stays saved without its application rows.
        Try
            Using db As New RalmeVanDbContext

                Dim entcount As New Data.EntityCount
                entcount.ApplicationServiceId = applicationServiceId
                ' The user rows are loaded only so they can be counted.
                Dim activeUsers As List(Of Data.ApplicationServiceUser) = db.ApplicationServiceUsers.AsNoTracking.Where(Function(t) t.ApplicationServiceId = applicationServiceId).ToList
                entcount.ActiveUsers = activeUsers.Count

                Dim appServiceGroups As IQueryable(Of Data.ApplicationServiceGroup) = db.ApplicationServiceGroups.AsNoTracking.Where(Function(t) t.ApplicationServiceId = applicationServiceId)
                ' Count runs its own query. Member counts are fetched only when the service has at
                ' least one group, so 5 direct users plus groups of 2 and 1 members give
                ' ActiveUsers = 8.
                If appServiceGroups.Count > 0 Then
                    Dim appServiceGroupCounts As QuadaRix.SecurityGroupsMemberCount() = GetGroupsMemberCounts(dataCenter, appServiceGroups)
                    For Each item In appServiceGroupCounts
                        entcount.ActiveUsers = entcount.ActiveUsers + item.memberCount
                    Next
                End If

                Try  'decided for now to not go ahead and kill app if this fails...

                    ' False selects the deployed version, not the current one.
                    Dim apiver = GetQuadaRixAPIVersionForDataCenter(db, dataCenter, False)
                    ' Only the part before the first dot is parsed, so "5.2" gives 5 and
                    ' qualifies. A non-digit makes Parse throw, which the catch below absorbs.
                    If Not apiver Is Nothing AndAlso Integer.Parse(apiver.Split("."c)(0)) >= 5 Then
                        'Pull live data abount resource usage...not supported api versions 4 and under as of 12/12/22...
                        Dim apiclient = QuadaRixWS.CWManager(applicationServiceCode)
                        ' returnVals is only read after the call succeeded, because a failed call
                        ' rethrows before the assignments.
                        Dim returnVals As QuadaRix.ClientResourceDataReturnValues
                        Try
                            returnVals = apiclient.ClientResourceData(QuadaRixWS.GetAuthToken(applicationServiceCode), applicationServiceCode)
                            apiclient.Close()
                        Catch
                            ' Abort replaces Close on failure. The rethrow reaches the catch
                            ' below, so the resource fields stay unset and the snapshot is still
                            ' saved.
                            apiclient.Abort()
                            Throw
                        End Try

                        entcount.TSDServers = returnVals.TSDServers
                        entcount.PowerUserServers = returnVals.PowerUserServers
                        entcount.DataServers = returnVals.DataServers
                        entcount.TotalServers = returnVals.TotalServers
                        entcount.TotalCPU = returnVals.TotalCPU
                        entcount.TotalRam = returnVals.TotalRam
                        entcount.TotalStorage = returnVals.TotalStorage
                        entcount.TotalStorageUsed = returnVals.TotalStorageUsed
                    End If
                Catch ex As Exception
                    GlobalExceptionLogger.LogManual(ex)
                End Try

                ' Stores the UTC date as a short date string, formatted by the current culture.
                entcount.ReportDate = Date.UtcNow.ToShortDateString
                db.EntityCounts.Add(entcount)
                ' Saving here lets Entity Framework fill in EntityCountId, which every child row
                ' below copies.
                db.SaveChanges()

                Dim applicationServiceApplications As List(Of ApplicationServiceApplication) = db.ApplicationServiceApplications.AsNoTracking.Where(
                        Function(t) t.ApplicationServiceId = applicationServiceId And t.UnInstalled = False).ToList

                Dim associatedAppCounts As New Dictionary(Of Integer, Integer)
                Dim entCountsApplications As List(Of EntityCountsApplication) = New List(Of EntityCountsApplication)
                For Each item In applicationServiceApplications
                    Dim entityCountsApplication As New EntityCountsApplication
                    entityCountsApplication.ApplicationId = item.ApplicationID
                    ' A missing association is stored as 0.
                    entityCountsApplication.AssociatedApplicationId = item.AssociatedApplicationServiceApplicationId.GetValueOrDefault(0)
                    entityCountsApplication.EntityCountId = entcount.EntityCountId
                    entityCountsApplication.ApplicationServiceApplicationId = item.ApplicationServiceApplicationId

                    ' These three application ids always get TotalUsers = 4, whatever the
                    ' service's user count is.
                    If item.ApplicationID = 29 Or item.ApplicationID = 530 Or item.ApplicationID = 271 Then
                        entityCountsApplication.TotalUsers = 4
                    Else
                        entityCountsApplication.TotalUsers = entcount.ActiveUsers
                    End If

                    ' Totals are keyed by the application id that GetApplicationId returns for the
                    ' associated row. Several rows pointing at the same application add up, so
                    ' totals of 8 and 4 give 12.
                    If item.AssociatedApplicationServiceApplicationId.GetValueOrDefault(0) <> 0 Then
                        Dim ApplicationId = GetApplicationId(item.AssociatedApplicationServiceApplicationId)
                        If associatedAppCounts.ContainsKey(ApplicationId) Then
                            associatedAppCounts(ApplicationId) += entityCountsApplication.TotalUsers
                        Else
                            associatedAppCounts.Add(ApplicationId, entityCountsApplication.TotalUsers)
                        End If
                    End If

                    entCountsApplications.Add(entityCountsApplication)
                Next

                ' This second pass runs only after every total is known. Each row whose
                ' ApplicationId matches a key gets the summed total added, so a row with 8 users
                ' that other rows associate to with 12 ends at 20. Rows that share that
                ' ApplicationId each receive the addition.
                For Each applicationUsers In entCountsApplications
                    Dim associatedAppUserCount As Integer
                    If associatedAppCounts.TryGetValue(applicationUsers.ApplicationId, associatedAppUserCount) Then
                        applicationUsers.TotalUsers += associatedAppUserCount
                    End If

                Next


                db.EntityCountsApplications.AddRange(entCountsApplications)

                ' Nothing is written for the applications until this second save.
                db.SaveChanges()
            End Using

        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Records one usage snapshot of the client's users plus one row per installed client
    ''' application. Any failure is logged and not rethrown.
    ''' </summary>
    Public Shared Sub CreateClientEntityCountRecord(clientId As Integer, companyCode As String, dataCenter As String)
        Try
            Using db As New RalmeVanDbContext
                ' Rows with Deleted = 0 are the active users, and the power and drive counts below
                ' are taken from the same list.
                Dim users = db.dradario_ClientUsers.AsNoTracking.Where(Function(t) t.ClientID = clientId And t.Deleted = 0).ToList
                Dim entcount As New Data.EntityCount With {.ClientId = clientId, .ActiveUsers = users.Count,
                    .PowerUsers = users.Where(Function(u) u.CWPowerUser = 1).Count, .MobileDriveUsers = users.Where(Function(u) u.CloudDrive = 1).Count,
                    .ReportDate = Date.UtcNow.ToShortDateString}
                ' Standard users are whatever is not a power user, so 10 active users with 3 power
                ' users give 7.
                entcount.StandardUsers = entcount.ActiveUsers - entcount.PowerUsers
                db.EntityCounts.Add(entcount)
                db.SaveChanges()
                ' Only versions with ApplicationUnInstalled = 0 get a row. Each row's TotalUsers
                ' comes from GetSubscriptionCount, which opens its own context while this one
                ' stays open.
                For Each app In db.dradario_ClientApplicationVersions.AsNoTracking.Where(Function(t) t.ClientID = clientId And t.ApplicationUnInstalled = 0).ToList
                    db.EntityCountsApplications.Add(New EntityCountsApplication With {.EntityCountId = entcount.EntityCountId, .ApplicationId = app.ApplicationID,
                        .AssociatedApplicationId = app.AssociatedClientAppID.GetValueOrDefault, .ClientApplicationId = app.id, .TotalUsers = GetSubscriptionCount(app.id, clientId)})
                Next
                db.SaveChanges()
            End Using
        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The data center's deployed QuadaRix API version (current: the released one); Nothing when
    ''' the data center is unknown.
    ''' </summary>
    Private Shared Function GetQuadaRixAPIVersionForDataCenter(db As RalmeVanDbContext, dataCenter As String, current As Boolean) As String
        ' If several data centers share the code, the first match is used.
        Dim dc = db.dradario_DataCenters.AsNoTracking.FirstOrDefault(Function(t) t.DataCenterCode = dataCenter)
        If dc Is Nothing Then Return Nothing
        Return If(current, dc.CurrentQuadaRixAPIVersion, dc.DeployedQuadaRixAPIVersion)
    End Function

    Private Shared Function GetSubscriptionCount(ClientApplicationId As Integer, clientId As Integer) As Integer
        Using oDB As New RalmeVanDbContext

            ' Counts the user links to this client application whose user is not deleted, belongs
            ' to the same client and has IsOnDesktop = 1.
            Dim x = (From t In oDB.dradario_ClientUserApplications.AsNoTracking
                     Join tUser In oDB.dradario_ClientUsers.AsNoTracking
                        On CInt(t.UserID) Equals CInt(tUser.ID)
                     Where t.ClientApplicationID = ClientApplicationId _
                        AndAlso tUser.Deleted = 0 _
                        AndAlso tUser.ClientID = clientId _
                        AndAlso t.IsOnDesktop = 1).Count

            Return x
        End Using

    End Function
    ''' <summary>
    ''' Reseller clients are checked first, and the application service is checked only when no
    ''' reseller client has this code. Exceptions are not caught here. Single throws when the code
    ''' matches more than one reseller client, or when it matches no application service.
    ''' </summary>
    Public Shared Function isClientOrAppServicePending1(CompanyCodeOrAppServiceCode As String) As Boolean
        Using oDB As New RalmeVanDbContext

            Dim resellerClients = (From t In oDB.dradario_ResellerClients
                                   Where t.ClientCode = CompanyCodeOrAppServiceCode)
            ' Any non-zero count counts as True.
            If resellerClients.Count Then
                ' The Boolean is compared with 0, so this returns True when AccountCreated is
                ' Nothing or 0. Each later flag returns True as soon as it is set.
                If resellerClients.Single.AccountCreated.ToBoolean = 0 Then Return True
                If resellerClients.Single.PendingUpdate.ToBoolean Then Return True
                If resellerClients.Single.PendingDelete.ToBoolean Then Return True
                If resellerClients.Single.NewClientType.ToBoolean Then Return True
            Else
                Dim applicationService = (From t In oDB.ApplicationServices
                                          Where t.ApplicationServiceCode = CompanyCodeOrAppServiceCode).Single
                If Not applicationService.Created Then Return True
                If applicationService.PendingUpdate Then Return True
                If applicationService.PendingDelete Then Return True
            End If

            ' Reached only when no pending flag is set.
            Return False
        End Using
    End Function

    Partial Public Class _ASAP

        Public Sub New()
        End Sub

    End Class

End Class

''' <summary>
''' Conversions for the nullable integer flags of the database rows.
''' </summary>
Public Module NullableFlagExtensions
    ''' <summary>
    ''' Nothing and 0 give False, any other value True.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToBoolean(value As Integer?) As Boolean
        ' GetValueOrDefault turns Nothing into 0 before the comparison.
        Return value.GetValueOrDefault <> 0
    End Function
End Module
