' Stands in for the BuildDataCenter provisioning service, https://provisioning-beta.example and
' https://provisioning.example /BuildDataCenter{Env}V54/BuildDataCenter.svc (Helpers.APIUrls
' .BuildDataCenterAPI; DataCenterProvisioningController's validations). The ApiKey header must be
' settings.json's buildDataCenter.apiKey (Web.config BuildDataCenterAPIKey), else 401. It validates
' what it is sent by form only: ValidateWildcardCertificate (certificate and password given),
' ValidateSMTP/{dc} (server and port given), ValidateGCPSubscription (key file, e-mail and project
' given), ValidateDnsEntries/{hypervisor}/{dc}/{partner} (always valid) and
' ValidateAndGetSubnetRanges (an IPv4 address/prefix of /16 to /24, split into four subnets).
Imports System.Net
Imports Newtonsoft.Json.Linq

Public Class BuildDataCenter
    Inherits Handler

    Public Overrides Function Handle(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If request.Method <> "POST" OrElse parts.Length < 3 OrElse parts(1) <> "BuildDataCenter.svc" Then Return Nothing
        If request.Header("ApiKey") <> CStr(Program.Settings("buildDataCenter")("apiKey")) Then
            Return Response.Json(401, New JObject From {{"Message", "Invalid API key."}})
        End If
        Dim body = If(String.IsNullOrWhiteSpace(request.Body), New JObject(), JObject.Parse(request.Body))
        Dim given = Function(names As String()) names.All(Function(n) Not String.IsNullOrWhiteSpace(CStr(body(n))))
        Select Case parts(2)
            Case "ValidateWildcardCertificate" : Return Result(parts(2), given({"WildCardCert", "WildCardCertPassword"}))
            Case "ValidateSMTP" : Return Result(parts(2), given({"SmtpServer"}) AndAlso CInt(If(body("Port"), 0)) > 0)
            Case "ValidateGCPSubscription" : Return Result(parts(2), given({"P12KeyFile", "OAuthEmail", "ProjectID"}))
            Case "ValidateDnsEntries" : Return Result(parts(2), parts.Length = 6)
            Case "ValidateAndGetSubnetRanges" : Return Subnets(CStr(body("IPAddress")), CBool(If(body("IsSingleServerDeployment"), False)))
        End Select
        Return Nothing
    End Function

    Private Shared Function Result(operation As String, valid As Boolean) As Response
        Return Response.Json(200, New JObject From {{operation & "Result", valid}})
    End Function

    Private Shared Function Subnets(address As String, singleServer As Boolean) As Response
        Dim parts = If(address, "").Split("/"c)
        Dim ip As IPAddress = Nothing
        Dim prefix As Integer
        Dim valid = parts.Length = 2 AndAlso IPAddress.TryParse(parts(0), ip) AndAlso ip.AddressFamily = Sockets.AddressFamily.InterNetwork AndAlso
            Integer.TryParse(parts(1), prefix) AndAlso prefix >= 16 AndAlso prefix <= 24
        Dim list As New JArray()
        If valid Then
            Dim b = ip.GetAddressBytes()
            Dim start = (CLng(b(0)) << 24 Or CLng(b(1)) << 16 Or CLng(b(2)) << 8 Or b(3)) And (&HFFFFFFFFL << (32 - prefix)) And &HFFFFFFFFL
            Dim size = 1L << (32 - prefix - 2)
            Dim names = {"Servers", "Clients", "Gateway", "Management"}
            For i = 0 To 3
                Dim first = start + i * size
                list.Add(New JObject From {{"SubnetRangeName", names(i)}, {"SubnetRange", $"{ToIp(first)}/{prefix + 2}"},
                    {"StartIp", ToIp(first + 1)}, {"EndIp", ToIp(first + size - 2)}})
            Next
        End If
        Return Response.Json(200, New JObject From {{"ValidateAndGetSubnetRangesResult", New JObject From {
            {"IsValid", valid}, {"IsSingleSubnet", singleServer}, {"ListDataCenterSubnet", list},
            {"ValidationMessage", If(valid, "", "The address must be an IPv4 network with a prefix from /16 to /24.")}}}})
    End Function

    Private Shared Function ToIp(value As Long) As String
        Return $"{value >> 24 And 255}.{value >> 16 And 255}.{value >> 8 And 255}.{value And 255}"
    End Function
End Class
