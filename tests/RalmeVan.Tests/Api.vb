''' <summary>
''' Calls the API that test.sh started in its host on loopback (RALMEVAN_URL, by default
''' http://127.0.0.1:8080/).
''' </summary>
Public Module Api

    ''' <summary>
    ''' The If with two arguments falls back to the loopback default only when the environment
    ''' variable is unset (Nothing).
    ''' </summary>
    Public ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("RALMEVAN_URL"), "http://127.0.0.1:8080/")

    ''' <summary>
    ''' One client is shared by every test. Relative paths given to Send resolve against
    ''' BaseAddress, and the base's trailing slash makes "Client" become a child of it rather than
    ''' replacing its last segment. The three-minute timeout covers slow routes.
    ''' </summary>
    Private ReadOnly Client As New HttpClient() With {.BaseAddress = New Uri(BaseUrl), .Timeout = TimeSpan.FromMinutes(3)}

    ''' <summary>
    ''' Builds a single request. A body, when one is given, is sent as UTF-8 JSON. Headers go in
    ''' without validation, so custom names such as Token and APIKey, and a preformatted
    ''' Authorization value, pass through unchanged.
    ''' </summary>
    Public Function Send(method As String, path As String, Optional body As String = Nothing, Optional headers As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim request As New HttpRequestMessage(New HttpMethod(method), path)
        If body IsNot Nothing Then request.Content = New StringContent(body, System.Text.Encoding.UTF8, "application/json")
        If headers IsNot Nothing Then
            For Each h In headers
                request.Headers.TryAddWithoutValidation(h.Key, h.Value)
            Next
        End If
        ' Blocks on .Result until the response is complete. A non-success status comes back as a
        ' normal response, not an exception, which is why callers assert on StatusCode themselves.
        Return Client.SendAsync(request).Result
    End Function

    Public Function Text(response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

End Module

''' <summary>
''' Signs in through POST /Authenticate as the seeded API user (or another) and returns the token.
''' </summary>
Public Module SignIn

    Public Const SeedUser As String = "apiuser"
    Public Const SeedPassword As String = "RalmeVan-Api-2024!"
    Public Const SeedApiKey As String = "98bb417e8020e30093554cbdfc68c5d6"

    ''' <summary>
    ''' The Basic credential is "user:password" encoded as UTF-8 and then Base64. The PartnerCode
    ''' header is added only when a code is passed, which lets a test act as a sub-partner such as
    ''' rvs.
    ''' </summary>
    Public Function Authenticate(Optional user As String = SeedUser, Optional password As String = SeedPassword, Optional apiKey As String = SeedApiKey, Optional partnerCode As String = Nothing) As HttpResponseMessage
        Dim headers As New Dictionary(Of String, String) From {
            {"Authorization", "Basic " & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(user & ":" & password))},
            {"APIKey", apiKey}}
        If partnerCode IsNot Nothing Then headers.Add("PartnerCode", partnerCode)
        ' Passes an empty string rather than Nothing, so the POST still carries empty JSON
        ' content.
        Return Api.Send("POST", "Authenticate", "", headers)
    End Function

    Public Function Token(Optional user As String = SeedUser, Optional password As String = SeedPassword, Optional apiKey As String = SeedApiKey, Optional partnerCode As String = Nothing) As String
        Dim response = Authenticate(user, password, apiKey, partnerCode)
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        ' The token is read from the Token response header. Single throws if that header is
        ' missing or repeated, and the assertion above fails first on any status other than 200.
        Return response.Headers.GetValues("Token").Single()
    End Function

    Public Function WithToken(token As String) As Dictionary(Of String, String)
        ' Uses the same header name the sign-in response used, so a token is sent back exactly as
        ' it was received.
        Return New Dictionary(Of String, String) From {{"Token", token}}
    End Function

End Module
