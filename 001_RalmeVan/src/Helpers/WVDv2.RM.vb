Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Models.WVDv2

Namespace Helpers
    ''' <summary>
    ''' The Azure Resource Manager calls of WVDv2 (Microsoft.DesktopVirtualization in the site's
    ''' resource group). A company's workspaces and host pools carry its code in the tag CompanyCode.
    ''' </summary>
    Partial Public Class WVDv2

        Private Function siteBase(site As site) As String
            Return $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.DesktopVirtualization"
        End Function

        ''' <summary>One call to Resource Manager; the reply's JSON as T (Nothing for a 404 when notFoundIsNothing).</summary>
        Private Async Function rmCall(Of T)(method As String, token As String, path As String, Optional body As Object = Nothing, Optional apiVersion As String = Nothing, Optional notFoundIsNothing As Boolean = False) As Task(Of T)
            Dim url = If(path.StartsWith("http"), path, $"{azureRMAPI}{path}{If(path.Contains("?"), "&", "?")}api-version={If(apiVersion, wvdRMAPIVersion)}")
            Dim request As HttpWebRequest = WebRequest.Create(url)
            request.Method = method
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {token}")
            If body IsNot Nothing Then
                Using writer As New StreamWriter(Await request.GetRequestStreamAsync())
                    writer.Write(JsonConvert.SerializeObject(body, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}))
                End Using
            ElseIf method <> "GET" AndAlso method <> "DELETE" Then
                request.ContentLength = 0
            End If
            Try
                Using response = Await request.GetResponseAsync(), reader As New StreamReader(response.GetResponseStream())
                    Dim text = reader.ReadToEnd()
                    Return If(String.IsNullOrWhiteSpace(text), Nothing, JsonConvert.DeserializeObject(Of T)(text))
                End Using
            Catch ex As WebException When notFoundIsNothing AndAlso TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
                Return Nothing
            End Try
        End Function

        ''' <summary>Every page of a Resource Manager list.</summary>
        Private Async Function rmList(Of T)(token As String, path As String, Optional apiVersion As String = Nothing) As Task(Of List(Of T))
            Dim result As New List(Of T)
            Do
                Dim page = Await rmCall(Of JObject)("GET", token, path, apiVersion:=apiVersion)
                If page("value") IsNot Nothing Then result.AddRange(page("value").ToObject(Of List(Of T))())
                path = CStr(page("nextLink"))
            Loop While Not String.IsNullOrEmpty(path)
            Return result
        End Function

        ''' <summary>The company's resources of one type in the site (or every supported site), by name when one is given.</summary>
        Private Async Function companyResources(token As String, companyCode As String, site As site, kind As String, name As String) As Task(Of List(Of KeyValuePair(Of site, JObject)))
            Dim result As New List(Of KeyValuePair(Of site, JObject))
            For Each s In If(site Is Nothing, getWVDSupportedSites(companyCode), New List(Of site) From {site})
                For Each item In Await rmList(Of JObject)(token, $"{siteBase(s)}/{kind}")
                    If CStr(item.SelectToken("tags.CompanyCode")) = companyCode AndAlso (String.IsNullOrEmpty(name) OrElse String.Equals(CStr(item("name")), name, StringComparison.InvariantCultureIgnoreCase)) Then
                        result.Add(New KeyValuePair(Of site, JObject)(s, item))
                    End If
                Next
            Next
            Return result
        End Function

        Public Async Function getProvider(token As String, subscriptionId As String, providerNamespace As String) As Task(Of provider)
            Return Await rmCall(Of provider)("GET", token, $"/subscriptions/{subscriptionId}/providers/{providerNamespace}", apiVersion:="2020-06-01")
        End Function

        Private Function formatWorkspace(site As site, rm As JObject) As workspace
            Dim result = rm.ToObject(Of workspace)()
            result.site = site
            result.appGroups = If(result.properties?.applicationGroupReferences, New List(Of String)).Select(Function(r) r.Split("/"c).Last).ToList()
            Return result
        End Function

        ''' <summary>The company's workspaces; with a name, Nothing when there is none.</summary>
        Public Async Function getWorkspaces(token As String, companyCode As String, site As site, workspaceName As String) As Task(Of List(Of workspace))
            Dim found = (Await companyResources(token, companyCode, site, "workspaces", workspaceName)).Select(Function(f) formatWorkspace(f.Key, f.Value)).ToList()
            Return If(found.Count = 0 AndAlso Not String.IsNullOrEmpty(workspaceName), Nothing, found)
        End Function

        Public Async Function postWorkspace(token As String, site As site, companyCode As String, workspaceName As String, workspace As newWorkspace) As Task(Of workspace)
            Dim body As New JObject From {{"location", site.wvdMetadataLocation}, {"tags", New JObject From {{"CompanyCode", companyCode}}},
                {"properties", JObject.FromObject(New With {workspace.description, workspace.friendlyName})}}
            Return formatWorkspace(site, Await rmCall(Of JObject)("PUT", token, $"{siteBase(site)}/workspaces/{workspaceName}", body))
        End Function

        Public Async Function patchWorkspace(token As String, site As site, companyCode As String, workspaceName As String, workspace As updateRMWorkspace) As Task(Of workspace)
            Return formatWorkspace(site, Await rmCall(Of JObject)("PATCH", token, $"{siteBase(site)}/workspaces/{workspaceName}", workspace))
        End Function

        Public Async Function getRMApplicationGroups(token As String, site As site, applicationGroupName As String) As Task(Of List(Of rmApplicationGroup))
            Dim groups = Await rmList(Of rmApplicationGroup)(token, $"{siteBase(site)}/applicationGroups")
            Return groups.FindAll(Function(g) String.IsNullOrEmpty(applicationGroupName) OrElse g.name = applicationGroupName)
        End Function

        Public Async Function getRMSessionHosts(token As String, site As site, hostPoolName As String, Optional nextLink As String = "") As Task(Of List(Of rmSessionHost))
            Return Await rmList(Of rmSessionHost)(token, If(String.IsNullOrEmpty(nextLink), $"{siteBase(site)}/hostPools/{hostPoolName}/sessionHosts", nextLink))
        End Function

        ''' <summary>The company's host pools, formatted; by name when one is given.</summary>
        Public Async Function getHostPools(token As String, companyCode As String, Optional site As site = Nothing, Optional hostPoolName As String = "") As Task(Of List(Of hostpool))
            Dim found = Await companyResources(token, companyCode, site, "hostPools", hostPoolName)
            Return Await formatRMHostPoolsAsync(companyCode, token, found.Select(Function(f) f.Value.ToObject(Of rmHostPool)()).ToList(), site)
        End Function

        Private Function diagnosticsPath(site As site, type As String, name As String) As String
            Return $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/{type}/{name}/providers/microsoft.insights/diagnosticSettings"
        End Function

        Public Async Function GetDiagnosticSettings(token As String, site As site, type As String, name As String) As Task(Of diagnosticSettings)
            Return Await rmCall(Of diagnosticSettings)("GET", token, diagnosticsPath(site, type, name), apiVersion:="2017-05-01-preview")
        End Function

        ''' <summary>Sends the resource's logs (every category) to the site's Log Analytics workspace.</summary>
        Public Async Function PutDiagnosticSettings(token As String, site As site, type As String, name As String) As Task
            Dim logs = {"Checkpoint", "Error", "Management", "Connection", "HostRegistration"}.Select(Function(c) New diagnosticSettingLog With {.category = c, .enabled = True}).ToList()
            Dim body As New newdiagnosticSettings With {.properties = New diagnosticSettingProperties With {.logs = logs, .workspaceId = (Await logAnalyticsWorkspace(token, site)).id}}
            Await rmCall(Of JObject)("PUT", token, diagnosticsPath(site, type, name) & "/wvd", body, "2017-05-01-preview")
        End Function

        Public Async Function DeleteDiagnosticSettings(token As String, site As site, type As String, name As String) As Task
            Await rmCall(Of JObject)("DELETE", token, diagnosticsPath(site, type, name) & "/wvd", apiVersion:="2017-05-01-preview", notFoundIsNothing:=True)
        End Function

        ''' <summary>Registers the resource provider in the subscription and waits (up to a minute) until it is Registered.</summary>
        Public Async Function registerProviderAndWait(token As String, subscriptionId As String, providerNamespace As String) As Task(Of Boolean)
            Await rmCall(Of JObject)("POST", token, $"/subscriptions/{subscriptionId}/providers/{providerNamespace}/register", apiVersion:="2020-06-01")
            For i = 1 To 30
                If (Await getProvider(token, subscriptionId, providerNamespace)).registrationState = "Registered" Then Return True
                Await Task.Delay(2000)
            Next
            Return False
        End Function

        ''' <summary>The site's Log Analytics workspace (the first in its resource group), made when there is none.</summary>
        Private Async Function logAnalyticsWorkspace(token As String, site As site) As Task(Of logAnalyticsWorkspace)
            Dim path = $"/subscriptions/{site.subscriptionId}/resourceGroups/{site.resourceGroup}/providers/Microsoft.OperationalInsights/workspaces"
            Dim existing = Await rmList(Of logAnalyticsWorkspace)(token, path, "2020-08-01")
            If existing.Count > 0 Then Return existing.First
            Dim body As New newlogAnalyticsWorkspace With {.location = site.location, .properties = New newLogAnalyticsWorkspaceProperties With {.retentionInDays = 30, .sku = New logAnalyticsWorkspaceSku With {.name = "PerGB2018"}}}
            Return Await rmCall(Of logAnalyticsWorkspace)("PUT", token, $"{path}/{site.resourceGroup}-wvd", body, "2020-08-01")
        End Function

        ''' <summary>The WVD connection and error records of the site's Log Analytics workspace between two dates (its first table).</summary>
        Public Async Function GetLogAnalyticsWorkspaceLogs(managementToken As String, logAnalyticsToken As String, site As site, startDate As Date, endDate As Date) As Task(Of logAnalyticsWorkspaceTable)
            Dim workspace = Await logAnalyticsWorkspace(managementToken, site)
            Dim query = $"WVDConnections | union WVDErrors | where TimeGenerated between (datetime({startDate:yyyy-MM-ddTHH:mm:ss}) .. datetime({endDate:yyyy-MM-ddTHH:mm:ss})) | sort by TimeGenerated desc"
            Dim result = Await rmCall(Of logAnalyticsWorkspaceTables)("POST", logAnalyticsToken, $"{workspace.id}/api/query", New With {query}, "2017-10-01")
            Return result.tables.FirstOrDefault()
        End Function

    End Class
End Namespace
