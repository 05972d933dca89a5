' Stands in for the CIM billing API, https://billing-api.example/ (APIUrls.CIMBillingAPI, called by
' Helpers/CIMBilling.vb). POST /Authenticate?UserName=&APIKey= with the "cimBilling" user and key of
' settings.json answers 200 with a "token" header; other credentials get 401. GET
' /Reports/InvoiceDetail/Partner/{code}?StartDate=MM-dd-yyyy&EndDate=MM-dd-yyyy with a token given
' out here answers the partner's invoice lines for the period: nothing has been paid, so it is one
' open (unpaid) line per partner.
Imports Newtonsoft.Json.Linq

Public Class CimBilling
    Inherits Handler

    Private ReadOnly Tokens As New Concurrent.ConcurrentDictionary(Of String, Boolean)

    Public Overrides Function Handle(request As Request) As Response
        Dim path = request.Path.Trim("/"c).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim query = New Request With {.Body = If(request.Query, "").TrimStart("?"c)}.Form()
        Dim account = Program.Settings("cimBilling")
        If request.Method = "POST" AndAlso path.Length = 1 AndAlso path(0) = "Authenticate" Then
            If query("UserName") <> CStr(account("username")) OrElse query("APIKey") <> CStr(account("apiKey")) Then
                Return Response.Json(401, New JObject From {{"Message", "Authorization has been denied for this request."}})
            End If
            Dim token = Guid.NewGuid().ToString("N")
            Tokens(token) = True
            Dim reply = Response.Json(200, New JObject From {{"Message", "Authenticated"}})
            reply.Headers("token") = token
            Return reply
        End If
        If request.Method <> "GET" OrElse path.Length <> 4 OrElse path(0) <> "Reports" OrElse path(1) <> "InvoiceDetail" OrElse path(2) <> "Partner" Then Return Nothing
        If Not Tokens.ContainsKey(request.Header("token")) Then
            Return Response.Json(401, New JObject From {{"Message", "Authorization has been denied for this request."}})
        End If
        Dim start = DateTime.ParseExact(query("StartDate"), "MM-dd-yyyy", Globalization.CultureInfo.InvariantCulture)
        Dim [end] = DateTime.ParseExact(query("EndDate"), "MM-dd-yyyy", Globalization.CultureInfo.InvariantCulture)
        Return Response.Json(200, New JArray(New JObject From {{"ID", 1}, {"PartnerCode", path(3)}, {"InvoiceNo", "INV-" & path(3).ToUpper() & "-" & start.ToString("yyyyMMdd")},
            {"StartDate", start.ToString("s")}, {"EndDate", [end].ToString("s")}, {"Description", "Open invoice (unpaid)"}, {"PaymentTerms", "Unpaid"},
            {"Units", 0}, {"Rate", 0}, {"Amount", 0}}))
    End Function
End Class
