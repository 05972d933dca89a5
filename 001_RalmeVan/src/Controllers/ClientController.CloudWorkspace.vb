Imports System.Web.Http
Imports System.Linq.Dynamic
Imports System.Data.SqlClient
Imports Dapper
Imports System.Web.Mvc
Imports RalmeVan.ActiveDirectoryAPI
Imports RalmeVan.Clients
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.Helpers.Client
Imports System.Net.Http
Imports RalmeVan.WebApi
Imports System.Security.Principal
Imports Microsoft.IdentityModel.Tokens
Imports System.IdentityModel.Tokens.Jwt
Imports System.Configuration

Namespace Controllers
    Partial Public Class ClientController
        Inherits System.Web.Http.ApiController

        ''' <summary>
        ''' Returns one client's Cloud Workspace record. The company code must pass
        ''' isValidPartnerCompany for the calling partner, and the client type must be 2 or less.
        ''' Both failures are thrown as 404.
        ''' </summary>
        <System.Web.Http.Route("CloudWorkspace/{CompanyCode}")>
        Public Function GetCloudWorkspaceClient(<FromUri> CompanyCode As String) As CloudWorkspaceClient
            Dim TokenServices As New authServices.TokenServices
            ' GetValues throws when the Token header is missing, and Single throws when the header
            ' has more than one value. Every action in this class therefore needs exactly one
            ' Token header.
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim partnerCode As String = TokenServices.GetPartnerCode(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            ' Client types above 2 have no Cloud Workspace services. For example, a type 3 company
            ' owned by the partner still gets 404 here.
            If (GetClientType(CompanyCode) > 2) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company does not have Cloud Workspace services enabled."))
            End If

            Return Helpers.Client.GetCloudWorkspaceClient(CompanyCode, True)
        End Function

        ''' <summary>
        ''' Lists the caller's own clients and those of partners whose MasterPartner is the caller.
        ''' Only client types below 3 are included, ordered by company name, and each carries a
        ''' count of its non-deleted users.
        ''' </summary>
        <System.Web.Http.Route("List/CloudWorkspace")>
        Public Function GetCloudWorkspaceClientList(ShowDeleted As Boolean) As List(Of ClientBasic)
            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim partnerCode As String = TokenServices.GetPartnerCode(Request.Headers.GetValues("Token").Single)

            If (IsDBNull(ShowDeleted)) Then
                ShowDeleted = False
            End If

            Dim retList As New List(Of ClientBasic)

            Dim qryClients As String
            Dim intShowDeleted As Integer

            ' One parameter object is shared by both queries below. The user query only references
            ' @PartnerId.
            Dim p As New DynamicParameters()
            p.Add("@PartnerId", partnerId)
            ' The WHERE clause keeps rows with Deleted = 0 or Deleted = @sd. With ShowDeleted true
            ' (@sd = 1), rows with Deleted 0 or 1 are returned; with false, only rows with Deleted
            ' 0.
            intShowDeleted = IIf(ShowDeleted, 1, 0)
            p.Add("@sd", intShowDeleted)

            '-- Query CWMS Clients for Partner
            qryClients =
                        "SELECT * from dradario_ResellerClients WITH (NOLOCK)
                             INNER JOIN CompanyCode WITH (NOLOCK) ON dradario_ResellerClients.ClientCode = CompanyCode.CompanyCode 
                             INNER JOIN dradario_Reseller WITH (NOLOCK) ON dradario_ResellerClients.ResellerId = dradario_Reseller.Id 
                             INNER JOIN ClientTypes WITH (NOLOCK) ON CompanyCode.ClientType = ClientTypes.ClientTypeId
                             WHERE (dradario_ResellerClients.ResellerId = @PartnerId OR dradario_Reseller.MasterPartner = @PartnerId) AND CompanyCode.ClientType < 3
                             AND (dradario_ResellerClients.Deleted = 0 or dradario_ResellerClients.Deleted = @sd) ORDER BY dradario_ResellerClients.CompanyName"

            ' If the "bradeZaSQL" entry is absent from configuration, the lookup returns Nothing
            ' and reading ConnectionString throws.
            Using db As New SqlConnection(ConfigurationManager.ConnectionStrings("bradeZaSQL").ConnectionString)
                ' Dapper splits each SELECT * row at the first columns named CompanyCode, Id and
                ' ClientTypeId, in that order. Reordering the joined tables or their columns
                ' changes which values land in each object. Result blocks until the async query
                ' finishes.
                Dim reClients = db.QueryAsync(Of dapperModels.Client, CompanyCode, dradario_Reseller, ClientType, dapperModels.Client)(
                    qryClients,
                    Function(Client, CompanyCode, dradario_Reseller, ClientType)
                        ' Attaches the joined objects to the client row so the loop can read the
                        ' reseller code, company state and type description.
                        Client.CompanyCode = CompanyCode
                        Client.dradario_Reseller = dradario_Reseller
                        Client.ClientType = ClientType
                        Return Client
                    End Function, p, splitOn:="CompanyCode, Id, ClientTypeId").Result.Distinct.ToList

                '-- Get users
                Dim ClientUsers As List(Of dradario_ClientUsers) = db.QueryAsync(Of dradario_ClientUsers)(
                    "SELECT dradario_clientusers.Id, dradario_clientusers.ClientId FROM dradario_clientusers WITH (NOLOCK) 
                                                    INNER JOIN dradario_resellerclients WITH (NOLOCK) on dradario_clientusers.clientid = dradario_resellerclients.id
                                                    INNER JOIN dradario_Reseller WITH (NOLOCK) ON dradario_ResellerClients.ResellerId = dradario_Reseller.Id 
                                                    WHERE (dradario_ResellerClients.ResellerId = @PartnerId OR dradario_Reseller.MasterPartner = @PartnerId) AND dradario_resellerclients.Deleted = 0 AND dradario_clientusers.deleted = 0", p).Result.ToList

                '-- Build return list
                For Each crr In reClients
                    ' Counts come from the single user query above, which excludes deleted clients
                    ' and deleted users. A deleted client listed through ShowDeleted therefore
                    ' gets TotalUsers 0. FindAll scans the whole user list once per client.
                    Dim UserCount As Integer = ClientUsers.FindAll(Function(x) x.ClientId = crr.Id).Count

                    Dim returnClient As New ClientBasic

                    ' ClientTypes is inner joined, so a client whose type has no ClientTypes row
                    ' never reaches this loop.
                    returnClient.ClientType = crr.ClientType.ClientTypeDescription
                    returnClient.CompanyCode = crr.ClientCode.ToLower
                    returnClient.CompanyName = crr.CompanyName
                    returnClient.DataCenter = crr.DataCenter
                    returnClient.DeletedDateTime = crr.DeletedDateTime
                    returnClient.PartnerCode = crr.dradario_Reseller.ResellerCode
                    returnClient.PrimaryAccountManager = crr.PrimaryAccountManager
                    returnClient.TotalUsers = UserCount
                    ' A null CompanyCode.State becomes 0 before the cast. The returned pair's key
                    ' becomes Status and its value becomes StatusDetail.
                    Dim ClientStatus As KeyValuePair(Of String, String) = GetClientStatus(CType(If(crr.CompanyCode.State, 0), States.State), crr.PendingDelete)
                    returnClient.Status = ClientStatus.Key
                    returnClient.StatusDetail = ClientStatus.Value
                    returnClient.UpdatedDateTime = crr.ModifiedDateTime

                    retList.Add(returnClient)
                Next
            End Using

            ' Empty when the partner has no matching clients.
            Return retList
        End Function

        ''' <summary>
        ''' Reads the company's lockout notification settings from the remote manager.
        ''' </summary>
        <System.Web.Http.Route("AccountLockoutNotifications/{CompanyCode}")>
        Public Function GetAccountLockoutSettings(<FromUri> CompanyCode As String) As AccountLockoutNotificationSettings

            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim Settings = New AccountLockoutNotificationSettings

            Dim cwms = QuadaRixWS.CWManager(CompanyCode)
            Dim token = QuadaRixWS.GetAuthToken(CompanyCode)

            ' When no auth token can be obtained, the action returns a default settings object
            ' with status 200 instead of an error.
            If (String.IsNullOrWhiteSpace(token)) Then
                cwms.Close()
                Return Settings
            End If

            Dim isEnabledResult = cwms.isAccountLockoutNotificationssEnabled(token, CompanyCode)
            ' Closed as soon as the call returns, before the result is inspected.
            cwms.Close()

            If (isEnabledResult.CommandSuccessful) Then
                Settings.Enabled = isEnabledResult.Enabled
                ' On success, Recipients is always a new list, and it stays empty when the service
                ' returned Nothing.
                Settings.Recipients = New List(Of String)
                If (isEnabledResult.Recipients IsNot Nothing) Then
                    For Each Recipient In isEnabledResult.Recipients
                        Settings.Recipients.Add(Recipient)
                    Next
                End If
            Else
                ' A failed command becomes 500 carrying the service's error description.
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.InternalServerError, isEnabledResult.errordescription))
            End If

            Return Settings

        End Function

        ''' <summary>
        ''' Shares the GET route and requires ReadWriteAccess. Checks run in this order: company
        ''' ownership (404), RequestedBy (400), then body (400).
        ''' </summary>
        <System.Web.Http.Route("AccountLockoutNotifications/{CompanyCode}")>
        <WebApi.ActionFilters.ReadWriteAccess()>
        Public Function PutAccountLockoutSettings(<FromUri> CompanyCode As String, <FromUri> RequestedBy As String, <FromBody> AccountLockoutNotificationSettings As AccountLockoutNotificationSettings)

            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            If (String.IsNullOrWhiteSpace(RequestedBy)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "RequestedBy is required."))
            End If

            If (AccountLockoutNotificationSettings Is Nothing) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Account lockout notification settings are required."))
            End If

            ' Blank recipients are dropped rather than rejected, and a Nothing list sends an empty
            ' list. For example, ["first", " ", ""] sends only "first".
            Dim newRecipientList As New QuadaRix.ArrayOfString

            If (AccountLockoutNotificationSettings.Recipients IsNot Nothing) Then
                For Each Recipient In AccountLockoutNotificationSettings.Recipients
                    If (Not String.IsNullOrWhiteSpace(Recipient)) Then
                        newRecipientList.Add(Recipient)
                    End If
                Next
            End If

            Dim cwms = QuadaRixWS.CWManager(CompanyCode)

            Dim commandResult As QuadaRix.GeneralCommandReturnValues
            Try
                commandResult = cwms.ConfigureAccountLockoutNotificationss(QuadaRixWS.GetAuthToken(CompanyCode), AccountLockoutNotificationSettings.Enabled, newRecipientList, CompanyCode, RequestedBy)
            Catch
                ' A faulted service client is aborted rather than closed, because a graceful close
                ' would itself fail. The original exception is then rethrown.
                cwms?.Abort()
                Throw
            End Try

            cwms.Close()

            If (commandResult.CommandSuccessful) Then
                ' Echoes the request body as received, including any blank recipients that were
                ' filtered out before the remote call.
                Return Request.CreateResponse(Net.HttpStatusCode.OK, AccountLockoutNotificationSettings)
            Else
                ' On failure, the body is the plain error description rather than an HttpError.
                Return Request.CreateResponse(Net.HttpStatusCode.InternalServerError, commandResult.errordescription)
            End If

        End Function

        <System.Web.Http.Route("CloudWorkspace/Application/{CompanyCode}")>
        Public Function GetApplication(<FromUri> CompanyCode As String) As List(Of ClientApplication)
            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code Is Not valid."))
            End If

            If (GetClientType(CompanyCode) > 2) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Applications Is only supported for clients with Cloud Workspace services."))
            End If

            ' Passes 0 as the application id, where the single-item action below passes the
            ' requested id.
            Return Helpers.Client.GetApplications(CompanyCode, 0)
        End Function

        <System.Web.Http.Route("CloudWorkspace/Application/{CompanyCode}/{ClientApplicationId}")>
        Public Function GetClientApplication(<FromUri> CompanyCode As String, <FromUri> ClientApplicationId As Integer) As ClientApplication
            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested company code Is Not valid."))
            End If

            If (GetClientType(CompanyCode) > 2) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Applications is only supported for clients with Cloud Workspace services."))
            End If

            ' Returns Nothing, not 404, when GetApplications returns Nothing or an empty list.
            Return Helpers.Client.GetApplications(CompanyCode, ClientApplicationId)?.FirstOrDefault
        End Function

        ''' <summary>
        ''' Unlike the GET actions, validation failures here return 400 responses instead of
        ''' throwing 404.
        ''' </summary>
        <System.Web.Http.Route("CloudWorkspace/Application/{CompanyCode}")>
        <WebApi.ActionFilters.ReadWriteAccess()>
        Public Function PostClientApplication(<FromUri> CompanyCode As String, Applications As List(Of Clients.NewClientApplication))
            Dim TokenServices As New authServices.TokenServices
            Dim partnerId As Integer = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            '-- Validate that client code belongs to authorized partner
            If (Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False)) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, New HttpError("The requested company code is not valid."))
            End If

            If (GetClientType(CompanyCode) > 2) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, New HttpError("Applications is only supported for clients with Cloud Workspace services."))
            End If

            '-- Validate applications
            Dim errString As String = Validators.Client.isValidApplicationList(partnerId, CompanyCode, Applications, Nothing, Nothing)
            ' An empty or whitespace result from isValidApplicationList means valid; any other
            ' text is returned as the error. Users and groups are passed as Nothing.
            If (Not String.IsNullOrWhiteSpace(errString)) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, New HttpError(errString))
            End If

            '-- Post applications
            Utilities.PostClientApplicationList(partnerId, CompanyCode, Applications, False, Nothing)

            ' Responds 201 with the submitted list as the body.
            Return Request.CreateResponse(Net.HttpStatusCode.Created, Applications)
        End Function

    End Class
End Namespace
