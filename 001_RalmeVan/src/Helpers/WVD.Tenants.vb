' Wraps REST calls for one tenant inside a tenant group: update it with a JSON PATCH, read it,
' delete it, and list its host pools. Each method builds its address from wvdAPI plus the group
' and tenant names and sends the access token as a Bearer header. GetTenant reads the tenant
' record and then fills its HostPools through GetTenantHostPools. That method follows the "next"
' response header page by page and maps each raw pool into a TenantHostPool. Only GetTenant
' catches errors; the other methods let request failures reach the caller.
Imports System.Collections.Generic
Imports System.Data.Entity
Imports System.Data.SqlTypes
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports RalmeVan.Models.WVD
Imports System.Linq.Dynamic
Imports RalmeVan.ResourceManagment
Imports System.Net.Http
Imports System.Threading.Tasks

Namespace Helpers
Partial Public Class WVD

#Region "Tenant"
    ''' <summary>
    ''' The body must be fully written and its stream closed by the Using block before
    ''' GetResponseAsync is called. The response is disposed unread, so success shows only as the
    ''' absence of a WebException.
    ''' </summary>
    Async Function PatchTenant(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, ByVal Tenant As TenantWVD) As Task
        Dim wvdURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}", wvdAPI, tenantGroupName, tenantName))
        Dim request As HttpWebRequest = WebRequest.Create(wvdURI)
        request.Method = "PATCH"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        Using writer = New StreamWriter(request.GetRequestStream())
            Dim sJson As String = New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(Tenant)
            writer.Write(sJson)
        End Using
        Using webResp As WebResponse = Await request.GetResponseAsync()
        End Using
    End Function

    Async Function GetTenant(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, Optional ByVal nextPage As String = "") As Task(Of TenantInfo)
        Dim wvdURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}", wvdAPI, tenantGroupName, tenantName))
        Dim request As HttpWebRequest
        request = WebRequest.Create(wvdURI)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        Try
            Dim webResp = Await request.GetResponseAsync()

            Dim aadClient As TenantInfo
            aadClient = Nothing
            Dim responseStream = webResp.GetResponseStream()
            Using sr As StreamReader = New StreamReader(responseStream)
                Dim json = sr.ReadToEnd()
                aadClient = JsonConvert.DeserializeObject(Of TenantInfo)(json)
            End Using
            ' The host-pool fetch sits inside the same Try, so a WebException on any page of pools
            ' makes the whole call return Nothing, not a tenant without pools.
            aadClient.HostPools = Await GetTenantHostPools(wvdAccessToken, tenantName, tenantGroupName, "")
            Return aadClient
        Catch ex As WebException
            ' ex.Response is Nothing when no response arrived, for example on a connection
            ' failure, hence the null-conditional Close. Every WebException, including a missing
            ' tenant, ends as a Nothing result.
            Dim webResponse = DirectCast(ex.Response, HttpWebResponse)
            webResponse?.Close()
            Return Nothing
        End Try
    End Function

    Async Function DeleteTenant(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String) As Task
        Dim wvdURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}", wvdAPI, tenantGroupName, tenantName))
        Dim request As HttpWebRequest
        request = WebRequest.Create(wvdURI)
        request.Method = "DELETE"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        Using webResp As WebResponse = Await request.GetResponseAsync()
        End Using
    End Function
#End Region

#Region "HostPool"

    Async Function GetTenantHostPools(ByVal wvdAccessToken As String, ByVal tenantName As String, ByVal tenantGroupName As String, Optional ByVal nextPage As String = "") As Task(Of List(Of TenantHostPool))
        Dim wvdURI
        wvdURI = Nothing
        ' The first page uses a fixed query of up to 1000 pools sorted by HostPoolName ascending.
        ' Later pages take the header value as a path appended to wvdAPIbase instead of wvdAPI.
        If String.IsNullOrWhiteSpace(nextPage) Then
            wvdURI = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/HostPools/?PageSize=1000&LastEntry=&SortField=HostPoolName&IsDescending=False&InitialSkip=0", wvdAPI, tenantGroupName, tenantName))
        Else
            wvdURI = New Uri(String.Format("{0}{1}", wvdAPIbase, nextPage))
        End If
        Dim request As HttpWebRequest
        request = WebRequest.Create(wvdURI)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        Dim webResp As WebResponse = Await request.GetResponseAsync()

        Dim response As List(Of ExistingHostPoolWVD)
        response = Nothing
        Dim responseStream = webResp.GetResponseStream()
        Using sr As StreamReader = New StreamReader(responseStream)
            Dim json = sr.ReadToEnd()
            response = JsonConvert.DeserializeObject(Of List(Of ExistingHostPoolWVD))(json)
        End Using

        Dim nextPools As List(Of TenantHostPool) = Nothing
        ' GetValues returns Nothing when the header is absent, which ends the recursion; only the
        ' first value is followed.
        Dim next_page = webResp.Headers.GetValues("next")
        If next_page IsNot Nothing Then
            ' The remaining pages are fetched before this page is mapped, yet they are appended
            ' after it. For example, with pages A and B the result is A's pools followed by B's.
            ' Each extra page adds one level of recursion.
            nextPools = Await GetTenantHostPools(wvdAccessToken, tenantName, tenantGroupName, next_page(0))
        End If

        Dim hostPools As New List(Of TenantHostPool)
        For Each r In response
            Dim hpWVD As New TenantHostPool
            hpWVD.FriendlyName = r.FriendlyName
            hpWVD.HostPoolName = r.HostPoolName
            ' The raw load balancer value is cast to Integer and turned into a display name by
            ' GetLoadBalancerTypeName.
            hpWVD.LoadBalancerType = Me.GetLoadBalancerTypeName(CInt(r.LoadBalancerType))
            hpWVD.MaxSessionLimit = r.MaxSessionLimit
            hpWVD.Persistent = r.Persistent
            hpWVD.TenantName = tenantName
            hpWVD.ValidationEnv = r.ValidationEnv
            ' Persistent pools are labelled "VDI User" and their MaxSessionLimit is overwritten
            ' with 1, whatever was copied above. For example, a persistent pool reporting 10 is
            ' returned with 1. Non-persistent pools keep the reported limit and are labelled
            ' "Shared".
            If (r.Persistent = True) Then
                hpWVD.HostPoolType = "VDI User"
                hpWVD.MaxSessionLimit = 1
            Else
                hpWVD.HostPoolType = "Shared"
            End If
            hostPools.Add(hpWVD)
        Next
        If nextPools IsNot Nothing Then
            hostPools.AddRange(nextPools)
        End If
        Return hostPools
    End Function
#End Region
End Class
End Namespace
