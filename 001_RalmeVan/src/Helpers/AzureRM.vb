' Sets up the "Cloud Workspace API" Azure AD application for a tenant and reports the outcome in a
' CWAPIAppResult rather than by throwing. It looks up the application and the AdminAgents group by
' display name, then branches on CSP. A CSP tenant that already has both reuses the app. A CSP
' tenant without them gets a new app and service principal, which joins the group and has its id
' and encrypted secret saved on the reseller row. A non-CSP tenant first has every matching app
' removed through DeleteApplication; the new principal then joins the company administrator
' directory role and is granted a role on the subscription, with retries.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Threading
Imports RalmeVan.Models.CWAzureRM
Imports RalmeVan.Models.VMDetails
Imports Twilio.Types
Imports System.Web.Http

Namespace Helpers
Partial Public Class AzureRM

    ''' <summary>
    ''' Any exception in the sequence is logged and turned into a failed result with a generic
    ''' message, so callers must check Success rather than catch.
    ''' </summary>
    Public Async Function CreateCWAPIApp(graphAccessToken As String, managementAccessToken As String, tenantId As String, subscriptionId As String, CSP As Boolean) As Task(Of CWAPIAppResult)
        Dim applications As Models.CWAzureRM.Applications
        Dim groups As Models.CWAzureRM.Groups

        Dim result = New CWAPIAppResult

        Try
            Dim CloudWorkspaceAPIAppName As String = "Cloud Workspace API"

            ' check if application exists
            applications = Await GetApplication(graphAccessToken, CloudWorkspaceAPIAppName)

            ' get the AdminAgents Active Directory group
            groups = Await GetGroup(graphAccessToken, "Adminagents")

            ' Only the first application and the first group returned are used. The early return
            ' below skips creation, so appId, appSecret and objectId stay unset in that result.
            If CSP Then
                'Check if there is an existing Cloud Workspace API
                If applications.value.Count <> 0 AndAlso groups.value.Count <> 0 Then
                    ' Get the members of the AdminAgents group
                    Dim groupMembers = Await GetGroupMembers(graphAccessToken, groups.value.Item(0).id, "")

                    'Check if the azure application is already a member of the group
                    Dim servicePrincipalObjectId = Await GetObjectIdOfServicePrincipalInDirectory(graphAccessToken, applications.value.Item(0).appId)
                    ' Membership is matched on the service principal's object id, looked up from
                    ' the app's appId, so a principal already in AdminAgents is not added a second
                    ' time.
                    Dim member = groupMembers.Find(Function(p) p.Id = servicePrincipalObjectId)
                    If member Is Nothing Then
                        Await AddMemberToGroup(graphAccessToken, groups.value.Item(0).id, servicePrincipalObjectId)
                    End If
                    result.AppAlreadyExist = True
                    result.Success = True
                    Return result
                End If
            ElseIf applications.value.Count <> 0 Then
                ' Delete the existing applications
                For Each app As Application In applications.value
                    ' Each application found by name is deleted so that a fresh app and secret are
                    ' created below. A CSP tenant that has the app but no group skips this loop
                    ' and fails at the group check instead.
                    Await DeleteApplication(graphAccessToken, app.id)
                Next
            End If

            ' A customer admin agent group must be available before creating cloud api
            If CSP AndAlso groups.value.Count = 0 Then
                result.Success = False
                result.ErrorMessage = "The required Active Directory group AdminAgents does not exist."
                Return result
            End If

            ' Create Azure Application 
            Dim azureApp = Await CreateAzureADApplicationAsync(graphAccessToken, CSP, CloudWorkspaceAPIAppName)
            If Not CBool(azureApp.Success) Then
                result.Success = False
                result.ErrorMessage = "Error creating Cloud Workspace API active directory application, please try the initialization again."
                Return result
            End If

            ' Create Azure Application service principal
            Dim servicePrincipal = Await createServicePrincipalAsync(graphAccessToken, azureApp.appId, CloudWorkspaceAPIAppName)
            If String.IsNullOrWhiteSpace(servicePrincipal) Then
                result.ErrorMessage = "Error creating Cloud Workspace API active directory application service principal."
                Return result
            End If

            'Add App to AdminAgents group if CSP
            If CSP Then
                Await AddMemberToGroup(graphAccessToken, groups.value.Item(0).id, servicePrincipal)

                'Update table with Azure Application id and secret
                Using db = New Data.RalmeVanDbContext()
                    ' Single throws when zero or several non-deleted resellers match the tenant,
                    ' and the outer Catch turns that into the generic failure message.
                    Dim reseller = db.dradario_Reseller.Single(Function(t) t.AzureTenantId = tenantId And t.Deleted = 0)
                    reseller.CSPAzureAppId = azureApp.appId
                    Dim encryption = New encryptionHelper()
                    ' Only the encrypted secret is persisted, but the plain secretText is still
                    ' returned to the caller in result.appSecret.
                    reseller.CSPAzureAppSecret = encryption.EncryptData(azureApp.secretText)
                    db.SaveChanges()
                End Using
            End If

            'If this is not a Csp then add app to admin role 
            If Not CSP Then
                'Get Directory id of the company Administrator role 
                Dim roleId = Await GetCompanyAdministratorDirectoryRoleId(graphAccessToken)
                Await AddObjectToDirectoryRole(graphAccessToken, roleId, servicePrincipal)

                ' Give Cloud Workspace api access to the Azure subscription
                Dim grantError = False
                ' Makes up to 12 attempts, each wrapped in two 5-second Thread.Sleep calls that
                ' block the thread. If every attempt fails, this takes about 12 × 10 = 120
                ' seconds; a first-try success exits after 5 seconds plus the call.
                For c = 1 To 12
                    Try
                        Thread.Sleep(5000)

                        Await GrantRoleToServicePrincipalOnSubscription(managementAccessToken, servicePrincipal, subscriptionId)
                        ' The flag is reset on success and set on each failure, so only the
                        ' outcome of the last attempt decides whether the method fails.
                        grantError = False
                        Exit For
                    Catch e As Exception
                        grantError = True
                    End Try
                    Thread.Sleep(5000)
                Next
                If grantError Then
                    result.Success = False
                    result.ErrorMessage = "Error granting Cloud Workspace API access to subscription, please try the initialization again."
                    Return result
                End If
            End If

            'Everything successful add parameters to create result
            result.appId = azureApp.appId
            result.appSecret = azureApp.secretText
            result.objectId = azureApp.objectId
            result.AppAlreadyExist = False
            result.Success = True

            Return result
        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
            result.Success = False
            result.ErrorMessage = "Error creating Cloud Workspace API application, ensure the current microsoft account is a global administrator."
            Return result
        End Try

    End Function
    Public Async Function DeleteApplication(graphAccessToken As String, objectId As String) As Task
        Dim tenantId As String = GetTenantId(graphAccessToken)

        ' The URL takes its tenant segment from the token itself. The id passed in is the
        ' application's object id (app.id), not its appId.
        Dim appUri As New Uri(String.Format("{0}{1}/applications/{2}", graphMicrosoftAPIBeta, tenantId, objectId))
        Dim appWebRequest = DirectCast(WebRequest.Create(appUri), HttpWebRequest)
        appWebRequest.Method = "DELETE"
        appWebRequest.ContentType = "application/json"
        appWebRequest.Headers.Add("Authorization", String.Format("{0} {1}", "Bearer", graphAccessToken))

        ' A non-success status makes GetResponseAsync throw a WebException, which propagates to
        ' the caller. Closing the response releases its connection.
        Dim deleteResponse = Await appWebRequest.GetResponseAsync
        deleteResponse.Close()
    End Function

End Class
End Namespace
