Imports Newtonsoft.Json.Linq

Public Class PricingTests

    <Fact>
    Public Sub LocationsAndPricesOfAzureAndGCE()
        ' The default token from SignIn.Token() is refused with 403, so these pricing routes are
        ' called with the token of rvadmin10 from here on.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "Pricing/Azure/Locations?ShowInPricingCalculator=true", headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        Dim azure = JArray.Parse(Api.Text(Api.Send("GET", "Pricing/Azure/Locations?ShowInPricingCalculator=true", headers:=admin)))
        ' Single fails unless exactly one Azure location is named Virginia, and its properties
        ' must report reserved-instance support.
        Assert.True(CBool(azure.Single(Function(l) CStr(l("name")) = "Virginia")("properties")("SupportsAzureReservedInstances")))
        Assert.Contains(JArray.Parse(Api.Text(Api.Send("GET", "Pricing/GCE/Locations?ShowInPricingCalculator=true", headers:=admin))), Function(l) CStr(l("name")) = "Carolina")
        ' Price IDs from 1000 upward are the seeded rows. Virginia on Azure has 1000 and 1001 but
        ' not 1002, which belongs to Carolina on GCE.
        Dim prices = JArray.Parse(Api.Text(Api.Send("GET", "Pricing/Azure/Virginia", headers:=admin))).Select(Function(p) CInt(p("PricingID"))).ToList()
        Assert.Contains(1000, prices)
        Assert.Contains(1001, prices)
        Assert.DoesNotContain(1002, prices)
        ' The filter to IDs of 1000 or more drops any other GCE rows, so Carolina must return
        ' exactly the seeded ID 1002.
        Assert.Equal({1002}, JArray.Parse(Api.Text(Api.Send("GET", "Pricing/GCE/Carolina", headers:=admin))).Select(Function(p) CInt(p("PricingID"))).Where(Function(p) p >= 1000).ToArray())
    End Sub

End Class
