' Stands in for the DNS provisioning app that DataCenterProvisioningController.PostDNS calls at
' Web.config's DNSProvisioningAppPublicUri (http://127.0.0.1:8888/dnsprovisioning/{dataCenterCode}).
' It keeps the DNS records posted for each data centre (200) and shows the last ones at
' GET /dnsprovisioning/{dataCenterCode} (404 before any).
Imports Newtonsoft.Json.Linq

Public Class DnsProvisioning
    Inherits Handler

    Private ReadOnly Records As New Concurrent.ConcurrentDictionary(Of String, JToken)(StringComparer.OrdinalIgnoreCase)

    Public Overrides Function Handle(request As Request) As Response
        Dim parts = request.Path.Trim("/"c).Split("/"c)
        If parts.Length <> 2 OrElse parts(1) = "" Then Return Nothing
        Select Case request.Method
            Case "POST"
                Records(parts(1)) = JToken.Parse(request.Body)
                Return Response.Json(200, New JObject From {{"dataCenterCode", parts(1)}, {"status", "Submitted"}})
            Case "GET"
                Dim value As JToken = Nothing
                Return If(Records.TryGetValue(parts(1), value), Response.Json(200, value), Nothing)
        End Select
        Return Nothing
    End Function
End Class
