Imports System.Net
Imports System.IO
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json


Namespace Helpers
    Partial Public Class WVD

        ''' <summary>
        ''' Update a hostpool's appgroup.
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="AppGroup">Appgroup object.</param>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function PatchHostPoolAppGroup(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, AppGroup As Models.WVD.AppGroupWVD) As System.Threading.Tasks.Task
            ' The app group name in the path is taken from the same object that is sent as the
            ' body, so the target and the payload always name the same group.
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{AppGroup.AppGroupName}")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "Patch"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")

            ' The body has to be fully written and the writer closed before the response is
            ' requested, or the request is sent incomplete.
            Using streamWriter = New StreamWriter(request.GetRequestStream())
                Dim serializer = New JavaScriptSerializer()
                Dim requestJson = serializer.Serialize(AppGroup)
                streamWriter.Write(requestJson)
            End Using

            ' There is no catch here, so any non-success status reaches the caller as a
            ' WebException. The response is awaited only so the call finishes before returning.
            Using response = Await request.GetResponseAsync()
            End Using
        End Function


        ''' <summary>
        ''' Get list of RDS start menu apps.
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="appGroupName">Appgroup name.</param>
        ''' <returns>List of RDS Applications.</returns>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function GetRDSStartMenuApps(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String) As System.Threading.Tasks.Task(Of List(Of Models.WVD.RDSStartMenuApp))
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/StartMenuApps")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")
            Try
                Dim response = Await request.GetResponseAsync()
                Dim returnData As List(Of Models.WVD.RDSStartMenuApp) = Nothing

                Dim responseStream = response.GetResponseStream()
                Using responseReader = New StreamReader(responseStream)
                    Dim data = responseReader.ReadToEnd()
                    ' A JSON body of null gives Nothing rather than an empty list.
                    returnData = JsonConvert.DeserializeObject(Of List(Of Models.WVD.RDSStartMenuApp))(data)
                End Using

                Return returnData
            Catch ex As WebException
                'API errors will throw a web exception but the web exception might contain a valid response.
                Dim e = ex
                Dim httpResponse = CType(e.Response, HttpWebResponse)
                httpResponse?.Close()
                ' Every web error, a rate limit included, comes back as an empty list, so callers
                ' cannot tell a failed call from a group with no start menu apps.
                Return New List(Of Models.WVD.RDSStartMenuApp)
            End Try
        End Function


        ''' <summary>
        ''' Create new remote app.
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="appGroupName">Appgroup name.</param>
        ''' <param name="RemoteAppName">Remote App name.</param>
        ''' <param name="RemoteAppAlias">Remote App alias.</param>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function PostRDSRemoteApp(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String, RemoteAppName As String, RemoteAppAlias As String) As Task
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/RemoteApps/{RemoteAppName}")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")

            Dim NewUser As New Models.WVD.NewRDSRemoteAppWVD
            NewUser.AppGroupName = appGroupName
            NewUser.AppAlias = RemoteAppAlias
            NewUser.HostPoolName = hostPoolName
            NewUser.RemoteAppName = RemoteAppName
            ' Remote apps created here are always shown in the web feed, and callers cannot change
            ' that.
            NewUser.ShowInWebFeed = True
            NewUser.TenantGroupName = tenantGroupName
            NewUser.TenantName = tenantName

            ' JavaScriptSerializer writes the property names exactly as they are declared on the
            ' model.
            Using streamWriter = New StreamWriter(request.GetRequestStream())
                Dim serializer = New JavaScriptSerializer()
                Dim requestJson = serializer.Serialize(NewUser)
                streamWriter.Write(requestJson)
            End Using

            Using response = Await request.GetResponseAsync()
            End Using
        End Function


        ''' <summary>
        ''' Delete a remote app
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="appGroupName">Appgroup name.</param>
        ''' <param name="RemoteAppName">Remote app name.</param>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function DeleteRDSRemoteApp(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String, RemoteAppName As String) As System.Threading.Tasks.Task
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/RemoteApps/{RemoteAppName}")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "DELETE"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")

            ' Unlike the user assignment methods, failures are not caught here and reach the
            ' caller.
            Using response = Await request.GetResponseAsync()
            End Using
        End Function


        ''' <summary>
        ''' Create new application group user.
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="appGroupName">Appgroup name.</param>
        ''' <param name="userPrincipalName">User's principal name.</param>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function PostHostPoolAppGroupUser(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String, userPrincipalName As String) As Task
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/AssignedUsers/{userPrincipalName}")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")
            ' The POST carries no body. A zero length lets it go out without a request stream
            ' being opened.
            request.ContentLength = 0

            Try
                Using response = Await request.GetResponseAsync()
                End Using
            Catch ex As WebException
                'API errors will throw a web exception but the web exception might contain a valid response.
                Dim e = ex
                ' The status code is read from the response attached to the exception.
                Dim httpResponse = CType(e.Response, HttpWebResponse)

                'Throw a 429 error if we are about to exceed the rate limits.
                If httpResponse?.StatusCode = 429 Then
                    ' Only 429 is rethrown, with the original response attached, so the caller can
                    ' slow down and retry. Other failures are logged below and then swallowed, so
                    ' the method completes normally.
                    Throw New System.Net.WebException(e.Message, e.InnerException, e.Status, e.Response)
                Else
                    'Log the error.
                    GlobalExceptionLogger.LogManual(e)
                    ' The server's error body is logged as a separate entry so its text is
                    ' recorded next to the exception.
                    If httpResponse IsNot Nothing Then
                    Using errorReader As New StreamReader(e.Response.GetResponseStream())
                    Dim stringResponse As String = errorReader.ReadToEnd()
                    GlobalExceptionLogger.LogManual(New Exception(stringResponse))
                    End Using
                    httpResponse.Close()
                    End If
                End If
            End Try
        End Function


        ''' <summary>
        ''' Delete application group user.
        ''' </summary>
        ''' <param name="wvdAccessToken">Application access token.</param>
        ''' <param name="tenantName">Tenant name.</param>
        ''' <param name="tenantGroupName">Tenant group name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="appGroupName">Appgroup name.</param>
        ''' <param name="userPrincipalName">User's principal name.</param>
        <System.Diagnostics.DebuggerStepThrough()> Public Async Function DeleteHostPoolAppGroupUser(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String, userPrincipalName As String) As Task
            Dim url = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/AssignedUsers/{userPrincipalName}")
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "DELETE"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")

            Try
                Using response = Await request.GetResponseAsync()
                End Using
            Catch ex As WebException
                'API errors will throw a web exception but the web exception might contain a valid response.
                Dim e = ex
                ' This uses the same handling as the user assignment: only 429 reaches the caller.
                Dim httpResponse = CType(e.Response, HttpWebResponse)

                'Throw a 429 error if we are about to exceed the rate limits.
                If httpResponse?.StatusCode = 429 Then
                    ' The rethrown exception keeps the original response, so callers can inspect
                    ' the 429 reply.
                    Throw New System.Net.WebException(e.Message, e.InnerException, e.Status, e.Response)
                Else
                    'Log the error.
                    GlobalExceptionLogger.LogManual(e)
                    ' Once the error body is logged, the delete is treated as finished, whether or
                    ' not the user was removed.
                    If httpResponse IsNot Nothing Then
                    Using errorReader As New StreamReader(e.Response.GetResponseStream())
                    Dim stringResponse As String = errorReader.ReadToEnd()
                    GlobalExceptionLogger.LogManual(New Exception(stringResponse))
                    End Using
                    httpResponse.Close()
                    End If
                End If
            End Try
        End Function

    End Class
End Namespace
