Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Models.WVDv2

Namespace Helpers
    ''' <summary>
    ''' The smallest versions of the WVDv2 members (issue 13 owns them) that Helpers.User.DisableUser
    ''' calls: host pools and application groups of the company's WVD sites through Azure Resource
    ''' Manager, and the users assigned to an application group (its role assignments, named through
    ''' graph.windows.net).
    ''' </summary>
    Partial Public Class WVDv2

        Public Async Function getApplicationGroups(managementAccessToken As String, graphWindowsAccessToken As String, companyCode As String, site As site, hostPoolName As String, applicationGroupName As String) As Task(Of List(Of applicationGroup))
            Dim result As New List(Of applicationGroup)
            For Each s In If(site Is Nothing, getWVDSupportedSites(companyCode), New List(Of site) From {site})
                Dim groups = JsonConvert.DeserializeObject(Of rmApplicationGroups)(Await ArmRequest(managementAccessToken, "GET", $"{azureRMAPI}/subscriptions/{s.subscriptionId}/resourceGroups/{s.resourceGroup}/providers/Microsoft.DesktopVirtualization/applicationGroups?api-version={wvdRMAPIVersion}"))
                For Each g In groups.value.Where(Function(f) (String.IsNullOrWhiteSpace(hostPoolName) OrElse f.properties.hostPoolArmPath.Split("/"c).Last.Equals(hostPoolName, StringComparison.InvariantCultureIgnoreCase)) AndAlso
                                                     (String.IsNullOrWhiteSpace(applicationGroupName) OrElse f.name.Equals(applicationGroupName, StringComparison.InvariantCultureIgnoreCase)))
                    result.Add(New applicationGroup With {.name = g.name, .site = s})
                Next
            Next
            Return result
        End Function

        ''' <summary>The user principal names and group names assigned to the application group.</summary>
        Public Async Function getApplicationGroupMembers(managementAccessToken As String, graphWindowsAccessToken As String, companyCode As String, site As site, applicationGroupName As String) As Task(Of applicationGroupMembers)
            Dim result As New applicationGroupMembers With {.Users = New List(Of String), .Groups = New List(Of String)}
            For Each assignment In Await RoleAssignments(managementAccessToken, site, applicationGroupName)
                Dim principal = JObject.Parse(Await ArmRequest(graphWindowsAccessToken, "GET", $"{graphWindowsAPI}/{site.tenantId}/directoryObjects/{assignment("properties")("principalId")}?api-version=1.6"))
                If CStr(principal("objectType")) = "Group" Then result.Groups.Add(CStr(principal("displayName"))) Else result.Users.Add(CStr(principal("userPrincipalName")))
            Next
            Return result
        End Function

        ''' <summary>Removes the role assignments of the user (or group) on the application group.</summary>
        Public Async Function deleteApplicationGroupMember(managementAccessToken As String, graphWindowsAccessToken As String, site As site, applicationGroupName As String, member As String) As Task
            Dim kind = If(member.Contains("@"), "users", "groups")
            Dim filter = If(kind = "users", "", $"?$filter=displayName eq '{member.Replace("'", "''")}'&")
            Dim found = JObject.Parse(Await ArmRequest(graphWindowsAccessToken, "GET", If(kind = "users", $"{graphWindowsAPI}/{site.tenantId}/users/{Uri.EscapeDataString(member)}?api-version=1.6", $"{graphWindowsAPI}/{site.tenantId}/groups{filter}api-version=1.6")))
            Dim objectId = CStr(If(kind = "users", found("objectId"), found("value")(0)("objectId")))
            For Each assignment In (Await RoleAssignments(managementAccessToken, site, applicationGroupName)).Where(Function(a) CStr(a("properties")("principalId")) = objectId)
                Await ArmRequest(managementAccessToken, "DELETE", $"{azureRMAPI}{assignment("id")}?api-version=2018-07-01")
            Next
        End Function

        Private Async Function RoleAssignments(managementAccessToken As String, site As site, applicationGroupName As String) As Task(Of IEnumerable(Of JToken))
            Dim scope = $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization/applicationGroups/{applicationGroupName}"
            Return JObject.Parse(Await ArmRequest(managementAccessToken, "GET", $"{azureRMAPI}{scope}/providers/Microsoft.Authorization/roleAssignments?api-version=2018-07-01&$filter=atScope()"))("value")
        End Function

        Private Async Function ArmRequest(accessToken As String, method As String, url As String) As Task(Of String)
            Dim httpRequest As HttpWebRequest = WebRequest.Create(New Uri(url))
            httpRequest.Method = method
            httpRequest.Headers.Add("Authorization", "Bearer " & accessToken)
            Using response = Await httpRequest.GetResponseAsync(), reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Function
    End Class
End Namespace
