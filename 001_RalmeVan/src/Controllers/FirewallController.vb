Imports System.Net
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers
''' <summary>
''' Lists, creates and replaces firewall rules for a partner's company or application service under
''' the "Firewall" route prefix. Every action first resolves the partner from the Token header and
''' answers 404 unless the code belongs to that partner.
''' </summary>
<WebApi.ActionFilters.AuthorizationRequired>
<RoutePrefix("Firewall")>
Public Class FirewallController
    Inherits ApiController

    ''' <summary>
    ''' Returns the partner's rules as Firewall.Rule objects. An empty list comes back both when the
    ''' management token is blank and when a successful listing carries no rule list. A bad code
    ''' gives 404, an unsuccessful listing gives 500, and an exception from the remote client is
    ''' rethrown.
    ''' </summary>
    <Route("{CompanyCodeOrApplicationServiceCode}")>
    Public Function GetRules(<FromUri> ByVal CompanyCodeOrApplicationServiceCode As String) As List(Of Firewall.Rule)
        ' This copy and the parameter hold the same code. The partner checks read the copy while
        ' the remote calls read the parameter, so a change to one of them has to be mirrored in
        ' the other.
        Dim CompanyCodeOrApplicationService As String = CompanyCodeOrApplicationServiceCode

        Dim auth As New authServices.TokenServices
        ' GetValues throws when the Token header is absent, and Single throws when it carries more
        ' than one value. Either way a request cannot run under an ambiguous token.
        Dim token = Request.Headers.GetValues("Token").Single()
        ' The partner id drives both ownership checks below; the token string itself is not used
        ' again in this action.
        Dim partnerId = auth.GetPartnerId(token)

        ' Non-short-circuit And, so both partner checks always run. The request passes if the code
        ' is either a partner application service or a partner company.
        If (Not Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationService) And Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationService, False)) Then
            ' Throwing is how this action sends a status, since its declared return type is a
            ' list; Web API turns the exception into the 404 response.
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
        End If

        ' Once a token has been fetched, each exit below closes or aborts the client, and the ?.
        ' forms let those exits run even when no client was returned.
        Dim cw = QuadaRixWS.CWManager(CompanyCodeOrApplicationService)
        Dim pToken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationService)
        ' A blank management token ends the call with an empty list before any remote call is
        ' opened.
        If String.IsNullOrWhiteSpace(pToken) Then
            cw?.Close()
            ' A fresh empty list, so the caller cannot tell a blank token apart from a company
            ' with no rules.
            Return New List(Of Firewall.Rule)
        End If
        Dim fwrules As QuadaRix.ClientFirewallRuleReturnValues
        Try
            ' The listing passes the parameter form of the code; a Nothing client fails here and
            ' goes through the Catch like any other error.
            fwrules = cw.ListClientFirewallRules(pToken, CompanyCodeOrApplicationServiceCode)
            cw.Close()
        Catch
            ' Abort rather than Close on the failure path, then the bare Throw rethrows the
            ' original exception with its stack trace intact.
            cw?.Abort()
            Throw
        End Try

        ' On failure the client gets a generic 500; the remote error detail is not passed on.
        If fwrules.CommandSuccessful Then
            Dim ret As New List(Of Firewall.Rule)
            ' A successful listing with no rule list means no rules, answered with the empty list
            ' rather than a 500.
            If fwrules.FirewallRuleList Is Nothing Then
                Return ret
            End If

            ' Each remote rule becomes one Firewall.Rule in the listing's order, with the remote
            ' address, port and name fields renamed to the API's names and copied unchanged.
            For Each fwr In fwrules.FirewallRuleList
                Dim rule As New Firewall.Rule
                rule.AllowFromIP = fwr.AllowConnectionsFromAddress
                rule.AllowToIP = fwr.AllowConnectionsToAddress
                rule.Port = fwr.AllowPort
                rule.PortType = fwr.PortType
                rule.Name = fwr.RuleName

                ret.Add(rule)
            Next
            Return ret
        Else
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Error getting list of Client Firewall Rules."))
        End If
    End Function

    ''' <summary>
    ''' ReadWriteAccess sits only on the two write actions; reading rules needs just the class-level
    ''' AuthorizationRequired filter. Checks here run in a fixed order: ownership, directory type,
    ''' required fields, name character, PortType, Port, source addresses, destination addresses.
    ''' The first failure decides the response, and the remote service is contacted only once all of
    ''' them pass.
    ''' </summary>
    <WebApi.ActionFilters.ReadWriteAccess>
    <Route("Permissions/{CompanyCodeOrApplicationServiceCode}")>
    Public Function PostRule(<FromUri> ByVal CompanyCodeOrApplicationServiceCode As String, <FromBody> ByVal Rule As Firewall.Rule)
        Dim CompanyCodeOrApplicationService As String = CompanyCodeOrApplicationServiceCode

        Dim auth As New authServices.TokenServices
        Dim token = Request.Headers.GetValues("Token").Single()
        Dim partnerId = auth.GetPartnerId(token)

        ' Same ownership test as GetRules: a code that is neither the partner's application
        ' service nor its company gets 404.
        If (Not Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationService) And Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationService, False)) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
        End If

        ' Directory type is checked before the body, so a request against an AADDS data centre
        ' gets this 400 even if its fields are also invalid.
        If Utilities.GetActiveDirectoryType(Utilities.GetCompanyDataCenter(CompanyCodeOrApplicationService)) = QuadaRix.directoryServiceType.AADDS Then
            ' Unlike the 404 above, this and the later 400s are returned as responses rather than
            ' thrown.
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Firewall rules are not supported when using Azure Active Directory services."))
        End If

        ' Required fields are tested in this order, so a body missing both AllowToIP and Name is
        ' answered only with the AllowToIP message. Whitespace-only values count as missing.
        If String.IsNullOrWhiteSpace(Rule.AllowFromIP) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowFromIP is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.AllowToIP) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToIP is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.Name) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.Port) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Port is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.PortType) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PortType is required."))
        End If
        ' A name containing "|" is refused here.
        If Rule.Name.Contains("|") Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid character was detected in the firewall rule name."))
        End If

        ' The comparison ignores case, so "tcp" is accepted and forwarded in the casing the caller
        ' sent.
        If Not Rule.PortType.Equals("Any", StringComparison.CurrentCultureIgnoreCase) AndAlso Not Rule.PortType.Equals("TCP", StringComparison.CurrentCultureIgnoreCase) AndAlso Not Rule.PortType.Equals("UDP", StringComparison.CurrentCultureIgnoreCase) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A valid PortType was not supplied. Valid values are: Any, TCP, UDP."))
        End If

        ' A Port of "Any", in any letter case, skips number parsing entirely and is forwarded as
        ' sent.
        If Not Rule.Port.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then

            ' Holds each numeric piece of the Port string; every piece must pass the checks below.
            Dim AllowToPorts As New List(Of String)

            ' Port forms: "Any", a single port, a comma list, a dash range, or a mix. "80,443-445"
            ' is checked as 80, 443 and 445. Range ends are checked individually, not as a pair.
            If Not Rule.Port.Contains("-") AndAlso Not Rule.Port.Contains(",") Then
                AllowToPorts.Add(Rule.Port)
            ElseIf Rule.Port.Contains(",") AndAlso Not Rule.Port.Contains("-") Then
                AllowToPorts.AddRange(Split(Rule.Port, ","))
            ElseIf Rule.Port.Contains("-") AndAlso Not Rule.Port.Contains(",") Then
                ' A lone range such as "8000-8010" yields its two ends, while a string like
                ' "1-2-3" yields three pieces, each checked on its own.
                AllowToPorts.AddRange(Split(Rule.Port, "-"))
            ElseIf Rule.Port.Contains("-") AndAlso Rule.Port.Contains(",") Then
                ' Mixed form: "20-21,8000" splits on commas into "20-21" and "8000", then each
                ' part on dashes, giving 20, 21 and 8000.
                For Each p In Split(Rule.Port, ",")
                    AllowToPorts.AddRange(Split(p, "-"))
                Next
            End If

            For Each ap In AllowToPorts

                Dim TempIntAllowToPort As Integer

                ' An empty piece, as in "80,", fails TryParse and gives a 400.
                If Not Integer.TryParse(ap, TempIntAllowToPort) Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToPort is not a valid value."))
                End If
                ' Non-short-circuit Or, so both bounds are compared: 0 and 65536 are refused,
                ' while 1 and 65535 pass. TryParse's default style also lets surrounding spaces
                ' and a leading plus through, so " 80" is accepted.
                If (TempIntAllowToPort < 1 Or TempIntAllowToPort > 65535) Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToPort is not a valid value."))
                End If

            Next

        End If

        If Not Rule.AllowFromIP.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then
            Dim AllowFromIPs As String() = Nothing
            If Not Rule.AllowFromIP.Contains("-") AndAlso Not Rule.AllowFromIP.Contains(",") Then
                ' ReDim makes a one-element array so the single-address case shares the loop
                ' below.
                ReDim AllowFromIPs(0)
                AllowFromIPs(0) = Rule.AllowFromIP
            Else
                If Rule.AllowFromIP.Contains("-") Then
                    AllowFromIPs = Split(Rule.AllowFromIP, "-")
                ElseIf Rule.AllowFromIP.Contains(",") Then
                    AllowFromIPs = Split(Rule.AllowFromIP, ",")
                End If
            End If

            For Each x In AllowFromIPs

                Dim ipRegex As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(x, "^(([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$")
                If Not ipRegex.Success Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowFromIP is not a valid IP address."))
                End If

            Next
        End If

        ' Same splitting and pattern as the source addresses, with its own error text.
        If Not Rule.AllowToIP.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then
            Dim AllowToIPs As String() = Nothing

            If Not Rule.AllowToIP.Contains("-") AndAlso Not Rule.AllowToIP.Contains(",") Then
                ReDim AllowToIPs(0)
                AllowToIPs(0) = Rule.AllowToIP
            Else
                If Rule.AllowToIP.Contains("-") Then
                    AllowToIPs = Split(Rule.AllowToIP, "-")
                ElseIf Rule.AllowToIP.Contains(",") Then
                    AllowToIPs = Split(Rule.AllowToIP, ",")
                End If
            End If

            For Each x In AllowToIPs

                Dim ipRegex As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(x, "^(([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$")
                If Not ipRegex.Success Then
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToIp is not a valid IP address."))
                End If

            Next

        End If

        ' The remote client is opened only after every local check has passed, so none of the 400s
        ' above touches the remote service.
        Dim cw = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
        Dim pToken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
        Dim fwrules = cw.ListClientFirewallRules(pToken, CompanyCodeOrApplicationServiceCode)

        Dim rules As List(Of QuadaRix.FirewallRule)
        ' With no rule list the name check below finds nothing and the create goes ahead.
        If fwrules.FirewallRuleList Is Nothing Then
            rules = New List(Of QuadaRix.FirewallRule)
        Else
            rules = fwrules.FirewallRuleList.ToList
        End If

        ' Names clash regardless of case, so "Web" blocks "web". Only rules present in this fresh
        ' listing are compared.
        Dim existingRule = rules.Find(Function(f) f.RuleName.Equals(Rule.Name, StringComparison.CurrentCultureIgnoreCase))
        If existingRule IsNot Nothing Then
            ' Each return after the client is opened closes it first.
            cw.Close()
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested firewall rule already exist. Please choose another name."))
        End If

        ' Port, PortType and addresses are forwarded exactly as supplied; "Any" and range strings
        ' are not expanded.
        Dim fcrv As QuadaRix.GeneralCommandReturnValues = cw.CreateClientFirewallRule(pToken, CompanyCodeOrApplicationServiceCode, Rule.Name, Rule.AllowFromIP, Rule.PortType, Rule.Port, Rule.AllowToIP)

        ' Closed before the result is read, so both outcomes leave the client closed.
        cw.Close()

        If fcrv.CommandSuccessful Then
            ' Echoes the request body rather than re-reading the rule from the remote service.
            Return Request.CreateResponse(HttpStatusCode.OK, Rule)
        Else
            ' The remote error description becomes the 500 body.
            Return Request.CreateResponse(HttpStatusCode.InternalServerError, fcrv.errordescription)
        End If

    End Function

    ''' <summary>
    ''' Replaces the rule named in the URL with the body, which may carry a new name. The
    ''' replacement is a delete followed by a create against the remote service, with the old values
    ''' recreated if the create fails.
    ''' </summary>
    <WebApi.ActionFilters.ReadWriteAccess>
    <Route("Permissions/{CompanyCodeOrApplicationServiceCode}/{RuleName}")>
    Public Function PutRule(<FromUri> ByVal CompanyCodeOrApplicationServiceCode As String, <FromUri> ByVal RuleName As String, <FromBody> ByVal Rule As Firewall.Rule)
        ' As in the other actions, the checks read this copy and the remote calls read the
        ' parameter.
        Dim CompanyCodeOrApplicationService As String = CompanyCodeOrApplicationServiceCode

        Dim auth As New authServices.TokenServices
        Dim token = Request.Headers.GetValues("Token").Single()
        Dim partnerId = auth.GetPartnerId(token)

        If (Not Validators.ApplicationService.isValidPartnerApplicationService(partnerId, CompanyCodeOrApplicationService) And Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCodeOrApplicationService, False)) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
        End If

        ' Required-field checks run before the rule listing, so an incomplete body never reaches
        ' the remote service.
        If String.IsNullOrWhiteSpace(Rule.AllowFromIP) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowFromIP is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.AllowToIP) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToIP is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.Name) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.Port) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Port is required."))
        End If
        If String.IsNullOrWhiteSpace(Rule.PortType) Then
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("PortType is required."))
        End If


        ' From here on, each exit closes the client before returning.
        Dim cw = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
        Dim pToken = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
        Dim fwrules = cw.ListClientFirewallRules(pToken, CompanyCodeOrApplicationServiceCode)

        Dim rules As List(Of QuadaRix.FirewallRule)
        ' No rule list means an empty list, so the existence check below answers 404.
        If fwrules.FirewallRuleList Is Nothing Then
            rules = New List(Of QuadaRix.FirewallRule)
        Else
            rules = fwrules.FirewallRuleList.ToList
        End If

        ' Looks the target up by the URL name, ignoring case. A missing rule gives 404 before the
        ' body's port and address values are validated.
        Dim existingRule = rules.Find(Function(f) f.RuleName.Equals(RuleName, StringComparison.CurrentCultureIgnoreCase))
        If existingRule Is Nothing Then
            cw.Close()
            Return Request.CreateResponse(HttpStatusCode.NotFound, New HttpError("The requested firewall rule does not exist."))
        End If
        ' The clash check runs only for a rename. URL "Web" with body name "WEB" is the same rule
        ' and may change case. URL "Web" with body name "Mail" is refused while a rule called
        ' "Mail" exists, in any casing.
        If Not Rule.Name.Equals(RuleName, StringComparison.CurrentCultureIgnoreCase) AndAlso rules.Exists(Function(f) f.RuleName.Equals(Rule.Name, StringComparison.CurrentCultureIgnoreCase)) Then
            cw.Close()
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested firewall rule already exist. Please choose another name."))
        End If

        ' Same protocol, port and address rules as creation, so a replacement cannot hold values a
        ' new rule would be refused.
        If Not Rule.PortType.Equals("Any", StringComparison.CurrentCultureIgnoreCase) AndAlso Not Rule.PortType.Equals("TCP", StringComparison.CurrentCultureIgnoreCase) AndAlso Not Rule.PortType.Equals("UDP", StringComparison.CurrentCultureIgnoreCase) Then
            cw.Close()
            Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A valid PortType was not supplied. Valid values are: Any, TCP, UDP."))
        End If

        ' Same port parsing as PostRule: "Any" skips it, and "20-21,8000" is checked as 20, 21 and
        ' 8000, each within 1 to 65535.
        If Not Rule.Port.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then
            Dim AllowToPorts As New List(Of String)

            If Not Rule.Port.Contains("-") AndAlso Not Rule.Port.Contains(",") Then
                AllowToPorts.Add(Rule.Port)
            ElseIf Rule.Port.Contains(",") AndAlso Not Rule.Port.Contains("-") Then
                AllowToPorts.AddRange(Split(Rule.Port, ","))
            ElseIf Rule.Port.Contains("-") AndAlso Not Rule.Port.Contains(",") Then
                AllowToPorts.AddRange(Split(Rule.Port, "-"))
            ElseIf Rule.Port.Contains("-") AndAlso Rule.Port.Contains(",") Then
                For Each p In Split(Rule.Port, ",")
                    AllowToPorts.AddRange(Split(p, "-"))
                Next
            End If

            For Each ap In AllowToPorts

                Dim TempIntAllowToPort As Integer

                If Not Integer.TryParse(ap, TempIntAllowToPort) Then
                    cw.Close()
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToPort is not a valid value."))
                End If

                ' Non-short-circuit Or; 0 and 65536 fail, 1 and 65535 pass.
                If (TempIntAllowToPort < 1 Or TempIntAllowToPort > 65535) Then
                    cw.Close()
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToPort is not a valid value."))
                End If

            Next
        End If

        ' A dash wins over a comma here as in PostRule, so a mixed address string fails the
        ' pattern on the piece that still holds a comma.
        If Not Rule.AllowFromIP.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then
            Dim AllowFromIPs As String() = Nothing
            If Not Rule.AllowFromIP.Contains("-") AndAlso Not Rule.AllowFromIP.Contains(",") Then
                ReDim AllowFromIPs(0)
                AllowFromIPs(0) = Rule.AllowFromIP
            Else
                If Rule.AllowFromIP.Contains("-") Then
                    AllowFromIPs = Split(Rule.AllowFromIP, "-")
                ElseIf Rule.AllowFromIP.Contains(",") Then
                    AllowFromIPs = Split(Rule.AllowFromIP, ",")
                End If
            End If

            For Each x In AllowFromIPs

                Dim ipRegex As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(x, "^(([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$")
                If Not ipRegex.Success Then
                    cw.Close()
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowFromIP is not a valid IP address."))
                End If

            Next

        End If

        ' Destination addresses follow the same forms and pattern; only the message differs.
        If Not Rule.AllowToIP.Equals("Any", StringComparison.CurrentCultureIgnoreCase) Then
            Dim AllowToIPs As String() = Nothing
            If Not Rule.AllowToIP.Contains("-") AndAlso Not Rule.AllowToIP.Contains(",") Then
                ReDim AllowToIPs(0)
                AllowToIPs(0) = Rule.AllowToIP
            Else
                If Rule.AllowToIP.Contains("-") Then
                    AllowToIPs = Split(Rule.AllowToIP, "-")
                ElseIf Rule.AllowToIP.Contains(",") Then
                    AllowToIPs = Split(Rule.AllowToIP, ",")
                End If
            End If

            For Each x In AllowToIPs

                Dim ipRegex As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(x, "^(([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([0-9]|[1-9][0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$")
                If Not ipRegex.Success Then
                    cw.Close()
                    Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AllowToIp is not a valid IP address."))
                End If

            Next
        End If

        ' Delete runs before create, so a rule keeping its name can be recreated under that name.
        ' If the delete succeeds and the create fails, the original rule is recreated and the
        ' client receives the create error.
        Dim fcrv1 As QuadaRix.GeneralCommandReturnValues = cw.DeleteClientFirewallRule(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), CompanyCodeOrApplicationServiceCode, RuleName)
        If fcrv1.CommandSuccessful Then
            Dim fcrv2 As QuadaRix.GeneralCommandReturnValues = cw.CreateClientFirewallRule(pToken, CompanyCodeOrApplicationServiceCode, Rule.Name, Rule.AllowFromIP, Rule.PortType, Rule.Port, Rule.AllowToIP)
            If Not fcrv2.CommandSuccessful Then
                ' The restore uses existingRule's stored name, addresses, port and type from the
                ' listing. The response depends only on fcrv2, whatever this call returns.
                cw.CreateClientFirewallRule(pToken, CompanyCodeOrApplicationServiceCode, existingRule.RuleName, existingRule.AllowConnectionsFromAddress, existingRule.PortType, existingRule.AllowPort, existingRule.AllowConnectionsToAddress)
            End If
            ' Closed once, after the create and any restore, before either response is built.
            cw.Close()
            If fcrv2.CommandSuccessful Then
                ' As in PostRule, the request body is echoed on success.
                Return Request.CreateResponse(HttpStatusCode.OK, Rule)
            Else
                ' The error text from the failed create, not from the restore, becomes the 500
                ' body.
                Return Request.CreateResponse(HttpStatusCode.InternalServerError, fcrv2.errordescription)
            End If

        Else
            ' Nothing has been created on this path, so the original rule still stands.
            cw.Close()
            ' The delete's own error description is not passed on; the client gets this fixed
            ' text.
            Return Request.CreateResponse(HttpStatusCode.InternalServerError, "There was an error updating the rule.")
        End If

    End Function

End Class
End Namespace
