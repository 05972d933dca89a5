''' <summary>
''' Calls the API that test.sh started in its host on loopback (RALMEVAN_URL, by default
''' http://127.0.0.1:8080/).
''' </summary>
Public Module Api

    Public ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("RALMEVAN_URL"), "http://127.0.0.1:8080/")

    Private ReadOnly Client As New HttpClient() With {.BaseAddress = New Uri(BaseUrl), .Timeout = TimeSpan.FromMinutes(3)}

    Public Function Send(method As String, path As String, Optional body As String = Nothing, Optional headers As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim request As New HttpRequestMessage(New HttpMethod(method), path)
        If body IsNot Nothing Then request.Content = New StringContent(body, System.Text.Encoding.UTF8, "application/json")
        If headers IsNot Nothing Then
            For Each h In headers
                request.Headers.TryAddWithoutValidation(h.Key, h.Value)
            Next
        End If
        Return Client.SendAsync(request).Result
    End Function

    Public Function Text(response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

End Module
