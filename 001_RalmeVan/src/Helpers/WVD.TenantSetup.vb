' Grants and reads Windows Virtual Desktop tenant settings through REST calls, each made with
' HttpWebRequest and a bearer token. AddTenantCreatorToWVDApp posts an app role assignment for a
' user to a WVD service principal, moving on to the next candidate principal whenever an attempt
' throws. AddApplicationRDSOwnerRoleToTenant gives an application the RDS Owner role on one
' tenant. GetTenants follows the "next" response header through every page of a tenant group's
' tenants, then attaches each tenant's host pools. Every URL starts from graphWIndowsAPI, wvdAPI
' or wvdAPIbase, which the WVD partial class shares.
Imports Newtonsoft.Json
Imports RalmeVan.Models
Imports System.IO
Imports System.Threading.Tasks
Imports System.Net
Imports System.Web.Script.Serialization

Namespace Helpers
Partial Public Class WVD

    ''' <summary>
    ''' Tries up to three targets in order: the first and second results of the "Windows Virtual
    ''' Desktop" lookup, then the first result of the "Windows Virtual Desktop AME" lookup. Each
    ''' attempt runs only if the one before it threw, and only the last failure is logged and
    ''' rethrown.
    ''' </summary>
    Public Async Function AddTenantCreatorToWVDApp(graphWindowsAccessToken As String, graphAccessToken As String, objectId As String) As Task
        Dim azureRM = New AzureRM
        ' The tenant id fills the path of every assignment URL below.
        Dim tId As String = azureRM.GetTenantId(graphWindowsAccessToken)
        ' This lookup sits outside any Try, so a failure here propagates to the caller unchanged.
        Dim sp = Await azureRM.GetServicePrincipal(graphAccessToken, "Windows Virtual Desktop")
        Dim tryNext = False
        Dim ex As Exception

        Try
            ' If the lookup returned no principals, the index throws inside the Try, and control
            ' moves on to the second attempt.
            Dim u As New Uri(String.Format("{0}{1}/servicePrincipals/{2}/appRoleAssignments?api-version=1.6", graphWIndowsAPI, tId, sp.value(0).id))
            Dim http As HttpWebRequest = DirectCast(WebRequest.Create(u), HttpWebRequest)
            http.Method = "POST"
            http.ContentType = "application/json"
            http.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphWindowsAccessToken))

            Dim app = New Models.WVD.appRoleAssignment()
            ' All three attempts send this same role id and user; only resourceId changes from one
            ' attempt to the next.
            app.id = "7af32be4-ebe7-4d61-8282-c09945b47490"
            app.principalId = objectId
            app.resourceId = sp.value(0).id

            ' The body must be written before GetResponseAsync. Disposing the writer closes the
            ' request stream so that the request can be sent.
            Using streamWriter = New StreamWriter(http.GetRequestStream())
                Dim json As New JavaScriptSerializer
                Dim output As String = json.Serialize(app)
                streamWriter.Write(output)
            End Using

            ' The response is not read. A non-success status raises a WebException, and that
            ' exception is what sets tryNext.
            Using webres = Await http.GetResponseAsync()
                Dim httpres As HttpWebResponse = DirectCast(webres, HttpWebResponse)
            End Using

        Catch ex
            tryNext = True
        End Try

        If tryNext = True Then
            Try
                Dim u As New Uri(String.Format("{0}{1}/servicePrincipals/{2}/appRoleAssignments?api-version=1.6", graphWIndowsAPI, tId, sp.value(1).id))
                Dim http As HttpWebRequest = DirectCast(WebRequest.Create(u), HttpWebRequest)
                http.Method = "POST"
                http.ContentType = "application/json"
                http.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphWindowsAccessToken))

                Dim app = New Models.WVD.appRoleAssignment()
                app.id = "7af32be4-ebe7-4d61-8282-c09945b47490"
                app.principalId = objectId
                app.resourceId = sp.value(1).id

                Using streamWriter = New StreamWriter(http.GetRequestStream())
                    Dim json As New JavaScriptSerializer
                    Dim output As String = json.Serialize(app)
                    streamWriter.Write(output)
                End Using

                Using webres = Await http.GetResponseAsync()
                    Dim httpres As HttpWebResponse = DirectCast(webres, HttpWebResponse)
                End Using
                ' Clearing the flag on success keeps the AME attempt from running.
                tryNext = False
            Catch ex
                tryNext = True
            End Try
        End If

        If tryNext = True Then
            Try
                ' This lookup is inside the Try, so a failure to find the AME principal is logged
                ' and rethrown like a failed POST.
                Dim spAME = Await azureRM.GetServicePrincipal(graphAccessToken, "Windows Virtual Desktop AME")
                Dim u As New Uri(String.Format("{0}{1}/servicePrincipals/{2}/appRoleAssignments?api-version=1.6", graphWIndowsAPI, tId, spAME.value(0).id))
                Dim http As HttpWebRequest = DirectCast(WebRequest.Create(u), HttpWebRequest)
                http.Method = "POST"
                http.ContentType = "application/json"
                http.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphWindowsAccessToken))

                Dim app = New Models.WVD.appRoleAssignment()
                app.id = "7af32be4-ebe7-4d61-8282-c09945b47490"
                app.principalId = objectId
                app.resourceId = spAME.value(0).id

                Using streamWriter = New StreamWriter(http.GetRequestStream())
                    Dim json As New JavaScriptSerializer
                    Dim output As String = json.Serialize(app)
                    streamWriter.Write(output)
                End Using

                Using webres = Await http.GetResponseAsync()
                    Dim httpres As HttpWebResponse = DirectCast(webres, HttpWebResponse)
                End Using
            Catch ex
                GlobalExceptionLogger.LogManual(ex)
                ' The caller receives only this message; the underlying exception reaches nothing
                ' but the log.
                Throw New Exception("Error adding tenant creator to WVD application.")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Sends a PUT with no body, so ContentLength is set to 0 and no request stream is opened. The
    ''' AADTenantId query value is left empty. Errors are not caught and reach the caller.
    ''' </summary>
    Public Async Function AddApplicationRDSOwnerRoleToTenant(wvdAccessToken As String, applicationId As String, tenantGroupName As String, tenantName As String) As Task
        ' assign the member(s) as owners within RDS on the new tenant
        Dim u As New Uri(String.Format("{0}/TenantGroups/{1}/Tenants/{2}/Rds.Authorization/roleAssignments/RDS%20Owner/Users/appid/{3}?AADTenantId=", wvdAPI, tenantGroupName, tenantName, applicationId))
        Dim http As HttpWebRequest = DirectCast(WebRequest.Create(u), HttpWebRequest)
        http.Method = "PUT"
        http.ContentType = "application/json"
        http.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
        http.ContentLength = 0
        Using webres = Await http.GetResponseAsync()
            Dim httpres As HttpWebResponse = DirectCast(webres, HttpWebResponse)
        End Using
    End Function

    ''' <summary>
    ''' Any failure at any depth yields Nothing for the whole call. A failing nested page returns
    ''' Nothing, AddRange then throws on it, and that exception is caught here in turn.
    ''' </summary>
    Public Async Function GetTenants(wvdAccessToken As String, tenantGroupName As String, Optional nextPage As String = "") As Task(Of List(Of Models.WVD.TenantInfo))
        Try
            Dim u As Object = Nothing
            ' The first page is addressed by group name with PageSize=1000. Later pages use the
            ' "next" header value, appended to wvdAPIbase.
            If String.IsNullOrWhiteSpace(nextPage) Then
                u = New Uri(String.Format("{0}/TenantGroups/{1}/Tenants?PageSize=1000&LastEntry=&SortField=TenantName&IsDescending=False&InitialSkip=0", wvdAPI, tenantGroupName))
            Else
                u = New Uri(String.Format("{0}{1}", wvdAPIbase, nextPage))
            End If
            Dim http = DirectCast(WebRequest.Create(u), HttpWebRequest)
            http.Method = "GET"
            http.ContentType = "application/json"
            http.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", wvdAccessToken))
            Dim webres As WebResponse = Await http.GetResponseAsync()
            Dim httpres As HttpWebResponse = DirectCast(webres, HttpWebResponse)

            Dim tenants As List(Of Models.WVD.TenantInfo)
            Dim stream As Stream = httpres.GetResponseStream()
            Using stream
                Using reader As New StreamReader(stream)
                    Dim content As String = reader.ReadToEnd()
                    tenants = JsonConvert.DeserializeObject(Of List(Of Models.WVD.TenantInfo))(content)
                    ' GetValues returns Nothing when the response has no "next" header, and that
                    ' ends the recursion.
                    Dim headerValues As String() = httpres.Headers.GetValues("next")
                    If Not headerValues Is Nothing Then
                        ' loop until all results are read
                        tenants.AddRange(Await GetTenants(wvdAccessToken, "", headerValues(0)))
                    End If
                    ' The loop runs after all later pages have been appended, so every tenant
                    ' receives its host pools, fetched one awaited call at a time.
                    For Each t In tenants
                        t.HostPools = Await GetTenantHostPools(wvdAccessToken, t.TenantName, tenantGroupName, "")
                    Next
                    Return tenants
                End Using
            End Using
        Catch ex As Exception
            ' Callers must check for Nothing, because no exception leaves this method.
            Return Nothing
        End Try
    End Function

End Class
End Namespace
