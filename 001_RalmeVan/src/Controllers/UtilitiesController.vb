' Web API endpoints that carry out account actions on other systems, keyed by data from the
' database or from the directory. The unlock endpoint works without API login: it checks a fixed
' header, then matches an emailed lockout alert by GUID and recipient. It asks the client's SOAP
' service to unlock the user and marks the alert processed so the link works once. The disable
' endpoint needs admin write access and branches on the data center's directory type. Active
' Directory technicians get their Lync account disabled. Otherwise the Azure user is looked up and
' disabled, with an optional queued C3 disable and an audit row.
Imports System.Data.Entity
Imports System.Net
Imports System.Net.Http
Imports System.Web
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports System.Threading.Tasks
Imports System.Data.Entity.SqlServer
Imports RalmeVan.WebApi
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Helpers
Imports RalmeVan.Helpers.DataCenter
Imports RalmeVan.QuadaRix

Namespace Controllers
    <RoutePrefix("Utilities")>
    Public Class UtilitiesController
        Inherits System.Web.Http.ApiController

        <Route("AccountUnlock")>
        Function PUTAccountUnlockRequest(<FromUri> ByVal AccountLockoutAlertGUID As String, <FromUri> ByVal Recipient As String, <FromUri> ByVal AccountLockoutAlertProcessedFromIP As String) As String
            ' Every later step depends on the AuthorizationKey header matching this fixed value;
            ' any other value ends the request with 401.
            If Request.Headers.GetValues("AuthorizationKey").Single <> "YOUR_AUTHORIZATION_KEY" Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
            End If

            Using db As New RalmeVanDbContext
                Dim AlertGUID As Guid
                ' A malformed GUID gets the same answer as an unknown alert, so the caller cannot
                ' tell which check failed.
                If Not Guid.TryParse(AccountLockoutAlertGUID, AlertGUID) Then
                    Return "InvalidRequest"
                End If

                ' The query is deferred, so each Count and Single call below runs it again. The
                ' Entity Framework context tracks the alert entity and returns the same instance
                ' each time, so the updates made through separate Single calls all reach one row.
                Dim AccountLockoutAlertRecord = From t In db.AccountLockoutAlerts
                                                Join tClient In db.dradario_ResellerClients On t.ClientId Equals tClient.ID
                                                Where t.AccountLockoutAlertGUID = AlertGUID And t.AlertSentTo.Equals(Recipient, StringComparison.InvariantCultureIgnoreCase)

                ' Zero matches means the GUID and recipient pair is unknown. Single further down
                ' throws if the join returns more than one row.
                If AccountLockoutAlertRecord.Count = 0 Then
                    Return "InvalidRequest"
                End If

                'Check that account has not already been unlocked off this email link
                If (From t In db.AccountLockoutAlerts Where t.AccountLockoutAlertGUID = AlertGUID And t.AccountLockoutAlertProcessed = True).Count > 0 Then
                    Return "AccountPreviouslyUnlocked"
                End If

                Dim UserId As Integer = AccountLockoutAlertRecord.Single.t.UserId
                Dim UserRecord = (From t In db.dradario_ClientUsers Where t.ID = UserId).Single
                ' Each client code gets its own SOAP client and auth token. The channel is closed
                ' right after the single unlock call.
                Dim ImportSoapClient = QuadaRixWS.CWManager(AccountLockoutAlertRecord.Single.tClient.ClientCode)
                Dim result As GeneralCommandReturnValues = ImportSoapClient.UnlockUserAccount(QuadaRixWS.GetAuthToken(AccountLockoutAlertRecord.Single.tClient.ClientCode), UserRecord.UserName, AccountLockoutAlertRecord.Single.tClient.ClientCode, True, Recipient)
                ImportSoapClient.Close()

                ' Only a successful unlock marks the alert processed and stores the
                ' caller-supplied IP and UTC time. A failed unlock leaves the link usable for a
                ' retry.
                If result.CommandSuccessful Then
                    AccountLockoutAlertRecord.Single.t.AccountLockoutAlertProcessed = True
                    AccountLockoutAlertRecord.Single.t.AccountLockoutAlertProcessedFromIP = AccountLockoutAlertProcessedFromIP
                    AccountLockoutAlertRecord.Single.t.AccountLockoutAlertProcessedDateTime = System.DateTime.UtcNow
                    db.SaveChanges()

                    Return "Success"
                Else
                    Return "Failed"
                End If

            End Using

        End Function

        <Route("TechAccount/Disable/{DataCenterCode}/{Username}")>
        <AuthorizationRequiredCustomAuth>
        <AdminRoleAccess>
        <ReadWriteAccess>
        Async Function PUTDisableTechAccount(<FromUri> ByVal DataCenterCode As String, <FromUri> ByVal Username As String) As System.Threading.Tasks.Task(Of HttpResponseMessage)

            'Check for Role Access 
            If Request.GetRouteData.Values("RoleString").ToString.Contains("AdminRemoteTechnicianWriteAccess") = False Then
                ' Role strings come from route data set by the filters above. A missing role gets
                ' a 400 that names the required role.
                Dim response = Me.Request.CreateResponse(Net.HttpStatusCode.BadRequest)
                response.Content = New StringContent(
                "Role Code Requirements for this function are 'AdminRemoteTechnicianWriteAccess'.")
                Return response
            End If

            ' The directory type picks the path. For Active Directory the branch below returns in
            ' every case, so the Azure steps run only for other types.
            Dim DataCenter As DirectoryType = Helpers.DataCenter.GetDirectoryType(DataCenterCode)

            'Disable lync
            If DataCenter = DirectoryType.ActiveDirectory Then
                Dim tTechnician = Await UsersHelper.GetRemoteTechnicianRecord(Username)
                If tTechnician Is Nothing Then
                    Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Technician username does not exist")
                End If
                ' A technician record without a domain name is treated as having no local Active
                ' Directory service.
                If tTechnician.DomainName IsNot Nothing Then
                    Dim lyncSuccess As Boolean = Await LyncOnlineHelper.DisableLyncUser(tTechnician.UserObjectGUID, tTechnician.DataCenterCode)
                    If lyncSuccess Then
                        Return Request.CreateResponse(HttpStatusCode.OK, "Success")
                    Else
                        Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Error disabling lync account.")
                    End If
                Else
                    Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Local login active directory service not found")
                End If
            End If

            Dim AzureAuth As AzureAuthenticate
            Try
                ' The authenticator and resource manager are built from the same domain name, and
                ' AzureRM reuses this authenticator. A failure in either becomes a 400 carrying
                ' the exception message.
                AzureAuth = New AzureAuthenticate(Utilities.GetDirectoryTypeDomainName(DataCenterCode), AzureAuthenticate.AuthApplication.Azure)
            Catch ex As Exception
                Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, ex.Message)
            End Try

            Dim AzureGraph As AzureRM
            Try
                AzureGraph = New AzureRM(Utilities.GetDirectoryTypeDomainName(DataCenterCode), AzureAuthenticate.AuthApplication.AzureRM, AzureAuth:=AzureAuth)
            Catch ex As Exception
                Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, ex.Message)
            End Try


            Dim jUser As Models.CWAzureRM.GraphUser
            Try
                ' The Azure user's company name then acts as the client code for the SOAP service,
                ' the database client lookup, the C3 queue and the audit.
                jUser = Await AzureGraph.GetUser(Username, True, APIRequestResponseLogID:=Request.GetLogId())
            Catch ex As Exception
                Return Request.CreateErrorResponse(HttpStatusCode.BadRequest, ex.Message)
            End Try

            Dim ImportSoapClient = QuadaRixWS.CWManager(jUser.CompanyName)
            Dim FirstInitialLastName As String
            ' If this lookup fails, the channel is aborted instead of closed and the disable still
            ' goes ahead.
            Try
                FirstInitialLastName = Await ImportSoapClient.GetADUserFirstNameInitialLastName(QuadaRixWS.GetAuthToken(jUser.CompanyName), Username)
                ImportSoapClient.Close()
            Catch ex As Exception
                ImportSoapClient?.Abort()
            End Try

            Dim tClient = DatabaseHelper.GetClient(jUser.CompanyName)
            ' The C3 disable is queued only for an existing client flagged as C3 and not
            ' C3-disabled. It is queued before the Azure disable and does not depend on that
            ' outcome.
            If tClient IsNot Nothing AndAlso tClient.C3Client AndAlso tClient.C3Disabled = False Then
                cwWorkflows.DisableC3CloudUserAccountQueue(jUser.UserPrincipalName, jUser.CompanyName, Request.GetLogId, APIUsername:=Utilities.GetAPIUsername(Request))
            End If

            Dim result = Await AzureGraph.DisableUserCloud(Username)
            ' The audit row is written whether or not the disable succeeded, with result.Success
            ' recording the outcome.
            Await DatabaseHelper.InsertAPIRequestAudit(RalmeVan.Data.AuditType.DisableCloudUserAccount, Request.GetAPIUser.GroupKeyType, False, result.Success, jUser.UserPrincipalName, Utilities.GetAPIUsername(Request), Request.GetLogId, Nothing, jUser.CompanyName, HttpContext.Current.Request.UserHostAddress, Nothing, Nothing)

            If result.Success Then
                Return Request.CreateResponse(Net.HttpStatusCode.OK, "Success")
            Else
                Return Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Error disabling azure account.")
            End If
        End Function

    End Class
End Namespace
