' Gets OAuth access tokens for Azure services and converts WVD host pool, load balancer and
' session host status values to and from display strings. GetAccessToken reads the company's
' default data center site from the database to choose the client credentials and tenant. It then
' posts a form-encoded request to the Azure AD token endpoint for the chosen AzureScope and
' returns the access token from the JSON reply. The other functions are stateless lookups, and
' each falls back to a fixed value for input it does not recognise.
Imports System.IO
Imports System.Net
Imports System.Web
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports Newtonsoft.Json

Namespace Helpers
    Partial Public Class WVD
        'base URLs for API calls
        'WVD
        Dim wvdAPI As String = "https://rdbroker.wvd.microsoft.com/RdsManagement/V1"
        Dim wvdAPIbase As String = "https://rdbroker.wvd.microsoft.com"

        Dim graphMicrosoftAPIBeta As String = "https://graph.microsoft.com/beta/"
        Dim graphWIndowsAPI As String = "https://graph.windows.net/"

        Dim CWManagementAPIAppId As String = "00000000-0000-0000-0000-000000000000"
        Dim CWManagementAPISecretKey As String = "YOUR_CLIENT_SECRET"


        ''' <summary>
        ''' Returns the access_token issued by the Azure AD token endpoint. HTTP failures arrive as
        ''' WebException, are logged and yield an empty string. Every other exception propagates to
        ''' the caller, including the one thrown when no data center info is found. Which
        ''' credentials go into the request body depends on both the scope and whether a refresh
        ''' token is used.
        ''' </summary>
        Public Function GetAccessToken(companyCode As String, Optional AzureScope As WVD.AzureScope = WVD.AzureScope.WVD, Optional isRefreshToken As Boolean = False, Optional refreshToken As String = Nothing) As String
            Try
                ' The management app credentials copied here are used for every Graph and
                ' GraphWindows request and for WVD refresh requests, whatever the data center.
                Dim azureAppId = CWManagementAPIAppId
                Dim azureSecretKey = CWManagementAPISecretKey
                Dim azureClientId As String
                Dim azureSecretKeyString As String
                Dim tenantId As String


                Using db As New RalmeVanDbContext
                    Dim companyDataCenter = Utilities.GetCompanyDataCenter(companyCode)
                    ' FirstOrDefault takes the first default site for the company's data center; when
                    ' there is none it returns Nothing, which is logged below.
                    Dim azureDatancenterInfo = (From t In db.dradario_DataCenters.AsNoTracking()
                                Join tSite In db.DataCenterSites.AsNoTracking() On t.DataCenterId Equals tSite.DataCenterId
                                Where t.DataCenterCode.Equals(companyDataCenter, StringComparison.InvariantCultureIgnoreCase) And tSite.IsDefault = True
                                Select SiteTenantId = tSite.TenantId, t.AzureAD_WVDClientID, t.AzureAD_WVDSecretKeyEncrypted, t.AzureAD_WVDTenantId).FirstOrDefault

                    If azureDatancenterInfo Is Nothing Then
                        GlobalExceptionLogger.LogManual(New Exception($"No DataCenterInfo found for datacenter: {companyDataCenter}"))
                        Throw New Exception($"DataCenterInfo Not found")
                    Else
                        'If datacenter is not CDD then we use the DC info else we use the default BELROREN management info
                        If companyDataCenter.ToLower = "cdd" Then
                            azureClientId = CWManagementAPIAppId
                            azureSecretKeyString = CWManagementAPISecretKey
                        Else
                            azureClientId = azureDatancenterInfo.AzureAD_WVDClientID
                            Dim encryptor = New encryptionHelper
                            ' The stored secret is encrypted; it is decrypted only on this branch,
                            ' and the result is used only by the WVD client-credentials request.
                            azureSecretKeyString = encryptor.DecryptData(azureDatancenterInfo.AzureAD_WVDSecretKeyEncrypted)
                        End If

                        ' A tenant set on the data center overrides the default site's tenant, and
                        ' a blank value falls back to the site. For example, an
                        ' AzureAD_WVDTenantId of " " makes SiteTenantId the tenant.
                        If String.IsNullOrWhiteSpace(azureDatancenterInfo.AzureAD_WVDTenantId) Then
                            tenantId = azureDatancenterInfo.SiteTenantId
                        Else
                            tenantId = azureDatancenterInfo.AzureAD_WVDTenantId
                        End If
                    End If
                End Using
                ' The tenant placed in the path decides which Azure AD authority issues the token.
                Dim microsoftUrl As New Uri(String.Format("https://login.microsoftonline.com/{0}/oauth2/token", tenantId))

                Dim request = DirectCast(WebRequest.Create(microsoftUrl), HttpWebRequest)
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                Dim postData As String = ""

                ' Each scope sets the resource URI in the form body. An AzureScope value outside
                ' these three cases leaves postData empty, so an empty body is posted.
                Select Case AzureScope
                    Case WVD.AzureScope.Graph
                        If isRefreshToken = False Then
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.microsoft.com%2F&grant_type=client_credentials", azureAppId, azureSecretKey)
                        Else
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.microsoft.com%2F&grant_type=refresh_token&refresh_token={2}", azureAppId, azureSecretKey, refreshToken)
                        End If

                    Case WVD.AzureScope.WVD
                        If isRefreshToken = False Then
                            ' Only this request URL-encodes its secret; the other requests insert
                            ' their values into the form body unchanged.
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fmrs-prod.ame.gbl%2Fmrs-RDInfra-prod&grant_type=client_credentials", azureClientId, HttpUtility.UrlEncode(azureSecretKeyString))
                        Else
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fmrs-prod.ame.gbl%2Fmrs-RDInfra-prod&grant_type=refresh_token&refresh_token={2}", azureAppId, azureSecretKey, refreshToken)
                        End If

                    Case WVD.AzureScope.GraphWindows
                        If isRefreshToken = False Then
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.windows.net%2F&grant_type=client_credentials", azureAppId, azureSecretKey)
                        Else
                            postData = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.windows.net%2F&grant_type=refresh_token&refresh_token={2}", azureAppId, azureSecretKey, refreshToken)
                        End If
                End Select


                ' The body must be written, and the writer closed, before GetResponse sends the
                ' request.
                Using requestWriter As New StreamWriter(request.GetRequestStream())
                    requestWriter.Write(postData)
                End Using

                ' GetResponse throws WebException for non-success HTTP statuses, which sends
                ' control to the catch below.
                Dim response = request.GetResponse()

                Dim accToken As Models.AzureAuthenticate.AzureAccessToken = Nothing

                Dim dataStream As Stream = response.GetResponseStream()
                Using reader As New StreamReader(dataStream)
                    accToken = JsonConvert.DeserializeObject(Of Models.AzureAuthenticate.AzureAccessToken)(reader.ReadToEnd())
                End Using

                ' Only access_token is returned; the other fields of the deserialized reply are
                ' dropped.
                Return accToken.access_token

            Catch ex As WebException
                GlobalExceptionLogger.LogManual(ex)
                ' Closing the error response releases its connection. The null-conditional covers
                ' failures that carry no response, such as name resolution errors.
                ex.Response?.Close()
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Offers only two names, although GetLoadBalancerTypeId also accepts Persistent.
        ''' </summary>
        Public Function GetLoadBalancerTypes() As List(Of String)
            Dim types As New List(Of String)

            types.Add("BreadthFirst")
            types.Add("DepthFirst")

            Return types
        End Function

        ''' <summary>
        ''' These labels differ from the RemoteApp and Desktop names that GetHostPoolTypeName
        ''' returns, so they do not map back through it.
        ''' </summary>
        Public Function GetHostPoolTypes() As List(Of String)
            Dim types As New List(Of String)

            types.Add("Shared")
            types.Add("VDI User")

            Return types
        End Function

        ''' <summary>
        ''' Only RemoteApp and VDIDedicated have names; any other id gives Unknown.
        ''' </summary>
        Public Function GetHostPoolTypeName(hostPoolTypeId As Integer) As String
            Select Case hostPoolTypeId
                Case WvdHostPoolType.RemoteApp
                    Return "RemoteApp"
                Case WvdHostPoolType.VDIDedicated
                    Return "Desktop"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        ''' <summary>
        ''' Any unmatched value, including Nothing, falls through to BreadthFirst. For example,
        ''' "Depth" returns the BreadthFirst id, so a typo is silently treated as the default type.
        ''' </summary>
        Public Function GetLoadBalancerTypeId(loadBalancerType As String) As Integer
            Select Case loadBalancerType
                Case "BreadthFirst"
                    Return WvdLoadBalancerType.BreadthFirst
                Case "DepthFirst"
                    Return WvdLoadBalancerType.DepthFirst
                Case "Persistent"
                    Return WvdLoadBalancerType.Persistent
            End Select

            Return WvdLoadBalancerType.BreadthFirst
        End Function

        ''' <summary>
        ''' Reverses GetLoadBalancerTypeId for its three names, but an unknown id gives Unknown
        ''' rather than a default type.
        ''' </summary>
        Public Function GetLoadBalancerTypeName(loadBalancerTypeId As Integer) As String
            Select Case loadBalancerTypeId
                Case WvdLoadBalancerType.BreadthFirst
                    Return "BreadthFirst"
                Case WvdLoadBalancerType.DepthFirst
                    Return "DepthFirst"
                Case WvdLoadBalancerType.Persistent
                    Return "Persistent"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        ''' <summary>
        ''' NoHeartbeatReceived is reported under the shorter name NoHeartbeat; any id not listed
        ''' gives Unknown.
        ''' </summary>
        Public Function GetSessionHostStatusName(StatusId As Integer) As String
            Select Case StatusId
                Case WvdSessionHostStatus.Available
                    Return "Available"
                Case WvdSessionHostStatus.UpgradeFailed
                    Return "UpgradeFailed"
                Case WvdSessionHostStatus.NoHeartbeatReceived
                    Return "NoHeartbeat"
                Case Else
                    Return "Unknown"
            End Select
        End Function
    End Class
End Namespace
