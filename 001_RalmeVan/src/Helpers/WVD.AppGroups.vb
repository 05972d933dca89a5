' Wraps a REST API over tenant groups, tenants, host pools and application groups. It sends
' bearer-token HTTP requests and turns the JSON replies into model objects. GetHostPoolAppGroup
' fetches one application group and then fills it in through sibling methods of the partial class:
' either its remote apps or its desktop's friendly name, and in both cases its assigned users. The
' read methods return Nothing on a web error and log every such error except a 404. Deleting a
' group first removes each of its remote apps one by one, then deletes the group itself; any
' errors reach the caller.
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports System.Web
Imports System.Security.Claims
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports RalmeVan.Controllers
Imports System.Web.Http
Imports RalmeVan.Models.WVD
Imports Dapper
Imports System.Data.SqlClient
Imports RalmeVan.Models


Namespace Helpers
Partial Public Class WVD


    ''' <summary>
    ''' A WebException from the group request, or from the awaited helper calls, ends in Nothing, so
    ''' callers must check for Nothing rather than catch.
    ''' </summary>
    Public Async Function GetHostPoolAppGroup(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, ByVal hostPoolName As String, ByVal appGroupName As String) As Task(Of AppGroup)
        Dim request As HttpWebRequest
        Dim response As WebResponse = Nothing
        Dim sourceUri As Uri

        Try
            ' AppGroup Details
            sourceUri = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}")
            request = CType(WebRequest.Create(sourceUri), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            ' The interpolation yields the literal scheme "Bearer", a single space, and then the
            ' token.
            request.Headers.Add("Authorization", $"{ "Bearer"} {wvdAccessToken}")

            response = Await request.GetResponseAsync()

            Dim reader As StreamReader
            Dim stream As Stream
            Dim json As String
            Dim appgroup As AppGroup = Nothing

            stream = response.GetResponseStream
            reader = New StreamReader(stream)

            ' Disposing the reader also closes the response stream it wraps, which releases the
            ' connection.
            Using reader
                json = reader.ReadToEnd()
                appgroup = JsonConvert.DeserializeObject(Of AppGroup)(json)
            End Using

            ' The branch below depends on this derived name: only "RemoteApp" loads remote apps,
            ' and any other value is treated as a desktop group.
            appgroup.ResourceName = GetHostPoolTypeName(appgroup.ResourceType)

            If appgroup.ResourceName = "RemoteApp" Then
                ' Get the RemoteApps
                Dim remoteApps = Await GetAppGroupRemoteApps(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, appgroup.AppGroupName, "")
                appgroup.RemoteApps = remoteApps
            Else
                ' Get the friendlyName of the Desktop
                Dim desktop = Await GetRDSRemoteDesktop(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, appGroupName, "")
                appgroup.RemoteDesktopFriendlyName = desktop.friendlyName
            End If

            ' Get the assigned AD users/groups
            Dim assignedUsers = Await GetHostPoolAppGroupUsers(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, appgroup.AppGroupName, "")
            appgroup.Users = assignedUsers

            Return appgroup

        Catch ex As WebException
            ' ex.Response is Nothing when no HTTP reply arrived, for example on a connection
            ' failure. In that case the status check is skipped and the error is logged.
            Dim excResponse As HttpWebResponse = ex.Response

            If excResponse Is Nothing OrElse excResponse.StatusCode <> HttpStatusCode.NotFound Then
                GlobalExceptionLogger.LogManual(ex)
            End If
            ' Closing the error response frees its connection; the null-conditional call covers
            ' the case with no response.
            excResponse?.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same request, read and error pattern as GetHostPoolAppGroup, against the group's
    ''' /Desktop sub-resource.
    ''' </summary>
    Public Async Function GetRDSRemoteDesktop(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, ByVal hostPoolName As String, ByVal appGroupName As String, Optional ByVal nextPage As String = "") As Task(Of RDSRemoteDesktop)
        Dim request As HttpWebRequest
        Dim response As WebResponse
        Dim sourceUri As Uri

        Try
            ' Get the desktop of an application group
            sourceUri = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/Desktop")
            request = CType(WebRequest.Create(sourceUri), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{ "Bearer"} {wvdAccessToken}")

            response = Await request.GetResponseAsync()

            Dim reader As StreamReader
            Dim stream As Stream
            Dim json As String
            Dim remoteDesktop As RDSRemoteDesktop = Nothing

            stream = response.GetResponseStream
            reader = New StreamReader(stream)

            Using reader
                json = reader.ReadToEnd()
                remoteDesktop = JsonConvert.DeserializeObject(Of RDSRemoteDesktop)(json)
            End Using

            Return remoteDesktop
        Catch ex As WebException
            Dim excResponse As HttpWebResponse = ex.Response

            If excResponse Is Nothing OrElse excResponse.StatusCode <> HttpStatusCode.NotFound Then
                GlobalExceptionLogger.LogManual(ex)
            End If
            excResponse?.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' There is no Try here, so a WebException from listing, from any app deletion, or from the
    ''' final DELETE reaches the caller. If a failure happens partway through, the apps already
    ''' deleted stay deleted.
    ''' </summary>
    Public Async Function DeleteHostPoolAppGroup(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, ByVal hostPoolName As String, ByVal appGroupName As String, ByVal AppGroupResourceType As Integer) As Task

        Dim request As HttpWebRequest
        Dim response As WebResponse
        Dim sourceUri As Uri

        ' A resource type of 0 marks a remote-app group; for any other value the group is deleted
        ' directly.
        If AppGroupResourceType = 0 Then ' remoteApps
            Dim remoteApps = Await GetAppGroupRemoteApps(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, appGroupName, "")
            ' Each deletion is awaited before the next starts, so apps are removed one at a time
            ' and in list order.
            For Each ra In remoteApps
                Await DeleteRDSRemoteApp(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, appGroupName, ra.RemoteAppName)
            Next
        End If

        ' Delete the application group
        sourceUri = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}")
        request = CType(WebRequest.Create(sourceUri), HttpWebRequest)
        request.Method = "DELETE"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"{ "Bearer"} {wvdAccessToken}")

        response = Await request.GetResponseAsync()
        ' The body of the DELETE reply is never read; closing the response only releases the
        ' connection.
        response.Close()
    End Function

End Class
End Namespace
