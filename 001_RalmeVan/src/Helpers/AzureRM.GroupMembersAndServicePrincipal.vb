' Reads directory data from the Microsoft Graph beta endpoint for the tenant that GetTenantId
' derives from the caller's access token. Both functions build a tenant-scoped URL, send a GET
' with a bearer token, and deserialize the JSON body with Newtonsoft.Json into CWAzureRM models.
' Group membership arrives in pages, so GetGroupMembers calls itself with each continuation link
' and merges every page into one list.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net
Imports System.Security.Cryptography
Imports RalmeVan.Models
Imports RalmeVan.Models.CWAzureRM
Imports System.Threading.Tasks

Namespace Helpers
Partial Public Class AzureRM
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function GetGroupMembers(ByVal graphAccessToken As String, ByVal groupId As String, Optional ByVal nextLink As String = "") As Task(Of List(Of CWAzureRM.GroupMember))
        Dim tenantId As String = GetTenantId(graphAccessToken)
        Dim getGroupRequestURL As Uri
        ' The first call builds the URL and asks for up to 999 members per page. Recursive calls
        ' use the service's continuation link unchanged, because it already carries the tenant,
        ' the group and the paging position.
        If String.IsNullOrWhiteSpace(nextLink) Then
            getGroupRequestURL = New Uri(String.Format("{0}{1}/groups/{2}/members?$top=999", Me.graphMicrosoftAPIBeta, tenantId, groupId))
        Else
            getGroupRequestURL = New Uri(nextLink)
        End If
        Dim httpRequest As HttpWebRequest = WebRequest.Create(getGroupRequestURL)
        httpRequest.Method = "GET"
        httpRequest.ContentType = "application/json"
        httpRequest.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphAccessToken))

        Dim response As WebResponse = Await httpRequest.GetResponseAsync()
        Dim result As CWAzureRM.GroupMembers = Nothing
        Using details As Stream = response.GetResponseStream()
            Using reader As New StreamReader(details)
                Dim responseText As String = reader.ReadToEnd()
                result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of CWAzureRM.GroupMembers)(responseText)
            End Using
        End Using
        If Not String.IsNullOrWhiteSpace(result.OdataNextLink) Then
            ' memberList is the same List object as result.value, so AddRange grows the list that
            ' is returned. For example, with 999-member pages, 2500 members arrive as 999, 999 and
            ' 502 over three nested calls, and the outermost call returns all 2500.
            Dim memberList As List(Of CWAzureRM.GroupMember) = result.value
            memberList.AddRange(Await GetGroupMembers(graphAccessToken, groupId, result.OdataNextLink))
        End If
        Return result.value
    End Function
    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function GetServicePrincipal(ByVal graphAccessToken As String, ByVal applicationName As String) As Task(Of CWAzureRM.ServicePrincipals)
        Dim tenantId As String = GetTenantId(graphAccessToken)
        ' The filter matches on display name only, so several principals can match. The whole
        ' deserialized collection is returned, and callers choose among the matches.
        Dim getSPRequestURL = New Uri(String.Format("{0}{1}/ServicePrincipals?$filter=displayName+eq+'{2}'", graphMicrosoftAPIBeta, tenantId, applicationName))
        Dim httpRequest As HttpWebRequest = WebRequest.Create(getSPRequestURL)
        httpRequest.Method = "GET"
        httpRequest.ContentType = "application/json"
        httpRequest.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphAccessToken))

        Dim response As WebResponse = Await httpRequest.GetResponseAsync()
        Dim result As CWAzureRM.ServicePrincipals = Nothing
        Using details As Stream = response.GetResponseStream()
            Using reader As StreamReader = New StreamReader(details)
                Dim responseText As String = reader.ReadToEnd()
                result = JsonConvert.DeserializeObject(Of CWAzureRM.ServicePrincipals)(responseText)
            End Using
        End Using

        Return result
    End Function
End Class
End Namespace
