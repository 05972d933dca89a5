' Sends calls to the host pool endpoints of the WVD REST API at wvdAPI, addressed by tenant group,
' tenant and pool name, each with a bearer token header. A pool is either patched with its whole
' serialized object or deleted. Deleting it also removes the resource pool of the same name
' through the QuadaRix SOAP client. Listing a pool's app groups follows the "next" header page by
' page. It then fills each group with its remote apps or desktop friendly name, plus its users,
' using the class's other lookups.
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.IO
Imports Newtonsoft.Json
Imports RalmeVan.Models
Imports RalmeVan.Models.WVD
Imports System.Web.Script.Serialization

Namespace Helpers
Partial Public Class WVD


	''' <summary>
	''' Updates Metadata on the Host Pool
	''' </summary>
	''' <param name="wvdAccessToken">An Access Token</param>
	''' <param name="HostPool">An HostPoolWVD object</param>
	''' <returns></returns>

	Public Async Function PatchHostPool(wvdAccessToken As String, tenantName As String, tenantGroupName As String, HostPool As RalmeVan.Models.WVD.HostPoolWVD) As Task

		' The pool name in the URL is taken from the object being sent, so the request always
		' targets the pool that the body describes.
		Dim URL As Uri = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}", wvdAPI, tenantGroupName, tenantName, HostPool.HostPoolName))
		Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)

		request.Method = "PATCH"
		request.ContentType = "application/json"
		request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))

		' The body must be written and the writer disposed before GetResponseAsync runs, because
		' disposing the writer closes the request stream.
		Using writer = New StreamWriter(request.GetRequestStream())
			
			Dim serializer As JavaScriptSerializer = New JavaScriptSerializer()
			' JavaScriptSerializer writes every public property of HostPoolWVD, so the patch sends
			' the whole object, not just the changed fields.
			Dim json As String = serializer.Serialize(HostPool)
			writer.Write(json)             
			
		End Using

		' The response is never read. Awaiting it sends the request, and a non-success status
		' raises a WebException to the caller.
		Using TenantGroups As WebResponse = Await request.GetResponseAsync
		End Using
	End Function

	''' <summary>
	''' Deletes the Host Pool
	''' </summary>
	''' <param name="wvdAccessToken">An Access Token</param>
	''' <returns></returns>

	Public Async Function DeleteHostPool(wvdAccessToken As String,companyCode As String, tenantName As String, tenantGroupName As String, HostPoolName As String) As Task

		Dim URL As Uri = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}", wvdAPI, tenantGroupName, tenantName, HostPoolName))

		Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)

		request.Method = "DELETE"
		request.ContentType = "application/json"
		request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))

		' An error from the API delete ends the method here, so the SOAP resource pool is only
		' deleted after the API delete succeeds.
		Using TenantGroups As WebResponse = Await request.GetResponseAsync
		End Using
		Dim cwSoap As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(companyCode)
		Dim b As Boolean = cwSoap.DeleteResourcePool(QuadaRixWS.GetAuthToken(companyCode), companyCode, HostPoolName)
		cwSoap.Close()


	End Function

	''' <summary>
	''' Gets App Groups
	''' </summary>
	''' <param name="wvdAccessToken"></param>
	''' <returns></returns>

	Public Async Function GetHostPoolAppGroups(wvdAccessToken As String, tenantName As String, tenantGroupName As String, hostPoolName As String, Optional nextPage As String = "") As Task(Of List(Of AppGroup))

		Try

			Dim URL = Nothing
			' An empty or whitespace nextPage means the first page, fetched with PageSize=1000 and
			' sorted ascending by AppGroupName.
			If String.IsNullOrWhiteSpace(nextPage) Then

				URL = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/{3}/AppGroups/?PageSize=1000&LastEntry=&SortField=AppGroupName&IsDescending=False&InitialSkip=0", wvdAPI, tenantGroupName, tenantName, hostPoolName))

			Else

				' A later page's link is appended to wvdAPIbase as it stands.
				URL = New Uri(String.Format("{0}{1}", wvdAPIbase, nextPage))

			End If

			Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)

			request.Method = "GET"
			request.ContentType = "application/json"
			request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))

			Dim TenantGroups As WebResponse = Await request.GetResponseAsync

			Dim appGroups As List(Of AppGroup) = Nothing
			Dim stream As Stream = TenantGroups.GetResponseStream
			Using reader = New StreamReader(stream)
				Dim readerString As String = reader.ReadToEnd()
				appGroups = JsonConvert.DeserializeObject(Of List(Of AppGroup))(readerString)
			End Using

			' GetValues returns Nothing when the header is absent, and that is what ends the
			' recursion.
			Dim nextRule() As String = TenantGroups.Headers.GetValues("next")
			If nextRule IsNot Nothing Then
				' The URL then comes from the "next" header, but the later page's groups are looked
				' up by the same tenant and pool names; any failure on a later page turns the whole
				' result into Nothing.
				appGroups.AddRange(Await GetHostPoolAppGroups(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, nextRule(0)))
			End If

			For Each grp In appGroups

				' The default group is skipped so that no lookups are made for it, and it is
				' removed after the loop.
				If grp.AppGroupName = "Default Remote App Group" Then Continue For

				grp.ResourceName = GetHostPoolTypeName(grp.ResourceType)

				' Only groups whose type maps to "RemoteApp" get their remote apps; every other
				' type is treated as a desktop.
				If grp.ResourceName = "RemoteApp" Then
					grp.RemoteApps = Await GetAppGroupRemoteApps(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, grp.AppGroupName, "")
				Else
					Dim rdInfo = Await GetRDSRemoteDesktop(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, grp.AppGroupName, "")
					grp.RemoteDesktopFriendlyName = rdInfo.friendlyName
				End If

				grp.Users = Await GetHostPoolAppGroupUsers(wvdAccessToken, tenantName, tenantGroupName, hostPoolName, grp.AppGroupName, "")

			Next

			'We remove the Default Remote App Group because it comes from the WVD API
			Dim RemoteAppsGroup = appGroups.Find(Function(f) f.AppGroupName = "Default Remote App Group")
			If RemoteAppsGroup IsNot Nothing Then appGroups.Remove(RemoteAppsGroup)

			Return appGroups

		Catch ex As Exception
			' Any failure, including a lookup for a single group, gives Nothing rather than an
			' empty list, so callers must check for Nothing.
			Return Nothing
		End Try

	End Function

  
End Class
End Namespace
