' Stands in for Twilio's REST API, https://api.twilio.com (TwilioClient.Init and
' MessageResource.Create of the Twilio 8.2.0 package in TwoFactorAuth.vb,
' CustomAuthenticationUserController.ForgottenPassword.vb and ServiceBrokerController.vb). A message posted to
' /2010-04-01/Accounts/{AccountSid}/Messages.json with Basic auth of the "twilio" account in
' settings.json is kept and answered as Twilio does (201, status "queued"); other credentials get
' Twilio's error JSON (code 20003, status 401). Tests read the kept messages, oldest first, from
' GET http://127.0.0.1:8888/_messages.
Imports Newtonsoft.Json.Linq

Public Class ApiTwilio
    Inherits Handler

    Private ReadOnly Messages As New List(Of JObject)

    Public Overrides Function Handle(request As Request) As Response
        If request.Path = "/_messages" AndAlso request.Method = "GET" Then
            SyncLock Messages
                Return Response.Json(200, New JArray(Messages))
            End SyncLock
        End If
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If request.Method <> "POST" OrElse parts.Length <> 4 OrElse parts(0) <> "2010-04-01" OrElse parts(1) <> "Accounts" OrElse parts(3) <> "Messages.json" Then Return Nothing
        Dim sid = CStr(Program.Settings("twilio")("accountSid"))
        If request.BasicAuth() <> sid & ":" & CStr(Program.Settings("twilio")("authToken")) OrElse parts(2) <> sid Then
            Return TwilioError(401, 20003, "Authenticate")
        End If
        Dim form = request.Form()
        If String.IsNullOrEmpty(form("To")) Then Return TwilioError(400, 21604, "A 'To' phone number is required.")

        Dim messageSid = "SM" & Guid.NewGuid().ToString("N")
        Dim now = DateTime.UtcNow.ToString("ddd, dd MMM yyyy HH:mm:ss +0000", Globalization.CultureInfo.InvariantCulture)
        Dim uri = $"/2010-04-01/Accounts/{sid}/Messages/{messageSid}"
        Dim message As New JObject From {{"sid", messageSid}, {"account_sid", sid}, {"to", form("To")}, {"from", form("From")},
            {"messaging_service_sid", form("MessagingServiceSid")}, {"body", form("Body")}, {"status", "queued"},
            {"num_segments", "1"}, {"num_media", "0"}, {"direction", "outbound-api"}, {"api_version", "2010-04-01"},
            {"price_unit", "USD"}, {"date_created", now}, {"date_updated", now}, {"uri", uri & ".json"},
            {"subresource_uris", New JObject From {{"media", uri & "/Media.json"}}}}
        SyncLock Messages
            Messages.Add(message)
        End SyncLock
        Return Response.Json(201, message)
    End Function

    Private Shared Function TwilioError(status As Integer, code As Integer, message As String) As Response
        Return Response.Json(status, New JObject From {{"code", code}, {"message", message},
            {"more_info", $"https://www.twilio.com/docs/errors/{code}"}, {"status", status}})
    End Function
End Class
