Imports Newtonsoft.Json.Linq

''' <summary>
''' Exercises partner management over HTTP, mostly through new master partners made by the seeded
''' distributor rvdistributor10.
''' </summary>
Public Class PartnerTests

    ''' <summary>
    ''' PAMTests uses this too; it meets the minimum length that the short password below falls
    ''' short of.
    ''' </summary>
    Friend Const Password As String = "Passw0rd!x"

    ''' <summary>
    ''' Builds a complete partner JSON body and then overrides or adds fields from name, value
    ''' pairs, so Body("City", "") empties City; the pairs are read two at a time, so an odd count
    ''' throws on the last name.
    ''' </summary>
    Friend Shared Function Body(ParamArray pairs As Object()) As String
        Dim json As New JObject From {{"CompanyName", "Seeded Test Partner"}, {"Address1", "1 Road"}, {"City", "Town"}, {"State", "IL"}, {"Zip", "62701"},
            {"Country", "US"}, {"Phone", "555-0110"}, {"WebSite", "https://x.example"}, {"ContactFirstName", "Ann"}, {"ContactLastName", "Lee"},
            {"ContactEmailAddress", "ann@example.com"}, {"UpdatedBy", "test"}, {"CreatedBy", "test"}}
        For i = 0 To pairs.Length - 1 Step 2
            ' JToken.FromObject accepts strings, numbers, arrays or JObjects as values.
            json(CStr(pairs(i))) = JToken.FromObject(pairs(i + 1))
        Next
        Return json.ToString()
    End Function

    ''' <summary>A master partner made by the seeded distributor, and a token for it.</summary>
    Friend Shared Function DistributorPartner(ByRef token As String) As String
        ' A new CWMS user name on every call means each call creates a new partner.
        Dim response = Api.Send("POST", "Partner", Body("CWMSUsername", "cwms-" & Guid.NewGuid().ToString("N") & "@example.com", "CWMSPassword", Password),
                                SignIn.WithToken(SignIn.Token("rvdistributor10")))
        Assert.Equal(HttpStatusCode.Created, response.StatusCode)
        Dim code = CStr(JObject.Parse(Api.Text(response))("PartnerCode"))
        ' The distributor signs in again with the new partner code, giving a token that acts as
        ' that partner.
        token = SignIn.Token("rvdistributor10", partnerCode:=code)
        Return code
    End Function

    <Fact>
    Public Sub DistributorCreatesAMasterPartnerWithItsCWMSAdministrator()
        Dim user = "cwms-" & Guid.NewGuid().ToString("N") & "@example.com"
        Dim distributor = SignIn.WithToken(SignIn.Token("rvdistributor10"))
        ' A five-character password is refused with 400 and a message naming the minimum of 8.
        Dim refused = Api.Send("POST", "Partner", Body("CWMSUsername", user, "CWMSPassword", "short"), distributor)
        Assert.Equal(HttpStatusCode.BadRequest, refused.StatusCode)
        Assert.Contains("minimum of 8", Api.Text(refused))
        Dim response = Api.Send("POST", "Partner", Body("CWMSUsername", user, "CWMSPassword", Password), distributor)
        Assert.Equal(HttpStatusCode.Created, response.StatusCode)
        Dim code = CStr(JObject.Parse(Api.Text(response))("PartnerCode"))
        Using db = Database.Context()
            Dim partner = db.dradario_Reseller.Single(Function(t) t.ResellerCode = code)
            ' The new partner must carry distributor id 1000, and the CWMS user must be linked to
            ' it through CustomAuthenticationUsers.
            Assert.Equal(1000, partner.DistributorId)
            Dim userId = db.AspNetUsers.Single(Function(t) t.UserName = user).Id
            Assert.True(db.CustomAuthenticationUsers.Single(Function(t) t.UserId = userId).PartnerId = partner.ID)
        End Using
        Assert.Contains(code, Api.Text(Api.Send("GET", "Partner/Distributor", headers:=distributor)))
        ' Creating a second partner with the same CWMS user name is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", "Partner", Body("CWMSUsername", user, "CWMSPassword", Password), distributor).StatusCode)
    End Sub

    <Fact>
    Public Sub PartnerIsReadAndUpdatedOnlyByItsOwnToken()
        Dim token As String = Nothing
        Dim code = DistributorPartner(token)
        Assert.Equal(code, CStr(JObject.Parse(Api.Text(Api.Send("GET", "Partner/" & code, headers:=SignIn.WithToken(token))))("PartnerCode")))
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", "Partner/" & code, Body("CompanyName", "Renamed"), SignIn.WithToken(token)).StatusCode)
        Using db = Database.Context()
            Assert.Equal("Renamed", db.dradario_Reseller.Single(Function(t) t.ResellerCode = code).CompanyName)
        End Using
        ' An empty City is refused, and another partner's code, rvm, answers 404 to this token.
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", "Partner/" & code, Body("City", ""), SignIn.WithToken(token)).StatusCode)
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "Partner/rvm", headers:=SignIn.WithToken(token)).StatusCode)
    End Sub

    <Fact>
    Public Sub SubPartnerIsCreatedWithItsCWMSUserListedAndUpdated()
        Dim token As String = Nothing
        DistributorPartner(token)
        Dim user = "sub-" & Guid.NewGuid().ToString("N") & "@example.com"
        ' Sub-partners are created with the partner token, and a user name that is not an email is
        ' refused.
        Dim response = Api.Send("POST", "Partner/SubPartner", Body("CWMSUsername", user, "CWMSPassword", Password), SignIn.WithToken(token))
        Assert.Equal(HttpStatusCode.Created, response.StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("POST", "Partner/SubPartner", Body("CWMSUsername", "not-an-email", "CWMSPassword", Password), SignIn.WithToken(token)).StatusCode)
        ' The body is the new sub-partner code as a JSON string; JToken.Parse removes the quotes.
        Dim code = JToken.Parse(Api.Text(response)).ToString()
        Using db = Database.Context()
            Assert.True(db.AspNetUsers.Any(Function(t) t.UserName = user))
        End Using
        Assert.Contains(code, Api.Text(Api.Send("GET", "Partner/SubPartner", headers:=SignIn.WithToken(token))))
        ' The flag is lowercased before comparing, because the Boolean converts to the text True.
        Assert.Equal("true", CStr(JObject.Parse(Api.Text(Api.Send("GET", "Partner/SubPartner/" & code, headers:=SignIn.WithToken(token))))("SubPartner")).ToLower())
        ' DataCenters is sent as an empty array; the same PUT on the code rvs answers 400.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", "Partner/SubPartner/" & code, Body("CompanyName", "Sub renamed", "DataCenters", New String() {}), SignIn.WithToken(token)).StatusCode)
        Assert.Equal(HttpStatusCode.BadRequest, Api.Send("PUT", "Partner/SubPartner/rvs", Body("DataCenters", New String() {}), SignIn.WithToken(token)).StatusCode)
        Using db = Database.Context()
            Assert.Equal("Sub renamed", db.dradario_Reseller.Single(Function(t) t.ResellerCode = code).CompanyName)
        End Using
    End Sub

    <Fact>
    Public Sub UsersAndGroupsOfThePartnerAndItsDataCenter()
        ' These reads use the default sign-in user and the seeded codes rvm and dc1, whose user
        ' lists contain demo.user; an unknown data-center code answers 404.
        Dim token = SignIn.WithToken(SignIn.Token())
        Assert.Contains("""demo.user""", Api.Text(Api.Send("GET", "Partner/Users/rvm?ShowDeleted=true", headers:=token)))
        Assert.Contains("""demo.user""", Api.Text(Api.Send("GET", "Partner/Users/dc1?IncludeSubpartnerUsers=true", headers:=token)))
        Assert.Equal(HttpStatusCode.NotFound, Api.Send("GET", "Partner/Users/nosuchdc?IncludeSubpartnerUsers=false", headers:=token).StatusCode)
        Dim groups = Api.Send("GET", "Partner/Groups/dc1?IncludeSubpartnerGroups=false", headers:=token)
        Assert.Equal(HttpStatusCode.OK, groups.StatusCode)
        ' Only the shape of the groups body is checked: it must be a JSON array.
        Assert.IsType(Of JArray)(JToken.Parse(Api.Text(groups)))
    End Sub

    <Fact>
    Public Sub AdministratorListsMasterPartnersAndSetsBilling()
        ' Listing every partner is refused for the default user but allowed for rvadmin10, and the
        ' list includes rvm but not rvs.
        Assert.Equal(HttpStatusCode.Forbidden, Api.Send("GET", "Partner", headers:=SignIn.WithToken(SignIn.Token())).StatusCode)
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        Dim codes = JArray.Parse(Api.Text(Api.Send("GET", "Partner", headers:=admin))).Select(Function(p) CStr(p("PartnerCode"))).ToList()
        Assert.Contains("rvm", codes)
        Assert.DoesNotContain("rvs", codes)
        Dim token As String = Nothing
        Dim code = DistributorPartner(token)
        ' The billing PUT sets the partner's billing id, and its two subscription names must
        ' become two rows for that partner.
        Assert.Equal(HttpStatusCode.OK, Api.Send("PUT", "Partner/Billing/" & code, "{""ZuoraId"":""Z-10"",""ZuoraSubscriptions"":[""S1"",""S2""]}", admin).StatusCode)
        Using db = Database.Context()
            Dim partner = db.dradario_Reseller.Single(Function(t) t.ResellerCode = code)
            Assert.Equal("Z-10", partner.ZuoraId)
            Assert.Equal(2, db.ZuoraSubscriptions.Count(Function(t) t.PartnerId = partner.ID))
        End Using
    End Sub

    <Fact>
    Public Sub SignUpNeedsAnAcceptedAuthorizeNetProfile()
        ' A unique company name lets the test show that the refused call created no partner row.
        Dim company = "Signup " & Guid.NewGuid().ToString("N")
        ' The payment block is nested as a JObject; the expiry year is a number, while the other
        ' card fields are strings.
        Dim account = Body("CompanyName", company, "CWMSUsername", "signup-" & Guid.NewGuid().ToString("N") & "@example.com", "CWMSPassword", Password,
            "SalesRepresentative", "Rep", "ContactPhone", "555", "TechnicalContactFirstName", "Tom", "TechnicalContactLastName", "Tech",
            "TechnicalContactEmailAddress", "tom@example.com", "TechnicalContactPhone", "555", "BillingContactFirstName", "Bill",
            "BillingContactLastName", "Payer", "BillingContactEmailAddress", "bill@example.com", "BillingContactPhone", "555", "TOSAcceptedBy", "Ann",
            "TOSAcceptedByIPAddress", "192.0.2.1", "TOSLink", "https://tos.example",
            "PaymentInfo", New JObject From {{"pay_method", "Credit Card"}, {"cc_number", "4111111111111111"}, {"cc_expire_mm", "12"}, {"cc_expire_yyyy", 2035}, {"cvv", "123"}})
        Dim admin = SignIn.WithToken(SignIn.Token("rvadmin10"))
        ' At this point the payment service declines, so the sign-up answers 400 and leaves no
        ' partner behind.
        Dim declined = Api.Send("POST", "Partner/Master", account, admin)
        Assert.Equal(HttpStatusCode.BadRequest, declined.StatusCode)
        Using db = Database.Context()
            Assert.False(db.dradario_Reseller.Any(Function(t) t.CompanyName = company))
        End Using
        Try
            ' An absolute URL sends this call to the local payment service on port 8888, not to
            ' the program, and switches it to approve.
            Api.Send("POST", "http://127.0.0.1:8888/authorizenet/_control", "{""approve"":true}")
            Dim response = Api.Send("POST", "Partner/Master", account, admin)
            Assert.Equal(HttpStatusCode.Created, response.StatusCode)
            ' The response body is the new partner code as a JSON string.
            Dim code = JToken.Parse(Api.Text(response)).ToString()
            Using db = Database.Context()
                Dim partner = db.dradario_Reseller.Single(Function(t) t.ResellerCode = code)
                Assert.Equal(company, partner.CompanyName)
                ' After sign-up, both payment profile ids must be stored on the partner.
                Assert.True(partner.AuthorizeNetCustomerProfileId.HasValue AndAlso partner.AuthorizeNetCustomerPaymentProfileId.HasValue)
            End Using
        Finally
            ' Switching back to decline in Finally keeps the first, declined, step of this test
            ' valid on the next run.
            Api.Send("POST", "http://127.0.0.1:8888/authorizenet/_control", "{""approve"":false}")
        End Try
    End Sub

End Class
