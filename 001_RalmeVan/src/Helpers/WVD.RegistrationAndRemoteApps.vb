' Wraps calls to the WVD REST API that list an app group's remote apps, create and delete a host
' pool's registration info, add an app group and patch an app group's desktop. Each method builds
' a URL from wvdAPI and the tenant group, tenant and host pool names, then sends a JSON request
' with a bearer token in the Authorization header. POST and PATCH bodies are written with
' JavaScriptSerializer, and responses are read with Json.NET. Only the remote-app listing catches
' exceptions; the other methods let request and parsing errors reach their caller.
Imports System.Net
Imports System.IO
Imports RalmeVan.Models.WVD
Imports Newtonsoft.Json
Namespace Helpers
Partial Public Class WVD

#Region "group Tenant Group"
    ''' <summary>
    ''' Returns the remote apps of every page, with aliases filled in, or Nothing if any request,
    ''' parse or alias lookup throws.
    ''' </summary>
    Public Async Function GetAppGroupRemoteApps(ByVal wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, appGroupName As String, Optional nextPage As String = "") As Task(Of List(Of AppGroupRemoteApps))
        Try


            Dim json As String
            Dim output As List(Of AppGroupRemoteApps) = Nothing


            Dim wvdUrl

            ' A first call asks for up to 1000 entries sorted by name. A later page is the path
            ' from the "next" header appended to wvdAPIbase, so the name arguments are not used to
            ' build its URL.
            If String.IsNullOrWhiteSpace(nextPage) Then
                wvdUrl = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{appGroupName}/RemoteApps/?PageSize=1000&LastEntry=&SortField=RemoteAppName&IsDescending=False&InitialSkip=0")
            Else
                wvdUrl = New Uri($"{wvdAPIbase}{nextPage}")
            End If


            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(wvdUrl), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")

            Dim response As WebResponse = Await (request.GetResponseAsync())

            Using dataStream As Stream = response.GetResponseStream()
                Using reader As New StreamReader(dataStream)
                    json = reader.ReadToEnd()
                    output = JsonConvert.DeserializeObject(Of List(Of AppGroupRemoteApps))(json)
                End Using
            End Using

            ' GetValues gives Nothing when the response has no "next" header, which ends the
            ' recursion. Only the first value is followed, and each later page is appended to this
            ' page's list.
            Dim nextPageArray = response.Headers.GetValues("next")
            If nextPageArray IsNot Nothing Then
                output.AddRange(Await GetAppGroupRemoteApps(wvdAccessToken, "", "", "", "", nextPageArray(0)))
            End If

            ' The aliases always come from the "Default Tenant Group" and the "Default Remote App
            ' Group" of the same tenant and host pool, whatever tenantGroupName and appGroupName
            ' were passed.
            Dim RDSStartMenuApps = Await GetRDSStartMenuApps(wvdAccessToken, tenantName, "Default Tenant Group", hostPoolName, "Default Remote App Group")

            For Each app In output
                ' Find takes the first start-menu app with an equal RemoteAppName. Apps with no
                ' match keep the alias they were deserialized with.
                Dim temp = RDSStartMenuApps.Find(Function(x) x.RemoteAppName = app.RemoteAppName)
                If temp IsNot Nothing Then
                    app.AppAlias = temp.AppAlias
                End If
            Next


            Return output
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "Session Hosts Pools"
    ''' <summary>
    ''' Creates registration info for the host pool and returns only its token. Exceptions
    ''' propagate.
    ''' </summary>
    Public Async Function PostHostPoolRegistrationInfo(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String) As Task(Of String)
        Dim json As String
        Dim output As HostPoolRegistrationInfo = Nothing
        Dim wvdUrl = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/RegistrationInfos")

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(wvdUrl), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")


        Dim model As New HostPoolRegistrationInfo
        ' The expiration is 24 hours from now in UTC. Quoted separators make the format ignore the
        ' current culture, so 10:00 UTC becomes the next day's "...T10:00:00.0000000Z".
        Dim tempDate = Date.UtcNow.AddHours(24)
        model.ExpirationTime = tempDate.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fffffffZ")
        model.HostPoolName = hostPoolName
        model.TenantGroupName = tenantGroupName
        model.TenantName = tenantName

        ' The body must be written and the stream closed by this Using block before
        ' GetResponseAsync sends the request.
        Using streamWriter As New StreamWriter(request.GetRequestStream())
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            json = serializer.Serialize(model)
            streamWriter.Write(json)
        End Using


        Dim response As WebResponse = Await (request.GetResponseAsync())
        Using dataStream As Stream = response.GetResponseStream()
            Using reader As New StreamReader(dataStream)
                json = reader.ReadToEnd()
                output = JsonConvert.DeserializeObject(Of HostPoolRegistrationInfo)(json)
            End Using
        End Using
        Return output.Token
    End Function
    ''' <summary>
    ''' Removes the host pool's registration info. The response is disposed at once so its
    ''' connection is released; nothing from it is read.
    ''' </summary>
    Public Async Function DeleteHostPoolRegistrationInfo(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String) As Task
        Dim wvdUrl = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/RegistrationInfos")

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(wvdUrl), HttpWebRequest)
        request.Method = "DELETE"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")


        Using response As WebResponse = Await (request.GetResponseAsync())
        End Using
    End Function
#End Region

#Region "Add App Group"
    ''' <summary>
    ''' The app group's name comes from AppGroup itself, and the whole object is serialized as the
    ''' request body.
    ''' </summary>
    Public Async Function PostHostPoolAppGroup(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, AppGroup As AppGroupWVD) As Task

        Dim json As String
        Dim wvdUrl = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{AppGroup.AppGroupName}")

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(wvdUrl), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")


        Using streamWriter As New StreamWriter(request.GetRequestStream())
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            json = serializer.Serialize(AppGroup)
            streamWriter.Write(json)

        End Using

        Using response As WebResponse = Await (request.GetResponseAsync())
        End Using

    End Function
#End Region

    ''' <summary>
    ''' Sends RDSRemoteDesktop as a PATCH to the desktop of the named app group. The verb is sent as
    ''' the string "Patch", and the response is disposed unread.
    ''' </summary>
    Public Async Function PatchRDSRemoteDesktop(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, AppGroupName As String, RDSRemoteDesktop As RDSRemoteDesktop) As Task

        Dim json As String
        Dim wvdUrl = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups/{AppGroupName}/Desktop")

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(wvdUrl), HttpWebRequest)
        request.Method = "Patch"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")


        Using streamWriter As New StreamWriter(request.GetRequestStream())
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            json = serializer.Serialize(RDSRemoteDesktop)
            streamWriter.Write(json)

        End Using

        Using response As WebResponse = Await (request.GetResponseAsync())
        End Using

    End Function
End Class
End Namespace
