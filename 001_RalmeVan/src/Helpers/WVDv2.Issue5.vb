Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Models.WVDv2

Namespace Helpers
    ''' <summary>
    ''' Issue 5's piece of the WVD v2 (Azure Resource Manager) helper: the members that
    ''' ResourceManagement.GetResourcePools calls for a v2 host pool's user count.
    ''' </summary>
    Partial Public Class WVDv2

        Private Shared Async Function GetJson(token As String, url As String) As Task(Of JObject)
            Using wc As New WebClient
                wc.Headers.Add("Authorization", $"Bearer {token}")
                Return JObject.Parse(Await wc.DownloadStringTaskAsync(url))
            End Using
        End Function

        ''' <summary>The site's host pools (only the named one when a name is given); Nothing when the named pool does not exist.</summary>
        Public Async Function getHostPools(managementAccessToken As String, companyCode As String, site As site, Optional hostPoolName As String = "") As Task(Of List(Of hostpool))
            If site Is Nothing Then
                ' Without a site, every WVD site of the company is searched.
                Dim all As New List(Of hostpool)
                For Each s In getWVDSupportedSites(companyCode)
                    Dim found = Await getHostPools(managementAccessToken, companyCode, s, hostPoolName)
                    If found IsNot Nothing Then all.AddRange(found)
                Next
                Return all
            End If
            Dim url = $"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/hostPools"
            Dim pools As List(Of rmHostPool)
            Try
                If String.IsNullOrWhiteSpace(hostPoolName) Then
                    pools = (Await GetJson(managementAccessToken, $"{url}?api-version={wvdRMAPIVersion}"))("value").ToObject(Of List(Of rmHostPool))
                Else
                    pools = New List(Of rmHostPool) From {(Await GetJson(managementAccessToken, $"{url}/{hostPoolName}?api-version={wvdRMAPIVersion}")).ToObject(Of rmHostPool)}
                End If
            Catch ex As WebException When TryCast(ex.Response, HttpWebResponse)?.StatusCode = HttpStatusCode.NotFound
                Return Nothing
            End Try
            Return pools.Select(Function(p) New hostpool With {.name = p.name, .site = site, .properties = JObject.FromObject(p.properties).ToObject(Of hostPoolProperties)}).ToList
        End Function

        ''' <summary>
        ''' Users (user principal names) and groups (display names) given the desktop-user role on
        ''' the host pool's application groups.
        ''' </summary>
        Public Async Function getHostPoolUsers(managementAccessToken As String, graphAccessToken As String, companyCode As String, site As site, hostPoolName As String) As Task(Of applicationGroupMembers)
            Dim result As New applicationGroupMembers With {.Users = New List(Of String), .Groups = New List(Of String)}
            Dim groups = (Await GetJson(managementAccessToken, $"{azureRMAPI}/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/applicationGroups?api-version={wvdRMAPIVersion}"))("value").ToObject(Of List(Of rmApplicationGroup))
            For Each g In groups.Where(Function(f) f.properties.hostPoolArmPath.Split("/"c).Last.Equals(hostPoolName, StringComparison.InvariantCultureIgnoreCase))
                Dim assignments = Await GetJson(managementAccessToken, $"{azureRMAPI}{g.id}/providers/Microsoft.Authorization/roleAssignments?api-version=2015-07-01&$filter=atScope()")
                For Each a In assignments("value")
                    Dim principal = Await GetJson(graphAccessToken, $"{graphWindowsAPI}/{site.tenantId}/directoryObjects/{a("properties").Value(Of String)("principalId")}?api-version=1.6")
                    If principal.Value(Of String)("objectType") = "Group" Then
                        If Not result.Groups.Contains(principal.Value(Of String)("displayName")) Then result.Groups.Add(principal.Value(Of String)("displayName"))
                    ElseIf Not result.Users.Contains(principal.Value(Of String)("userPrincipalName")) Then
                        result.Users.Add(principal.Value(Of String)("userPrincipalName"))
                    End If
                Next
            Next
            Return result
        End Function

    End Class
End Namespace
