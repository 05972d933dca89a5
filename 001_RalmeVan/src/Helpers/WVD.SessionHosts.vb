' Reads a host pool's assigned app-group users and its session hosts from the WVD REST API,
' following the "next" response header by calling itself with that header value appended to
' wvdAPIbase. GetHostPoolSessionHosts merges the API hosts with the company's server records from
' Server.GetServerList. It matches each host to a server by the part of its name before the first
' dot, and adds this pool's WVD servers that the API did not return as unregistered hosts.
' GetHostPoolSessionHost fetches one host without paging and returns Nothing when the request
' fails with a WebException.
Imports System.IdentityModel.Tokens.Jwt
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports RalmeVan.Models.WVD
Imports RalmeVan.Models
Imports System.Drawing.Imaging
Imports System.IO.Compression

Namespace Helpers
Partial Public Class WVD

    Public Async Function GetHostPoolAppGroupUsers(wvdAccessToken As String, tenantName As String, tenantGroupName As String,
                                                   hostPoolName As String, appGroupName As String, Optional nextPage As String = "") As Task(Of List(Of AppGroupUser))
        Dim usrURI As System.Uri
        ' Only the first call builds the full query URL. Recursive calls pass just nextPage, with
        ' empty tenant, group, pool and app group arguments that are then unused.
        If String.IsNullOrWhiteSpace(nextPage) Then

            usrURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}/AppGroups/{4}/AssignedUsers?PageSize=1000&LastEntry=&SortField=UserPrincipalName&IsDescending=False&InitialSkip=0", wvdAPI, tenantGroupName, tenantName, hostPoolName, appGroupName))

        Else
            usrURI = New Uri(String.Format("{0}{1}", wvdAPIbase, nextPage))

        End If

        ' Each request sends the WVD access token as a Bearer Authorization header.
        Dim request As HttpWebRequest = CType(WebRequest.Create(usrURI), HttpWebRequest)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))

        Dim response As WebResponse = Await request.GetResponseAsync()
        Dim usrList As List(Of AppGroupUser) = Nothing
        Using dataStream As Stream = response.GetResponseStream()
            Using reader As New StreamReader(dataStream)
                Dim responseFromServer As String = reader.ReadToEnd()
                usrList = JsonConvert.DeserializeObject(Of List(Of AppGroupUser))(responseFromServer)
            End Using
        End Using
        ' GetValues returns Nothing when the response has no "next" header, which ends the
        ' recursion.
        Dim more As String() = response.Headers.GetValues("next")
        If more IsNot Nothing AndAlso more.Length > 0 Then
            ' Rows from later pages are appended after this page's rows, so the first page's order
            ' comes first.
            usrList.AddRange(Await GetHostPoolAppGroupUsers(wvdAccessToken, "", "", "", "", more(0)))
        End If
        Return usrList
    End Function

    Public Async Function GetHostPoolSessionHosts(wvdAccessToken As String, companyCode As String, tenantName As String, tenantGroupName As String,
                                                  hostPoolName As String, Optional nextPage As String = "") As Task(Of List(Of HostPoolSessionHost))

        'Returns all the session hosts in a hostPool
        Dim shURI As System.Uri
        ' As with the user query, only the first call builds the full URL from the tenant, group
        ' and pool names.
        If String.IsNullOrWhiteSpace(nextPage) Then

            shURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}/SessionHosts?PageSize=1000&LastEntry=&SortField=SessionHostName&IsDescending=False&InitialSkip=0", wvdAPI, tenantGroupName, tenantName, hostPoolName))

        Else
            shURI = New Uri(String.Format("{0}{1}", wvdAPIbase, nextPage))

        End If

        Dim request As HttpWebRequest = CType(WebRequest.Create(shURI), HttpWebRequest)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))

        Dim response As WebResponse = Await request.GetResponseAsync()
        Dim hostpoolSessionHosts As List(Of HostPoolSessionHost) = Nothing
        Dim dataStream As Stream = response.GetResponseStream()
        Using reader As New StreamReader(dataStream)
            Dim responseFromServer As String = reader.ReadToEnd()
            hostpoolSessionHosts = JsonConvert.DeserializeObject(Of List(Of HostPoolSessionHost))(responseFromServer)
        End Using
        Dim more As String() = response.Headers.GetValues("next")
        Dim laterHosts As List(Of HostPoolSessionHost) = Nothing
        ' Later pages are fetched before this page is enriched. Each recursive call does its own
        ' server matching on its own page.
        If more IsNot Nothing Then
            laterHosts = Await GetHostPoolSessionHosts(wvdAccessToken, companyCode, "", "", "", more(0))
        End If

        'Add server status info
        Dim dccList = Server.GetServerList(companyCode)
        ' In VB, comparing a String with Nothing also treats an empty string as Nothing, so
        ' servers with a null or empty name are both dropped.
        Dim hostSrvList = dccList.FindAll(Function(f) f.ServerName <> Nothing)
        For Each sessionHost In hostpoolSessionHosts
            sessionHost.IsRegistered = True
            ' The raw status from the API is replaced by its name, which the "Available" checks
            ' below rely on.
            sessionHost.Status = GetSessionHostStatusName(sessionHost.Status)

            ' Only the host label before the first dot is compared, ignoring case. For example,
            ' "vm01.domain.local" matches a server named "VM01".
            Dim srvExists As Servers.ServerBasic = hostSrvList.Find(Function(f) f.ServerName.Equals(sessionHost.SessionHostName.Split(CChar("."))(0), StringComparison.InvariantCultureIgnoreCase))
            If srvExists IsNot Nothing Then
                'Matched srv

                sessionHost.StatusDetail = srvExists.StatusDetail
                sessionHost.Online = srvExists.Online
                sessionHost.Managed = True
            Else
                ' A host with no server record is unmanaged and is marked online only when its
                ' status name is "Available".
                If sessionHost.Status = "Available" Then sessionHost.Online = True
                sessionHost.Managed = False
            End If

        Next
        ' Later pages are appended only after this page's matching loop, because their hosts were
        ' already enriched inside the recursive call.
        If laterHosts IsNot Nothing Then hostpoolSessionHosts.AddRange(laterHosts)
        'Add missing session hosts
        For Each hostSRV In hostSrvList
            ' Recursive calls pass an empty hostPoolName, so in those calls this pass only adds
            ' servers whose pool name is empty.
            If hostSRV.isWVD Then
                If hostSRV.WVDHostPoolName.Equals(hostPoolName, StringComparison.InvariantCultureIgnoreCase) Then
                    ' A server counts as present if any collected host, from this page or later
                    ' ones, has the same first name label.
                    Dim ssExists As HostPoolSessionHost = hostpoolSessionHosts.Find(Function(f) f.SessionHostName.Split(CChar("."))(0).Equals(hostSRV.ServerName,
                                                                                                                                       StringComparison.InvariantCultureIgnoreCase))
                    If ssExists Is Nothing Then
                        Dim newSS As New HostPoolSessionHost
                        newSS.SessionHostName = hostSRV.ServerName
                        newSS.Status = hostSRV.Status
                        newSS.StatusDetail = hostSRV.StatusDetail
                        newSS.Online = hostSRV.Online
                        newSS.Managed = True
                        ' A server that reports "Available" but is absent from the API is shown as
                        ' Failed with the detail "Not Registered".
                        If newSS.Status = "Available" Then
                            newSS.Status = "Failed"
                            newSS.StatusDetail = "Not Registered"
                        End If
                        newSS.IsRegistered = False
                        hostpoolSessionHosts.Add(newSS)

                    End If
                End If
            End If
        Next

        Return hostpoolSessionHosts
    End Function

    ''' <summary>
    ''' The nextPage parameter is not used here, because the endpoint returns a single host object
    ''' rather than a paged list.
    ''' </summary>
    Public Async Function GetHostPoolSessionHost(wvdAccessToken As String, companyCode As String, tenantName As String, tenantGroupName As String, hostPoolName As String, sessionHostName As String, Optional nextPage As String = "") As Task(Of HostPoolSessionHostWVD)
        Dim shURI As System.Uri
        '        [RemoteApp/Desktop management] [*] ..//TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/SessionHosts/{sessionHostName}

        shURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}/SessionHosts/{4}", wvdAPI, tenantGroupName, tenantName, hostPoolName, sessionHostName))

        Dim request As HttpWebRequest = CType(WebRequest.Create(shURI), HttpWebRequest)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        Try
            Dim response As WebResponse = Await request.GetResponseAsync()
            Dim sessionHost As HostPoolSessionHostWVD = Nothing
            Using dataStream As Stream = response.GetResponseStream()
                Using reader As New StreamReader(dataStream)
                    Dim responseFromServer As String = reader.ReadToEnd()
                    sessionHost = JsonConvert.DeserializeObject(Of HostPoolSessionHostWVD)(responseFromServer)
                End Using
            End Using

            ' The status is converted the same way as in the list query, so callers see a status
            ' name rather than the raw value.
            sessionHost.Status = GetSessionHostStatusName(sessionHost.Status)

            Return sessionHost

        Catch ex As WebException
            'error handler here
            Using errorResp As HttpWebResponse = DirectCast(ex.Response, HttpWebResponse)
                ' A 404 response means the host does not exist, so the method returns Nothing
                ' without logging. Other web errors are logged and also return Nothing, while
                ' exceptions that are not WebExceptions reach the caller.
                If errorResp IsNot Nothing AndAlso errorResp.StatusCode = HttpStatusCode.NotFound Then Return Nothing
                GlobalExceptionLogger.LogManual(ex)
                Return Nothing
            End Using
        End Try

    End Function

End Class

End Namespace
