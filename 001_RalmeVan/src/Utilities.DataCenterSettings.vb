' Reads per-user application assignments and per-data-center settings, combining rows from the
' Entity Framework context with calls to a per-data-center SOAP service. GetUserApplications joins
' a user's installed client applications with the client's security groups. It marks which
' applications the user gets through group membership, filling a caller-supplied member cache
' along the way. The data-center lookups match the code case-insensitively. The two SOAP calls
' build a client and token for the given data center, then close the client on success or abort it
' on failure.
Imports System.Data.Entity
Imports RalmeVan.Data
Imports RalmeVan.Users

Partial Public Class Utilities

    ''' <summary>
    ''' appGroupMembers is passed ByRef and created when Nothing, so a caller can hand the same
    ''' dictionary to several calls and skip repeat GetGroupMembers lookups for applications already
    ''' seen.
    ''' </summary>
    Public Shared Function GetUserApplications(CompanyCode As String, UserId As Integer, UserName As String, Optional ByRef appGroupMembers As Dictionary(Of Integer, List(Of String)) = Nothing) As List(Of UserApplication)
        Dim UserApplications As New List(Of UserApplication)
        Dim UserNameS As String = UserName
        Dim ClientId As Integer

        If appGroupMembers Is Nothing Then
            appGroupMembers = New Dictionary(Of Integer, List(Of String))
        End If

        Using db As New RalmeVanDbContext
            ' The two-argument If turns a null comparison result into False, so only rows for this
            ' user whose client application version is not marked uninstalled pass.
            Dim tApps = db.dradario_ClientUserApplications.AsNoTracking.Join(db.dradario_Applications.AsNoTracking, Function(t) t.ApplicationID, Function(t2) t2.id, Function(t, t2) New With {.t = t, .t2 = t2}).Join(db.dradario_ClientApplicationVersions.AsNoTracking, Function(t) t.t.ClientApplicationID, Function(tClientApps) tClientApps.id, Function(t, tClientApps) New With {.t = t.t, .t2 = t.t2, .tClientApps = tClientApps}).Where(Function(t) If(t.t.UserID = UserId And t.tClientApps.ApplicationUnInstalled = 0, False)).ToList

            ClientId = GetClientId(CompanyCode)

            Dim tGroups = db.ClientApplicationSecurityGroups.AsNoTracking.Where(Function(t) t.ClientId = ClientId).ToList()

            For Each app In tApps
                Dim ua As New UserApplication
                ua.ClientApplicationId = app.t.ClientApplicationID
                ua.Name = app.t2.Application
                ua.OnDesktop = (app.t.IsOnDesktop.Value <> 0)
                ua.InheritedFromGroup = False

                Dim groups = tGroups.FindAll(Function(x) {x.ClientApplicationId}.Contains(ua.ClientApplicationId))
                ' Checked once per application before its groups are walked, so after the first
                ' group adds a list, the later groups of the same application still query and
                ' append their members.
                Dim appCached As Boolean = appGroupMembers.Keys.Contains(ua.ClientApplicationId)

                For Each clientSecurityGroup In groups
                    ' The company-wide group, named CompanyCode plus "-all users" in any case,
                    ' grants the application without a member lookup and adds nothing to the
                    ' cache.
                    If clientSecurityGroup.Name.ToLower.Equals(CompanyCode + "-all users", StringComparison.InvariantCultureIgnoreCase) Then
                        ua.InheritedFromGroup = True
                    Else
                        Dim appUsers As List(Of String) = Nothing

                        ' The cache is keyed by application, not group name, and holds the
                        ' members of all of the application's groups once it is filled.
                        If appCached = False Then
                            appUsers = GetGroupMembers(CompanyCode, clientSecurityGroup.Name)
                        Else
                            ' Because the cached list holds every group's members, a match here is
                            ' against all groups of the application, not only this one.
                            appUsers = appGroupMembers.Single(Function(x) x.Key = ua.ClientApplicationId).Value
                        End If

                        If appUsers.Find(Function(u) u = UserNameS) IsNot Nothing Then
                            ua.InheritedFromGroup = True
                            ua.OnDesktop = (app.t.IsOnDesktop.Value <> 0)
                        End If
                        ' Example: an uncached application with groups A and B stores a copy of
                        ' A's members, then appends B's. A later call that finds the application
                        ' cached adds nothing.
                        If appGroupMembers.Keys.Contains(ua.ClientApplicationId) = False Then
                            appGroupMembers.Add(ua.ClientApplicationId, New List(Of String)(appUsers))
                        ElseIf appCached = False Then
                            appGroupMembers(ua.ClientApplicationId).AddRange(appUsers)
                        End If

                    End If
                Next
                UserApplications.Add(ua)
            Next

        End Using

        Return UserApplications
    End Function

    Public Shared Function vDCProvisioningDisabled(DataCenter As String) As Boolean
        Dim dc As String = DataCenter
        Using db As New RalmeVanDbContext
            ' Single throws unless exactly one data center matches, and .Value throws if
            ' DisableProvisioning is null.
            Return db.dradario_DataCenters.Where(Function(t) t.DataCenterCode.Equals(dc, StringComparison.InvariantCultureIgnoreCase)).Single.DisableProvisioning.Value
        End Using
    End Function

    Public Shared Function vDCResourceAllocationType(DataCenter As String) As String
        Dim dc As String = DataCenter
        Using db As New RalmeVanDbContext
            Dim dcs = db.dradario_DataCenters.Where(Function(t) t.DataCenterCode.Equals(dc, StringComparison.InvariantCultureIgnoreCase))

            ' Returns an empty string when no data center matches; Single still throws if the code
            ' matches more than one.
            If dcs.Count > 0 Then
                Dim orgdc = dcs.Single
                Return orgdc.ResourceAllocationType
            Else
                Return ""
            End If

        End Using
    End Function

    ''' <summary>
    ''' Gets the details of the data center
    ''' </summary>
    ''' <param name="DataCenter">Example 'WEB6'</param>
    Public Shared Function GetDataCenterDetails(DataCenter As String) As QuadaRix.DataCenterDetails

        Dim wsCWM As QuadaRix.QuadaRixSoapClient
        wsCWM = QuadaRixWS.CWManager2(DataCenter)

        ' Limits sends to five seconds; GetActiveDirectoryType keeps the binding's own timeout.
        wsCWM.Endpoint.Binding.SendTimeout = New TimeSpan(0, 0, 5)

        Dim AuthToken As String
        Dim DataCenterDetails As QuadaRix.DataCenterDetails
        AuthToken = QuadaRixWS.GetAuthToken2(DataCenter)
        Try
            DataCenterDetails = wsCWM.GetDataCenterDetails(AuthToken)
            wsCWM.Close()
        Catch
            ' Abort is used instead of Close after a failure because closing a faulted channel can
            ' itself throw; the original exception is then rethrown to the caller.
            wsCWM.Abort()
            Throw
        End Try

        Return DataCenterDetails
    End Function

    ''' <summary>
    ''' Get data center's active directory type
    ''' </summary>
    ''' <returns>directoryServiceType</returns>
    Public Shared Function GetActiveDirectoryType(DataCenter As String) As QuadaRix.directoryServiceType
        Dim wsCWM As QuadaRix.QuadaRixSoapClient
        wsCWM = QuadaRixWS.CWManager2(DataCenter)

        Dim AuthToken As String
        Dim ActiveDirectoryType As QuadaRix.directoryServiceType
        AuthToken = QuadaRixWS.GetAuthToken2(DataCenter)
        Try
            ActiveDirectoryType = wsCWM.GetActiveDirectoryType(AuthToken)
            wsCWM.Close()
        Catch
            wsCWM.Abort()
            Throw
        End Try

        Return ActiveDirectoryType

    End Function


    Public Shared Function GetCWManagerAPIAddress(DataCenter As String) As String
        Dim dc As String = DataCenter
        Using db As New RalmeVanDbContext
            Dim dcs = db.dradario_DataCenters.Where(Function(t) t.DataCenterCode.Equals(dc, StringComparison.InvariantCultureIgnoreCase))

            ' Same lookup as vDCResourceAllocationType: an empty string when no code matches, an
            ' exception when several do.
            If dcs.Count > 0 Then
                Dim orgdc = dcs.Single
                Return orgdc.QuadaRixWebServiceAddress
            Else
                Return ""
            End If

        End Using
    End Function


End Class
