' Exposes a PUT endpoint that hands an unmanaged virtual desktop session host over to the backend
' for management. The caller's Token header resolves to a partner, which must own the company.
' Then the site, host pools and session hosts are looked up in turn, and each miss ends in a 404.
' Azure lookups use a management token for the company's data center, and the import itself is a
' SOAP request whose client is closed on success or aborted on failure. The returned session host
' is marked managed without being read again.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Models.WVDv2
Imports System.Net.Mail

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits System.Web.Http.ApiController

        <WebApi.ActionFilters.ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts/{sessionhostName}/manage")>
        Public Async Function PutHostPoolSessionHostManagement(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> hostPoolName As String, <FromUri> sessionHostName As String) As Task(Of sessionHost)
            Dim authTokenServices As New authServices.TokenServices
            ' GetValues throws when the Token header is absent, and Single throws when it carries
            ' more than one value, so both cases fail before any validation runs.
            Dim partnerId As Integer = authTokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound,
                                                                            "The requested company code is not valid."))
            End If

            'Fetch the data from the data source
            Dim wvdHelper As New Helpers.WVDv2
            ' Site names match ignoring case, so "West" finds a site named "west".
            Dim site As site = wvdHelper.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

            ' Check if site exists or not
            If site Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound,
                                                                            "The requested site is not found."))
            End If
            Dim azureAuth As New Helpers.AzureAuthenticate
            Dim tokenString As String = azureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management,
                                                                 Utilities.GetCompanyDataCenter(companyCode))


            Dim hostpoolList As List(Of hostpool) = Await wvdHelper.getHostPools(tokenString, companyCode, site, hostPoolName)
            If hostpoolList Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound,
                                                                               "The requested host pool is not found."))
            End If

            Dim sessionhostList As List(Of sessionHost) = Await wvdHelper.getSessionHosts(tokenString, companyCode, site, hostPoolName, sessionHostName)
            If sessionhostList Is Nothing Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound,
                                                                           "The requested session host is not found."))
            End If
            ' Only the first listed session host is checked and later returned, and a host that is
            ' already managed is refused with 400.
            If sessionhostList.First.properties.managed Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest,
                                                                          "Only an unmanaged session host can be imported."))
            Else
                'backend vm import request
                Dim cwsvc As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(companyCode)
                Dim cstoken As String = QuadaRixWS.GetAuthToken(companyCode)
                Dim vmtype As String = ""
                ' This is an exact, case-sensitive match: "Personal" pools import as vdi, and
                ' every other type, such as "Pooled", imports as ts.
                If hostpoolList.First.properties.hostPoolType = "Personal" Then
                    vmtype = "vdi"
                Else
                    vmtype = "ts"
                End If

                Try
                cwsvc.RequestVirtualMachineAction(cstoken,
                            companyCode,
                            sessionHostName.Split("."c)(0),
                            "", "", vmtype, "", "ImportWVDServer", "WVD Host Pool", False, 0, Nothing, hostPoolName, "", 0, False, siteName, False, 0)
                ' Close sits inside the Try so that a failed close also reaches Abort, and the
                ' exception is rethrown unchanged.
                cwsvc.Close()
                Catch
                    cwsvc?.Abort()
                    Throw
                End Try


            End If
            ' The flag is set on the in-memory result to reflect the submitted request, and
            ' nothing is fetched again.
            sessionhostList.First.properties.managed = True
            Return sessionhostList.First
        End Function

    End Class
End Namespace
