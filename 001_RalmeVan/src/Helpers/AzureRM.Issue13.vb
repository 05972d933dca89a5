Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Helpers
    ''' <summary>
    ''' The smallest AzureRM members that the classic WVD helpers call (issue 13), on Microsoft Graph.
    ''' Helpers/AzureRM.vb, AzureRM.2.vb and AzureRM.Users.vb hold the whole ones.
    ''' </summary>
    Partial Public Class AzureRM

        Private Async Function graphGet(Of T)(accessToken As String, url As String) As Task(Of T)
            Dim request As HttpWebRequest = WebRequest.Create(url)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {accessToken}")
            Using response = Await request.GetResponseAsync(), reader As New StreamReader(response.GetResponseStream())
                Return JsonConvert.DeserializeObject(Of T)(reader.ReadToEnd())
            End Using
        End Function

        ''' <summary>The tenant (tid claim) of an Azure AD access token.</summary>
        Public Function GetTenantId(accessToken As String) As String
            Dim payload = accessToken.Split("."c)(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
            payload &= New String("="c, (4 - payload.Length Mod 4) Mod 4)
            Return CStr(JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(payload)))("tid"))
        End Function

        Public Async Function GetServicePrincipal(graphAccessToken As String, applicationName As String) As Task(Of Models.CWAzureRM.ServicePrincipals)
            Return Await graphGet(Of Models.CWAzureRM.ServicePrincipals)(graphAccessToken, $"https://graph.microsoft.com/beta/{GetTenantId(graphAccessToken)}/ServicePrincipals?$filter=displayName+eq+'{applicationName}'")
        End Function

        ''' <summary>Every user of the directory (all pages from nextLink on).</summary>
        Public Async Function GetUsers(graphAccessToken As String, nextLink As String) As Task(Of List(Of Models.CWAzureRM.GraphUser))
            Dim page = Await graphGet(Of Models.CWAzureRM.GraphUsers)(graphAccessToken, If(String.IsNullOrEmpty(nextLink), "https://graph.microsoft.com/v1.0/users", nextLink))
            If Not String.IsNullOrEmpty(page.OdataNextLink) Then page.value.AddRange(Await GetUsers(graphAccessToken, page.OdataNextLink))
            Return page.value
        End Function

        ''' <summary>The id of the directory's Company (Global) Administrator role, Nothing when it is not activated.</summary>
        Public Async Function GetCompanyAdministratorDirectoryRoleId(graphAccessToken As String) As Task(Of String)
            Dim roles = Await graphGet(Of Models.CWAzureRM.DirectoryRoles)(graphAccessToken, "https://graph.microsoft.com/v1.0/directoryRoles")
            Return roles.value.Where(Function(r) r.displayName = "Company Administrator" OrElse r.displayName = "Global Administrator").Select(Function(r) r.id).FirstOrDefault()
        End Function

        ''' <summary>The members of a directory role.</summary>
        Public Async Function GetUserDirectoryRoles(graphAccessToken As String, roleId As String) As Task(Of Models.CWAzureRM.msGraphUsers)
            Return Await graphGet(Of Models.CWAzureRM.msGraphUsers)(graphAccessToken, $"https://graph.microsoft.com/v1.0/directoryRoles/{roleId}/members")
        End Function

    End Class
End Namespace
