' Wraps the Azure Resource Manager REST calls for the session hosts of a host pool: reading one or
' all, deleting one, and patching either the allowNewSession flag or the assigned user. Each call
' builds the same session host URL from the site's subscription and resource group, sends an
' HttpWebRequest with the management token as a bearer header, and deserializes the JSON reply
' into rmSessionHost. The patch methods and getSessionHosts pass the raw results through
' formatRMSessionHosts to return sessionHost models. Deletion can first remove a matching server
' record through the CWManager service and log an activity history entry before the Azure request
' is sent.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports System.Web
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports RalmeVan.Helpers
Imports RalmeVan.Models
Imports RalmeVan.Models.WVDv2

Namespace Helpers
Partial Public Class WVDv2

    ''' <summary>
    ''' Returns Nothing only when Azure answers 404, so callers can treat a missing host as absence;
    ''' every other web error is logged and replaced by a generic exception, so callers see only
    ''' that message.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function getRMSessionHost(ByVal managementAccessToken As String,
                                           ByVal site As site,
                                           ByVal hostPoolName As String,
                                           ByVal sessionHostName As String) As Task(Of rmSessionHost)

        Dim rmSessionHost As rmSessionHost
        Dim uri As New Uri($"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostpools/{hostPoolName}/sessionHosts/{sessionHostName}?api-version={wvdRMAPIVersion}")

        Try

            Dim request As HttpWebRequest = WebRequest.Create(uri)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {managementAccessToken}")
            ' GetResponseAsync throws a WebException for non-success status codes, which is what
            ' routes a 404 into the Catch block below.
            Dim response As WebResponse = Await request.GetResponseAsync
            rmSessionHost = Nothing

            Using reader = New System.IO.StreamReader(response.GetResponseStream())
                Dim responseText As String = reader.ReadToEnd()
                rmSessionHost = JsonConvert.DeserializeObject(Of rmSessionHost)(responseText)
            End Using
            ' A null or blank assignedUser is normalized to an empty string, so later code can
            ' compare it without null checks.
            If String.IsNullOrWhiteSpace(rmSessionHost.properties.assignedUser) Then rmSessionHost.properties.assignedUser = ""

            Return rmSessionHost

        Catch ex As WebException

            ' ex.Response is Nothing when no HTTP reply arrived at all, which is why both branches
            ' guard against it before reading the status or closing it.
            Dim errorResponse As HttpWebResponse = ex.Response

            If errorResponse IsNot Nothing AndAlso errorResponse.StatusCode = HttpStatusCode.NotFound Then
                errorResponse.Close()
                Return Nothing

            Else

                GlobalExceptionLogger.LogManual(ex)
                errorResponse?.Close()
                Throw New Exception("There was an error getting the session host.")

            End If

        End Try

    End Function


    ''' <summary>
    ''' With removeFromHostPoolOnly False, the management server record is deleted before the Azure
    ''' session host; with isRegistered False, no Azure request is sent at all.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function deleteRMSessionHost(ByVal managementAccessToken As String,
                                              ByVal companyCode As String,
                                              ByVal site As site,
                                              ByVal hostPoolName As String,
                                              ByVal sessionHostName As String,
                                              ByVal removeFromHostPoolOnly As Boolean,
                                              ByVal isRegistered As Boolean) As Task

        ' delete CW management server if necessary
        Dim cwServerList = Server.GetServerList(companyCode)

        If Not removeFromHostPoolOnly Then

            ' Matches the server list on the short host name, the part before the first dot,
            ' ignoring case; for example "Host01.domain.local" matches a server named "host01".
            If cwServerList.Find(Function(f) f.ServerName.Equals(sessionHostName.Split("."c)(0), StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then

                ' delete CW management client
                Dim cwmService = QuadaRixWS.CWManager(companyCode)
                Try
                ' The "Delete" action is sent under the short name; the client is closed on
                ' success or aborted on failure, and the rethrow stops the method before any Azure
                ' deletion.
                Dim vmActionReturn = cwmService.RequestVirtualMachineAction(QuadaRixWS.GetAuthToken(companyCode), companyCode, sessionHostName.Split("."c)(0), "", "", "", "", "Delete", "WVD Action", False, 0, "", Nothing, Nothing, 0, False, "", False, 0)
                cwmService.Close()
                Catch
                    cwmService?.Abort()
                    Throw
                End Try

                Dim ah = New ActivityHistories.ActivityHistoryRecord
                ah.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.DeleteServerRequest
                ah.PartnerID = Utilities.GetCompanyPartnerId(companyCode)
                ' The activity record is tied to the client id when it is nonzero, otherwise to
                ' the application service id.
                If Utilities.GetClientId(companyCode) = 0 Then
                    ah.ApplicationServiceId = Utilities.GetApplicationServiceId(companyCode)
                Else
                    ah.ClientID = Utilities.GetClientId(companyCode)
                End If
                ah.RequestedBy = "WVD Action"
                ActivityHistories.WriteActivityHistory(ah)

            End If

        End If

        ' Unregistered hosts stop here, so only the management cleanup above takes place for them.
        If Not isRegistered Then Return

        ' Same URL as the read call plus force=True.
        Dim uri As New Uri($"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostpools/{hostPoolName}/sessionHosts/{sessionHostName}?api-version={wvdRMAPIVersion}&force=True")

        Dim request As HttpWebRequest = WebRequest.Create(uri)
        request.Method = "DELETE"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"Bearer {managementAccessToken}")

        ' The response body is not read; the Using only disposes it, and any non-success status
        ' surfaces as an uncaught WebException to the caller.
        Using response = Await request.GetResponseAsync
        End Using
    End Function

    ''' <summary>
    ''' Unlike getRMSessionHost, this method has no Catch, so any web error, including 404, reaches
    ''' the caller as a WebException.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function patchRMSessionHost(ByVal managementAccessToken As String,
                                           ByVal companyCode As String,
                                           ByVal site As site,
                                           ByVal hostPoolName As String,
                                           ByVal sessionHostName As String,
                                              ByVal allowNewSession As Boolean) As Task(Of sessionHost)

        ' The body holds only allowNewSession, so the PATCH changes that one property.
        Dim rmSessionHostUpdate = New updateRMSessionHost
        rmSessionHostUpdate.properties = New updateRMSessionHostProperties
        rmSessionHostUpdate.properties.allowNewSession = allowNewSession

        ' Patch the session host
        Dim uri As New Uri($"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostpools/{hostPoolName}/sessionHosts/{sessionHostName}?api-version={wvdRMAPIVersion}")

        Dim request As HttpWebRequest = WebRequest.Create(uri)
        request.Method = "PATCH"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"Bearer {managementAccessToken}")

        ' The body is written synchronously, and the stream must be closed by this Using before
        ' GetResponseAsync sends the request; the body is serialized with JavaScriptSerializer
        ' while replies are read with Newtonsoft.
        Using requestWriter = New StreamWriter(request.GetRequestStream())
            Dim json = New JavaScriptSerializer().Serialize(rmSessionHostUpdate)
            requestWriter.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync
        Dim rmSessionHost As rmSessionHost = Nothing

        Using reader = New System.IO.StreamReader(response.GetResponseStream())
            Dim responseText As String = reader.ReadToEnd()
            rmSessionHost = JsonConvert.DeserializeObject(Of rmSessionHost)(responseText)
        End Using

        ' The single host is wrapped in a list so the shared formatRMSessionHosts conversion can
        ' be reused, and First takes its only result.
        Dim rmSessionHosts = New List(Of Models.WVDv2.rmSessionHost)
        rmSessionHosts.Add(rmSessionHost)

        Return formatRMSessionHosts(rmSessionHosts, companyCode, hostPoolName).First

    End Function

    ''' <summary>
    ''' Mirrors patchRMSessionHost, but the body carries only assignedUser and leaves
    ''' allowNewSession untouched.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function patchRMSessionHostAssignedUser(ByVal managementAccessToken As String,
                                                         ByVal companyCode As String,
                                                         ByVal site As site,
                                                         ByVal hostPoolName As String,
                                                         ByVal sessionHostName As String,
                                                         ByVal assignedUser As String) As Task(Of sessionHost)

        ' The assignedUser value is sent exactly as passed in.
        Dim rmSessionHostUpdate = New updateRMSessionHostAssignedUser
        rmSessionHostUpdate.properties = New updateRMSessionHostAssignedUserProperties
        rmSessionHostUpdate.properties.assignedUser = assignedUser

        ' Patch the session host
        Dim uri As New Uri($"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostpools/{hostPoolName}/sessionHosts/{sessionHostName}?api-version={wvdRMAPIVersion}")

        Dim request As HttpWebRequest = WebRequest.Create(uri)
        request.Method = "PATCH"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"Bearer {managementAccessToken}")

        Using requestWriter = New StreamWriter(request.GetRequestStream())
            Dim json = New JavaScriptSerializer().Serialize(rmSessionHostUpdate)
            requestWriter.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync
        Dim rmSessionHost As rmSessionHost = Nothing

        Using reader = New System.IO.StreamReader(response.GetResponseStream())
            Dim responseText As String = reader.ReadToEnd()
            rmSessionHost = JsonConvert.DeserializeObject(Of rmSessionHost)(responseText)
        End Using

        Dim rmSessionHosts = New List(Of Models.WVDv2.rmSessionHost)
        rmSessionHosts.Add(rmSessionHost)

        Return formatRMSessionHosts(rmSessionHosts, companyCode, hostPoolName).First

    End Function

    ''' <summary>
    ''' Returns every host in the pool when no name is given, or a one-item list for a named host.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function getSessionHosts(ByVal managementAccessToken As String,
                                          ByVal companyCode As String,
                                          ByVal site As site,
                                          ByVal hostPoolName As String,
                                          Optional ByVal sessionHostName As String = "") As Task(Of List(Of Models.WVDv2.sessionHost))

        ' Empty, Nothing or whitespace-only names all take the list-all branch.
        If String.IsNullOrWhiteSpace(sessionHostName) Then

            ' An empty name filter is passed to getRMSessionHosts so that it fetches the whole
            ' pool.
            Return formatRMSessionHosts(Await getRMSessionHosts(managementAccessToken, site, hostPoolName, ""), companyCode, hostPoolName)

        Else

            Dim rmSessionHosts = New List(Of Models.WVDv2.rmSessionHost)
            Dim rmSessionHost = Await getRMSessionHost(managementAccessToken, site, hostPoolName, sessionHostName)
            ' A host that is not found yields Nothing rather than an empty list, so callers must
            ' check for Nothing as well as for an empty result.
            If rmSessionHost Is Nothing Then Return Nothing
            rmSessionHosts.Add(rmSessionHost)
            Return formatRMSessionHosts(rmSessionHosts, companyCode, hostPoolName)

        End If

    End Function

End Class
End Namespace
