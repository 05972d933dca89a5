' Maps data center site records and Azure Resource Manager virtual desktop responses into the
' site, session, application and session host models used elsewhere in the program. The site
' methods resolve the company's data center from its code and read matching AzureRM sites from the
' database without change tracking. They also pick a metadata location from the supported region
' list, falling back to eastus. getWVDUniqueSubscriptionSites builds on getWVDSupportedSites. The
' format methods convert service responses without keeping state; formatRMSessionHosts also merges
' the service's host list with the company's own server list, so hosts that were deployed but
' never registered still appear.
Imports RalmeVan.Data
Imports RalmeVan.Models.WVDv2

Namespace Helpers
    Partial Public Class WVDv2

        Private azureRMAPI As String = "https://management.azure.com"
        Private graphWindowsAPI As String = "https://graph.windows.net"
        Private wvdRMAPIVersion As String = "2019-12-10-preview"

        ''' <summary>
        ''' Regions accepted as a metadata location; a site whose Location is not exactly one of
        ''' these entries, compared case-sensitively, is given eastus instead.
        ''' </summary>
        Private wvdMetadataLocations As New List(Of String)({"eastus", "centralus", "eastus2", "northcentralus", "southcentralus", "westcentralus", "westus", "westus2"})

        Public Function getWVDSupportedSites(companyCode As String) As List(Of site)
            Using db As New RalmeVanDbContext

                Dim dataCenterCode As String = Utilities.GetCompanyDataCenter(companyCode)
                ' FirstOrDefault yields 0 when no data center has the resolved code, so the site
                ' query below then matches only sites stored with DataCenterId 0.
                Dim dataCenterId As Integer = db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DataCenterId).FirstOrDefault()

                ' Keeps sites that are not flagged deleted, are not disabled, and have the AzureRM
                ' hypervisor type in any letter case.
                Dim supportedSites As List(Of DataCenterSite) = db.DataCenterSites.AsNoTracking.Where(Function(t) t.DataCenterId = dataCenterId And t.IsDeleted <> True And t.Enabled <> False And t.HypervisorType.Equals("AzureRM", StringComparison.InvariantCultureIgnoreCase)).ToList()

                Dim result As New List(Of site)

                For Each dataCenterSite As DataCenterSite In supportedSites
                    Dim formattedSite As New site
                    formattedSite.isDefault = dataCenterSite.IsDefault
                    formattedSite.location = dataCenterSite.Location
                    formattedSite.name = dataCenterSite.Name
                    formattedSite.resourceGroup = dataCenterSite.ResourceGroup
                    formattedSite.subscriptionId = dataCenterSite.SubscriptionId
                    formattedSite.tenantId = dataCenterSite.TenantId

                    ' Find with the Location's Equals as the predicate is an exact, case-sensitive
                    ' lookup: a site in westus2 keeps westus2, while westeurope or WestUS2 falls
                    ' back to eastus.
                    If wvdMetadataLocations.Find(AddressOf dataCenterSite.Location.Equals) IsNot Nothing Then
                        formattedSite.wvdMetadataLocation = dataCenterSite.Location
                    Else
                        formattedSite.wvdMetadataLocation = "eastus"
                    End If

                    result.Add(formattedSite)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' Returns one site per subscription, keeping the first site seen for each in the order
        ''' getWVDSupportedSites returns them; for sites A and B in subscription 1 and C in
        ''' subscription 2, the result is A and C.
        ''' </summary>
        Public Function getWVDUniqueSubscriptionSites(companyCode As String) As List(Of site)
            Dim supportedSites As List(Of site) = getWVDSupportedSites(companyCode)
            Dim result As New List(Of site)
            For Each supportedSite As site In supportedSites
                If result.Find(Function(f) f.subscriptionId = supportedSite.subscriptionId) Is Nothing Then
                    result.Add(supportedSite)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Looks up a single AzureRM site by subscription and resource group, both compared
        ''' ignoring case, within the company's data center; unlike getWVDSupportedSites it applies
        ''' no deleted or enabled filter, and it returns Nothing when no row matches.
        ''' </summary>
        Public Function getSite(companyCode As String, subscriptionId As String, resourceGroupName As String) As site
            Using db As New RalmeVanDbContext

                Dim dataCenterCode As String = Utilities.GetCompanyDataCenter(companyCode)
                Dim dataCenterId As Integer = db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DataCenterId).FirstOrDefault()

                ' If several rows match, FirstOrDefault returns whichever row the database yields
                ' first.
                Dim result As DataCenterSite = db.DataCenterSites.AsNoTracking.Where(Function(t) t.DataCenterId = dataCenterId And t.ResourceGroup.Equals(resourceGroupName, StringComparison.InvariantCultureIgnoreCase) And t.SubscriptionId.Equals(subscriptionId, StringComparison.InvariantCultureIgnoreCase) And t.HypervisorType.Equals("AzureRM", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()
                If result Is Nothing Then
                    Return Nothing
                Else
                    Dim formattedSite As New site
                    formattedSite.isDefault = result.IsDefault
                    formattedSite.location = result.Location
                    formattedSite.name = result.Name
                    formattedSite.resourceGroup = result.ResourceGroup
                    formattedSite.subscriptionId = result.SubscriptionId
                    formattedSite.tenantId = result.TenantId

                    ' Same region fallback as in getWVDSupportedSites, so both methods give a site
                    ' the same metadata location.
                    If wvdMetadataLocations.Find(AddressOf result.Location.Equals) IsNot Nothing Then
                        formattedSite.wvdMetadataLocation = result.Location
                    Else
                        formattedSite.wvdMetadataLocation = "eastus"
                    End If

                    Return formattedSite
                End If
            End Using
        End Function

        ''' <summary>
        ''' Reads only the first desktop in the response; First throws InvalidOperationException
        ''' when value is empty.
        ''' </summary>
        Private Function formatSessionDesktop(rmSessionDesktops As rmSessionDesktops) As sessionDesktop
            Dim result As New sessionDesktop
            result.description = rmSessionDesktops.value.First().properties.description
            result.friendlyName = rmSessionDesktops.value.First().properties.friendlyName
            Return result
        End Function

        Private Function formatRMUserSessions(rmUserSessionList As List(Of rmUserSession)) As List(Of userSession)
            Dim result As New List(Of userSession)
            For Each rmUserSession As rmUserSession In rmUserSessionList
                ' Sessions without a user principal name are dropped rather than converted.
                If String.IsNullOrWhiteSpace(rmUserSession.properties.userPrincipalName) Then
                    Continue For
                End If
                Dim userSession As New userSession
                userSession.applicationType = rmUserSession.properties.applicationType
                userSession.createTime = rmUserSession.properties.createTime
                ' The resource name is split on slashes, with the host at index 1 and the session
                ' number at index 2; for pool/vm1.corp.local/3 the host is vm1.corp.local and the
                ' session id is 3. A name with fewer than three segments raises
                ' IndexOutOfRangeException, and a non-numeric third segment makes CInt throw.
                userSession.sessionHostName = rmUserSession.name.Split("/"c)(1)
                userSession.sessionId = CInt(rmUserSession.name.Split("/"c)(2))
                userSession.sessionState = rmUserSession.properties.sessionState
                userSession.userPrincipalName = rmUserSession.properties.userPrincipalName
                result.Add(userSession)
            Next
            Return result
        End Function

        Public Function formatRMRemoteApplications(rmRemoteApplicationList As List(Of rmRemoteApplication)) As List(Of remoteApplication)
            Dim result As New List(Of remoteApplication)
            For Each rmRemoteApplication As rmRemoteApplication In rmRemoteApplicationList
                Dim application As New remoteApplication
                application.properties = rmRemoteApplication.properties
                ' Only the last slash segment of the resource name is kept, so pool/notepad
                ' becomes notepad.
                application.name = rmRemoteApplication.name.Split("/"c).Last()
                result.Add(application)
            Next
            Return result
        End Function

        ''' <summary>
        ''' Builds the host list in two passes: first each host reported by the service, marked
        ''' registered and matched against the company's servers, then servers of this pool that the
        ''' service did not report, marked unregistered.
        ''' </summary>
        Public Function formatRMSessionHosts(rmSessionHostList As List(Of rmSessionHost), companyCode As String, hostPoolName As String) As List(Of sessionHost)
            Dim result As New List(Of sessionHost)

            ' Fetched once before the loop and reused for every host and for the second pass.
            Dim serverList As List(Of Servers.ServerBasic) = Server.GetServerList(companyCode)

            For Each rmSessionHost As rmSessionHost In rmSessionHostList
                Dim sessionHost As New sessionHost
                sessionHost.properties = New sessionHostProperties
                ' For a name like pool/vm-01.corp.local, the host name becomes vm-01.corp.local
                ' and VMName becomes vm-01, which is the key used to match servers.
                sessionHost.name = rmSessionHost.name.Split("/"c).Last()
                sessionHost.properties.VMName = sessionHost.name.Split("."c).First()
                sessionHost.properties.agentVersion = rmSessionHost.properties.agentVersion
                sessionHost.properties.allowNewSession = rmSessionHost.properties.allowNewSession
                sessionHost.properties.assignedUser = rmSessionHost.properties.assignedUser
                ' Every host in the service response counts as registered with the pool.
                sessionHost.properties.isRegistered = True
                sessionHost.properties.lastHeartBeat = rmSessionHost.properties.lastHeartBeat
                sessionHost.properties.lastUpdateTime = rmSessionHost.properties.lastUpdateTime
                sessionHost.properties.osVersion = rmSessionHost.properties.osVersion
                sessionHost.properties.sessions = rmSessionHost.properties.sessions
                sessionHost.properties.status = rmSessionHost.properties.status
                sessionHost.properties.statusTimestamp = rmSessionHost.properties.statusTimestamp
                sessionHost.properties.sxSStackVersion = rmSessionHost.properties.sxSStackVersion
                sessionHost.properties.updateErrorMessage = rmSessionHost.properties.updateErrorMessage
                sessionHost.properties.updateState = rmSessionHost.properties.updateState

                'check if our session host is in our own server list with it's status detail. will reflect deployment state.
                serverList = serverList.FindAll(Function(f) f.ServerName <> "")
                ' Matches the server whose name equals the host's VM name (the first label of its
                ' last name segment), ignoring case, as the other server lookups do. The filter above replaces serverList, which means the loop below never
                ' sees servers with empty or Nothing names. When the host list is empty, that
                ' filter never runs.
                Dim sessionHostServerDetail = serverList.Find(Function(f) String.Equals(f.ServerName, sessionHost.properties.VMName, System.StringComparison.CurrentCultureIgnoreCase))

                ' A matched server supplies the deployment status detail and the online flag, and
                ' the host is counted as managed.
                If sessionHostServerDetail Is Nothing = False Then
                    sessionHost.properties.statusDetail = sessionHostServerDetail.StatusDetail
                    sessionHost.properties.online = sessionHostServerDetail.Online
                    sessionHost.properties.managed = True
                Else
                    ' An unmatched host is shown online only when the service reports it
                    ' Available; otherwise online keeps its default value.
                    If sessionHost.properties.status = "Available" Then
                        sessionHost.properties.online = True
                    End If
                    sessionHost.properties.managed = False
                End If
                result.Add(sessionHost)
            Next

            ' The second pass adds deployed servers of this pool whose VM name did not match any
            ' host the service listed.
            For Each serverToCheck In serverList
                ' Only servers flagged as virtual desktop hosts whose pool name matches
                ' hostPoolName, ignoring case, are considered.
                If serverToCheck.isWVD Then
                    If serverToCheck.WVDHostPoolName.Equals(hostPoolName, StringComparison.InvariantCultureIgnoreCase) Then
                        ' This uses the same case-insensitive VM name match as above.
                        If result.Find(Function(f) String.Equals(f.properties.VMName, serverToCheck.ServerName, System.StringComparison.CurrentCultureIgnoreCase)) Is Nothing Then
                            Dim sessionHost As New sessionHost
                            sessionHost.properties = New sessionHostProperties
                            ' Here the name is the bare server name, not the full host name the
                            ' first pass takes from the resource name.
                            sessionHost.name = serverToCheck.ServerName
                            sessionHost.properties.status = serverToCheck.Status
                            sessionHost.properties.statusDetail = serverToCheck.StatusDetail
                            sessionHost.properties.online = serverToCheck.Online
                            sessionHost.properties.managed = True
                            ' A server reporting Available is rewritten to Failed with Not
                            ' Registered as its detail, since it is deployed yet missing from the
                            ' service's host list; other statuses are kept as they are.
                            If sessionHost.properties.status = "Available" Then
                                sessionHost.properties.status = "Failed"
                                sessionHost.properties.statusDetail = "Not Registered"
                            End If
                            sessionHost.properties.isRegistered = False
                            result.Add(sessionHost)
                        End If
                    End If
                End If
            Next

            Return result
        End Function

    End Class
End Namespace
