' Looks up a data center's API key in the database and uses it to ask the VDC tools service to
' start that data center. StartDataCenter calls GetAPIKey first, then sends a JSON PUT whose
' Action is "Start" with an empty ServerList, and it reports success only for HTTP 200.
Imports RalmeVan.Data
Imports System.Net
Imports System.Web.Script.Serialization
Imports System.Net.Http
Imports System.IO
Imports System.Security.Cryptography

Namespace Helpers
    Public Class VDCToolsAPI


        Public Function GetAPIKey(ByVal dataCenterCode As String) As String
            Using db As New RalmeVanDbContext
                ' The code comparison ignores case, and if several rows match, the first one
                ' returned is used.
                Dim existingDcCodeAPIKey = (From t In db.DatacentersAPIKEYs.AsNoTracking Where t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                If existingDcCodeAPIKey IsNot Nothing Then
                    Dim apiKey As String = existingDcCodeAPIKey.ExistingDCAPIKey
                    Return apiKey
                End If
                ' An unknown code gives an empty string, which StartDataCenter still sends as the
                ' apikey header.
                Return ""
            End Using
        End Function

        Public Function StartDataCenter(ByVal dataCenterCode As String) As Boolean
            Dim restrictedIpApi = New Uri(String.Format(String.Concat(APIUrls.VDCToolsAPI(), "/api/Sddc?dataCenterCode=", dataCenterCode)))

            Dim request = CType(HttpWebRequest.Create(restrictedIpApi), HttpWebRequest)
            request.Method = "PUT"
            request.ContentType = "application/json"
            request.Headers.Add("HTTP", "1.1")
            Dim apiKey As String = GetAPIKey(dataCenterCode)
            request.Headers.Add("apikey", apiKey)
            ' The body is written, and the writer closed, before GetResponse is called, so the
            ' request is complete when it is sent.
            Using streamWriter = New StreamWriter(request.GetRequestStream())
                Dim jSONSerializer As JavaScriptSerializer = New JavaScriptSerializer()

                Dim jsonStartMessage = jSONSerializer.Serialize(New With {.Action = "Start", .ServerList = New List(Of String)})


                streamWriter.Write(jsonStartMessage)
            End Using

            Using response = CType(request.GetResponse(), HttpWebResponse)
                ' GetResponse throws a WebException for error statuses, so False is returned only
                ' for other non-error statuses such as 204.
                If response.StatusCode = HttpStatusCode.OK Then
                    Return True
                Else
                    Return False
                End If
            End Using

        End Function


    End Class
End Namespace
