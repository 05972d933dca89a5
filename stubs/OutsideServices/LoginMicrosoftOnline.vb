' Stands in for Azure AD's token endpoint, https://login.microsoftonline.com/{tenant}/oauth2/token
' (Helpers/AzureAuthenticate.getAccessToken, Helpers/WVD.GetAccessToken). A client id and secret
' listed under "azureAd" in settings.json, or an application and secret that the Graph stand-in
' made (GraphProvisioning.CreatedApps), posted to that entry's tenant, get a JWT-shaped access
' token for the requested resource; anything else gets Azure AD's error form (error,
' error_description, error_codes, ...) with status 400 or 401.
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class LoginMicrosoftOnline
    Inherits Handler

    ''' <summary>The access tokens given out, with their tenant, for handlers that check a bearer token.</summary>
    Public Shared ReadOnly Tokens As New Concurrent.ConcurrentDictionary(Of String, String)

    Public Overrides Function Handle(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If request.Method <> "POST" OrElse parts.Length <> 3 OrElse parts(1) <> "oauth2" OrElse parts(2) <> "token" Then Return Nothing
        Dim tenant = parts(0)
        Dim form = request.Form()
        Dim clientId = form("client_id")
        Dim apps = Program.Settings("azureAd").Concat(GraphProvisioning.CreatedApps).Where(Function(a) tenant.Equals(CStr(a("tenant")), StringComparison.OrdinalIgnoreCase)).ToList()
        If apps.Count = 0 Then
            Return AadError(400, "invalid_request", 90002, $"Tenant '{tenant}' not found. Check to make sure you have the correct tenant ID and are signing into the correct cloud.")
        End If
        Dim app = apps.Where(Function(a) CStr(a("clientId")) = clientId).OrderByDescending(Function(a) CStr(a("secret")) = form("client_secret")).FirstOrDefault()
        If app Is Nothing Then
            Return AadError(400, "unauthorized_client", 700016, $"Application with identifier '{clientId}' was not found in the directory '{tenant}'.")
        End If
        If CStr(app("secret")) <> form("client_secret") Then
            Return AadError(401, "invalid_client", 7000215, $"Invalid client secret provided. Ensure the secret being sent in the request is the client secret value, not the client secret ID, for a secret added to app '{clientId}'.")
        End If
        Dim grant = form("grant_type")
        ' A refresh_token grant passes with any non-empty value, unchecked, where Azure AD
        ' validates the refresh token.
        If grant <> "client_credentials" AndAlso Not (grant = "refresh_token" AndAlso Not String.IsNullOrEmpty(form("refresh_token"))) Then
            Return AadError(400, "unsupported_grant_type", 70003, $"The app requested an unsupported grant type '{grant}'.")
        End If

        Dim now = DateTimeOffset.UtcNow.ToUnixTimeSeconds()
        Dim claims As New JObject From {{"aud", form("resource")}, {"iss", $"https://sts.windows.net/{tenant}/"}, {"iat", now},
            {"nbf", now}, {"exp", now + 3599}, {"appid", clientId}, {"tid", tenant}, {"oid", Guid.NewGuid().ToString()}}
        ' The third segment is a base64url GUID, not an RS256 signature as in Azure AD's tokens,
        ' so nothing can verify it; only its presence in Tokens makes it valid here.
        Dim token = Base64Url("{""typ"":""JWT"",""alg"":""RS256""}") & "." & Base64Url(claims.ToString(Formatting.None)) & "." & Base64Url(Guid.NewGuid().ToString())
        Tokens(token) = tenant
        Return Response.Json(200, New JObject From {{"token_type", "Bearer"}, {"expires_in", "3599"}, {"ext_expires_in", "3599"},
            {"expires_on", (now + 3599).ToString()}, {"not_before", now.ToString()}, {"resource", form("resource")}, {"access_token", token}})
    End Function

    Private Shared Function AadError(status As Integer, code As String, aadsts As Integer, description As String) As Response
        Dim trace = Guid.NewGuid().ToString(), correlation = Guid.NewGuid().ToString()
        Dim time = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss'Z'")
        Return Response.Json(status, New JObject From {{"error", code},
            {"error_description", $"AADSTS{aadsts}: {description}{vbCrLf}Trace ID: {trace}{vbCrLf}Correlation ID: {correlation}{vbCrLf}Timestamp: {time}"},
            {"error_codes", New JArray(aadsts)}, {"timestamp", time}, {"trace_id", trace}, {"correlation_id", correlation},
            {"error_uri", $"https://login.microsoftonline.com/error?code={aadsts}"}})
    End Function

    Private Shared Function Base64Url(text As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function
End Class
