Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Helpers
    ''' <summary>
    ''' The directory-role calls that the classic WVD helpers make, on Microsoft Graph.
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

        ''' <summary>The members of a directory role.</summary>
        Public Async Function GetUserDirectoryRoles(graphAccessToken As String, roleId As String) As Task(Of Models.CWAzureRM.msGraphUsers)
            Return Await graphGet(Of Models.CWAzureRM.msGraphUsers)(graphAccessToken, $"https://graph.microsoft.com/v1.0/directoryRoles/{roleId}/members")
        End Function

    End Class
End Namespace
