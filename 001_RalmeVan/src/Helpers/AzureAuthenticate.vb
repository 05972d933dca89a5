Imports System.IO
Imports System.Net
Imports System.Security.Policy
Imports System.Configuration
Imports Newtonsoft.Json
Imports System.Web
Namespace Helpers
Public Class AzureAuthenticate

    Public Enum AzureScope
        Graph
        GraphWindows
        Management
        ManagementCore
        LogAnalytics
        SaaS
    End Enum

    ''' <summary>
    ''' This Gets an Access Token from Azure AD.
    ''' To Call Azure API's you need an Access Token.
    ''' Apps obtain an Access Token using a ClientID/AppID and a Secret\Key to call Specific Azure API's for a Specific Azure Scope.
    ''' You can obtain ClientID \ Secrets when you Create an "App Registration" in Azure, granting the App Registration Azure API\AD Permissions to access.
    ''' App Registrations themselves reside inside a Tenant within a Subscription.  App Registrations themselves have their own GUID.
    ''' The ClientID and the encrypted Secret for a Datacenter's Azure Tenant are read from the Datacenter's default site.
    ''' So we pass in the Datacenter code so this method can obtain the ClientID and Secret for that Datacenter's Azure Tenant so it knows who is making the API Call.
    ''' For the SaaS scope the ClientID/Secret/Tenant come from Web.config. Then we make a Call to Azure AD asking it to issue us an Access Token.
    ''' When we make the call to Azure AD, we specify the resource the token is issued for.
    ''' </summary>
    ''' <param name="azureScope">The Azure resource the Access Token is requested for.</param>
    ''' <param name="dataCenterCode">The code of the Datacenter whose Azure Tenant makes the call.</param>
    ''' <returns>The Access Token.</returns>
    Public Function getAccessToken(azureScope As AzureScope, dataCenterCode As String) As String
        Dim newToken As String
        Try
            Dim clientId As String = ""
            Dim secretKey As String = ""
            Dim tenantId As String = ""

            Using ctx As New Data.RalmeVanDbContext
                ' Every scope except SaaS takes its credentials from the data center's default
                ' site. VB compares left to right, so this reads as (azureScope <> SaaS) = True.
                If azureScope <> AzureScope.SaaS = True Then
                    Dim encHelper As New encryptionHelper

                    'Obtain ClientId\Secret from Datacenters table so we know which Azure tenant/Subscription wants to make a Azure Graph API call. 

                    Dim dbDataCenters = (From t In ctx.dradario_DataCenters.AsNoTracking
                                         Join tSite In ctx.DataCenterSites.AsNoTracking On t.DataCenterId Equals tSite.DataCenterId
                                         Where t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase) And tSite.IsDefault = True
                                         Select SiteTenantId = tSite.TenantId, t.AzureAD_ClientID, t.AzureAD_SecretKeyEncrypted, SiteClientId = tSite.ClientId, tSite.HypervisorPasswordEncrypted).Single

                    ' The client ID and tenant come from the default site row, not from the data
                    ' center row.
                    clientId = dbDataCenters.SiteClientId
                    ' The secret is URL-encoded because it is placed unchanged into the
                    ' form-encoded request body.
                    secretKey = HttpUtility.UrlEncode(encHelper.DecryptData(dbDataCenters.HypervisorPasswordEncrypted))
                    tenantId = dbDataCenters.SiteTenantId

                Else
                    'For SaaS Multi-Tenant App Registration, we take Client ID and Secret from Web.config.
                    clientId = ConfigurationManager.AppSettings("SasSOfferingClientId")
                    secretKey = ConfigurationManager.AppSettings("SasSOfferingSecretKey")
                    tenantId = ConfigurationManager.AppSettings("SasSOfferingTenantId")
                End If
            End Using

            ' The tenant goes into the token endpoint path, so an empty tenant produces a
            ' malformed URL.
            Dim webAddr As New Uri(String.Format("https://login.microsoftonline.com/{0}/oauth2/token", tenantId))
            Dim httpRequest = DirectCast(WebRequest.Create(webAddr), HttpWebRequest)
            httpRequest.Method = "POST"
            httpRequest.ContentType = "application/x-www-form-urlencoded"

            Dim bodyText As String = ""
            ' There is no Case Else. A scope value outside these six leaves the body empty and
            ' sends no credentials.
            Select Case azureScope
                Case AzureScope.Management
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fmanagement.azure.com%2F&grant_type=client_credentials", clientId, secretKey)
                Case AzureScope.Graph
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.microsoft.com%2F&grant_type=client_credentials", clientId, secretKey)
                Case AzureScope.GraphWindows
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fgraph.windows.net%2F&grant_type=client_credentials", clientId, secretKey)
                Case AzureScope.ManagementCore
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fmanagement.core.windows.net%2F&grant_type=client_credentials", clientId, secretKey)
                Case AzureScope.LogAnalytics
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=https%3A%2F%2Fapi.loganalytics.io%2F&grant_type=client_credentials", clientId, secretKey)
                Case AzureScope.SaaS
                    ' For SaaS the resource is an application identifier rather than a URL.
                    bodyText = String.Format("client_id={0}&client_secret={1}&resource=20e940b3-4c77-4b0b-9a53-9e16a1b010a7&grant_type=client_credentials", clientId, secretKey)
            End Select

            ' The body must be written and the stream closed before GetResponse sends the request.
            Using streamWriter As New StreamWriter(httpRequest.GetRequestStream())
                streamWriter.Write(bodyText)
            End Using

            ' An error status from the sign-in service is thrown here as a WebException.
            Dim httpResponse = httpRequest.GetResponse()
            Dim results As RalmeVan.Models.AzureAuthenticate.AzureAccessToken = Nothing

            Using reader As New StreamReader(httpResponse.GetResponseStream())
                results = JsonConvert.DeserializeObject(Of RalmeVan.Models.AzureAuthenticate.AzureAccessToken)(reader.ReadToEnd())
            End Using
            ' An empty response body deserializes to Nothing, and reading access_token then
            ' throws.
            newToken = results.access_token
        Catch webex As WebException
            ' Callers get a plain Exception holding only the message. The original type and stack
            ' trace are not kept, and a missing or duplicate default site from Single surfaces the
            ' same way.
            webex.Response?.Close()
            Throw New Exception(webex.Message)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        Return newToken
    End Function



End Class
End Namespace
