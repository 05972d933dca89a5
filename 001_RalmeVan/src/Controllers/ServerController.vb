' Exposes partner-facing HTTP endpoints under the "Server" route prefix for reading servers, their
' IP addresses, connection credentials, backup schedules, backup lists, backup disks and backup
' logs. Each action first resolves the calling partner from the "Token" request header, and all
' but the roles action then require the route code to be a partner application service or partner
' company, answering 404 otherwise. Existence checks come from Validators.Server and list or
' detail data from Helpers.Server. Credentials, IP addresses and backup data come from a remote
' QuadaRix client that each action obtains from CWManager, authenticates with GetAuthToken and
' closes in a Finally block. Remote results are copied field by field into this API's own Servers,
' BackupSchedules, Backups and Logs types.
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers
    <AuthorizationRequired()>
    <RoutePrefix("Server")>
    Public Class ServerController
        Inherits System.Web.Http.ApiController


        ''' <summary>
        ''' With the "Server" prefix, the empty template maps this action to the bare prefix path.
        ''' </summary>
        <Route("")>
        Function GetRoles() As List(Of String)
            Dim oTokenService As New TokenServices
            ' GetValues throws when the "Token" header is absent, and Single throws when the
            ' header holds zero or several values, so the request fails before any work if exactly
            ' one token is not sent.
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())



            ' The list is built from constants, so every caller gets the same three entries in the
            ' order TS, Data, TSData.
            Dim retVal As New List(Of String)
            retVal.Add("TS")
            retVal.Add("Data")
            retVal.Add("TSData")

            Return retVal

        End Function

        <Route("Detailed/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GetClientServerDetailed(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri()> ServerName As String) As Servers.ServerDetailed

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            ' The non-short-circuit And runs both validators every time; the request is rejected
            ' only when the code is neither a partner application service nor a partner company,
            ' so a match on either one is enough.
            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If


            ' The validator reports through a message rather than a Boolean: an empty or
            ' whitespace result means the server exists, and any other text is turned into a
            ' generic 404 without passing the message on.
            Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
            If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
            End If

            ' Both the partner check and the server check must pass first, so the helper only ever
            ' receives a code and server name that have already been validated.
            Return Helpers.Server.GetServerDetailed(CompanyCodeOrApplicationServiceCode, ServerName)


        End Function
        <Route("List/{CompanyCodeOrApplicationServiceCode}")>
        Function GetClientServersList(<FromUri()> CompanyCodeOrApplicationServiceCode As String) As List(Of Servers.ServerBasic)

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If


            ' Unlike the detailed lookup, no server-name check is needed here because the list is
            ' keyed only by the validated code.
            Return Helpers.Server.GetServerList(CompanyCodeOrApplicationServiceCode)

        End Function
        <Route("IPAddress/{CompanyCodeOrApplicationServiceCode}")>
        Function GetIPAddresses(<FromUri()> CompanyCodeOrApplicationServiceCode As String) As List(Of Servers.ServerIPAddresses)

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())


            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If


            ' A new service client is created per request and closed in the Finally block, so it
            ' is released whether the remote call throws or the method returns normally.
            Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Try
                ' The same code acts both as the key for the auth token and as the argument naming
                ' whose servers to list.
                Dim ips = ws.GetClientServerIPAddresses(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), CompanyCodeOrApplicationServiceCode)

            Dim retVal As New List(Of Servers.ServerIPAddresses)

            For Each ip In ips
                Dim svcips As New Servers.ServerIPAddresses
                svcips.ServerName = ip.ServerName
                ' ToList copies each server's IP collection into a new List, so the response does
                ' not share a collection with the service result.
                svcips.IPAddresses = ip.IPAddresses.ToList
                retVal.Add(svcips)
            Next
            Return retVal
            Finally
                ws.Close()
            End Try

        End Function

        <ReadWriteAccess()>
        <Route("Credentials/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GetServerCredentials(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri()> ServerName As String, <FromUri()> RequestedBy As String) As Servers.Credentials
            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If

            ' The state check runs after the partner check, so an unknown code gets a 404 before
            ' its state is ever read.
            Dim currentState As Helpers.States.State = Helpers.States.GetState(CompanyCodeOrApplicationServiceCode)
            Select Case currentState
                ' Any create, update, delete or add-workspace state, whether pending or in
                ' progress, blocks credential retrieval with a 400; every other state, including
                ' ones added later, falls through to the Case Else path.
                Case Helpers.States.State.AddingCloudWorkspace, Helpers.States.State.Creating, Helpers.States.State.PendingAddCloudWorkspace, Helpers.States.State.PendingCreation, Helpers.States.State.PendingDelete, Helpers.States.State.PendingUpdate, Helpers.States.State.Updating, Helpers.States.State.Deleting
                    Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested company code or application service either has a pending request or is processing a pending request."))
                Case Else

                    ' RequestedBy is checked only after the state gate, so a busy code returns the
                    ' pending-request error even when RequestedBy is missing.
                    If String.IsNullOrWhiteSpace(RequestedBy) Then
                        Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestedBy is required."))
                    End If

                    ' Only the host part before the first dot is kept, e.g. "srv01.corp.local"
                    ' becomes "srv01", and validation and the remote call both use that short
                    ' name.
                    If ServerName.Contains(".") Then
                        ServerName = ServerName.Split("."c)(0)

                    End If

                    Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
                    If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                        Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
                    End If

                    ' The test ignores case, and the whole value is lower-cased only when it
                    ' matches; Replace changes every occurrence, e.g. "ServiceDesk" becomes
                    ' "service1desk" while "Admin" stays "Admin".
                    If RequestedBy.ToLower.Contains("service") Then
                        RequestedBy = RequestedBy.ToLower.Replace("service", "service1")
                    End If

                    ' The client is closed in Finally right after the call, and the returned
                    ' object is read afterwards, so the rest of the method does not depend on an
                    ' open connection.
                    Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
                    Dim retVal As QuadaRix.ClientServerConnectionCredentialsReturnValues
                    Try
                        Dim ct = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
                        ' The adjusted RequestedBy value is passed in two argument positions of
                        ' this call.
                        retVal = ws.GetClientServerConnectionCredentials(ct, ServerName, RequestedBy, CompanyCodeOrApplicationServiceCode, RequestedBy)
                    Finally
                        ws.Close()
                    End Try
                    ' Only a successful remote result is turned into credentials; an unsuccessful
                    ' one gives a 500 with a fixed message and no detail from the service.
                    If retVal.CommandSuccessful = True Then
                        Using db As New RalmeVanDbContext

                            ' Domain and default gateway come from the company's data center row,
                            ' and the username and password come from the remote result.
                            Dim companyDataCenter As String = Utilities.GetCompanyDataCenter(CompanyCodeOrApplicationServiceCode)
                            ' The data center code is matched with a case-insensitive comparison,
                            ' and Single throws unless exactly one row matches.
                            Dim datCtr = (From t In db.dradario_DataCenters.AsNoTracking
                                          Where t.DataCenterCode.Equals(companyDataCenter, StringComparison.InvariantCultureIgnoreCase)).Single

                            Dim newCredentials As New Servers.Credentials
                            newCredentials.DataCenterCode = companyDataCenter
                            newCredentials.Domain = datCtr.Domain
                            newCredentials.h5Gateway = datCtr.h5PortalGatewayAddress
                            newCredentials.Password = retVal.Password
                            newCredentials.UserName = retVal.UserName

                            ' A site-specific gateway is looked up only when the remote result
                            ' names a server site; otherwise the data center's gateway is kept.
                            If String.IsNullOrWhiteSpace(retVal.ServerSiteName) = False Then
                                Dim dataCenterSites = db.DataCenterSites
                                ' The site must belong to the same data center and match the site
                                ' name case-insensitively; FirstOrDefault yields Nothing when no
                                ' site matches.
                                Dim h5gw = (From t In dataCenterSites
                                            Where t.DataCenterId = datCtr.DataCenterId And t.Name.Equals(retVal.ServerSiteName, StringComparison.InvariantCultureIgnoreCase)
                                            Select t.h5PortalGatewayAddress).FirstOrDefault

                                ' The data center gateway is replaced only by a non-blank site
                                ' address, so a missing site or a blank site address leaves the
                                ' earlier value in place.
                                If String.IsNullOrWhiteSpace(h5gw) = False Then
                                    newCredentials.h5Gateway = h5gw
                                End If

                            End If

                            ' Returning inside Using still disposes the database context before
                            ' the response is sent.
                            Return newCredentials

                        End Using
                    Else
                        Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Could not obtain credentials for server."))
                    End If

            End Select

        End Function


        <Route("BackupSchedule/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GETBackupSchedule(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri> ServerName As String) As BackupSchedules.ServerBackupSchedule

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            ' The backup endpoints check hypervisor support first, then server existence, then
            ' partner ownership; when several checks fail, the first one decides the status, e.g.
            ' an unsupported hypervisor gives 400 even for a code that would fail the ownership
            ' check.
            If Validators.Backup.isBackupSupported(CompanyCodeOrApplicationServiceCode) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The hypervisor does not currently support backup/restore functionality.."))
            End If
            Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
            If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
            End If
            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If

            Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Try
            Dim ct = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            ' The schedule call takes both the code and the server name, while the backup list and
            ' disk calls below take only the server name.
            Dim retVal = ws.GETServerBackupSchedule(ct, CompanyCodeOrApplicationServiceCode, ServerName)

            ' A Nothing result from the service is passed straight back as a null body instead of
            ' an error.
            If retVal Is Nothing Then
                Return Nothing
            Else
                Dim bkSchedule As New BackupSchedules.ServerBackupSchedule
                bkSchedule.CreatedBy = retVal.CreatedBy
                ' Missing created or modified timestamps become DateTime.MinValue, so the response
                ' always carries a date value.
                bkSchedule.CreatedDateTimeUTC = If(retVal.CreatedDateTimeUTC, DateTime.MinValue)
                bkSchedule.ModifiedBy = retVal.ModifiedBy
                bkSchedule.ModifiedDateTImeUTC = If(retVal.ModifiedDateTImeUTC, DateTime.MinValue)
                bkSchedule.Day = retVal.Day
                bkSchedule.Enabled = retVal.Enabled
                bkSchedule.Frequency = retVal.Frequency
                bkSchedule.RetainDailyForDays = retVal.RetainDailyForDays
                bkSchedule.RetainMonthlyForMonths = retVal.RetainMonthlyForMonths
                bkSchedule.RetainWeeklyForWeeks = retVal.RetainWeeklyForWeeks
                bkSchedule.RetainYearlyForYears = retVal.RetainYearlyForYears
                ' The service's text time is parsed with TimeSpan.Parse, e.g. "02:30" becomes 2
                ' hours 30 minutes; text that does not parse throws a FormatException out of the
                ' action.
                bkSchedule.Time = TimeSpan.Parse(retVal.Time)

                Return bkSchedule

            End If
            Finally
                ws.Close()
            End Try

        End Function




        <Route("Backup/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GETBackupList(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri> ServerName As String) As List(Of Backups.ServerBackup)

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            If Validators.Backup.isBackupSupported(CompanyCodeOrApplicationServiceCode) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The hypervisor does not currently support backup/restore functionality.."))
            End If
            Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
            If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
            End If

            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If

            Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Try
            Dim ct = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            ' The remote list is requested by server name alone after the code has been validated
            ' above.
            Dim retVal = ws.GETServerBackupList(ct, ServerName)

            If retVal Is Nothing Then
                Return Nothing
            Else
                Dim bkList As New List(Of Backups.ServerBackup)
                For Each rtBackup In retVal
                    Dim bkup As New Backups.ServerBackup
                    ' Creation dates are sent as text in the fixed "yyyy-MM-ddTHH:mm:ss" pattern,
                    ' with no fractional seconds or offset.
                    bkup.BackupCreateDateUTC = rtBackup.CreateDateUTC.ToString("yyyy-MM-ddTHH:mm:ss")
                    bkup.SizeGB = rtBackup.SizeGB
                    bkup.Status = rtBackup.Status
                    bkList.Add(bkup)
                Next

                Return bkList

            End If
            Finally
                ws.Close()
            End Try

        End Function


        ''' <summary>
        ''' This read action carries ReadWriteAccess in addition to the class-level
        ''' AuthorizationRequired attribute.
        ''' </summary>
        <ReadWriteAccess()>
        <Route("BackupDisk/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GETBackupDisk(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri> ServerName As String) As List(Of Backups.ServerBackupDisk)

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())

            If Validators.Backup.isBackupSupported(CompanyCodeOrApplicationServiceCode) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The hypervisor does not currently support backup/restore functionality.."))
            End If

            Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
            If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
            End If

            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If

            Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Try
            Dim ct = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            Dim retVal = ws.GETBackupDiskForServer(ct, ServerName)

            ' As with the schedule and list actions, Nothing from the service becomes a null
            ' response, while an empty result becomes an empty list.
            If retVal Is Nothing Then
                Return Nothing
            Else
                Dim sbDisks As New List(Of Backups.ServerBackupDisk)
                For Each disk In retVal
                    Dim sBDisk As New Backups.ServerBackupDisk
                    sBDisk.Name = disk.Name
                    sBDisk.SizeGB = disk.SizeGB
                    sbDisks.Add(sBDisk)
                Next
                Return sbDisks

            End If
            Finally
                ws.Close()
            End Try


        End Function

        <Route("Log/Backup/{CompanyCodeOrApplicationServiceCode}/{ServerName}")>
        Function GETBackupLogs(<FromUri()> CompanyCodeOrApplicationServiceCode As String, <FromUri()> ServerName As String,
                               <FromUri()> StartDate As DateTime, <FromUri> EndDate As DateTime) As List(Of Logs.Log)

            Dim oTokenService As New TokenServices
            Dim PartId As Integer = oTokenService.GetPartnerId(Me.Request.Headers.GetValues("Token").Single())


            ' This log action has no hypervisor backup-support check, so it starts directly with
            ' the server existence check.
            Dim isExistMessage As String = Validators.Server.IsValidServer(CompanyCodeOrApplicationServiceCode, ServerName)
            If Not String.IsNullOrWhiteSpace(isExistMessage) Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested server does not exist."))
            End If

            If Validators.ApplicationService.isValidPartnerApplicationService(PartId, CompanyCodeOrApplicationServiceCode) = False And Validators.Client.isValidPartnerCompany(PartId, CompanyCodeOrApplicationServiceCode, False) = False Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code or application service code is not valid."))
            End If

            Dim ws = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Try
            Dim ct = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            ' StartDate and EndDate are bound from the query string and passed to the service
            ' unchanged.
            Dim retVal = ws.GETServerBackupLogs(ct, CompanyCodeOrApplicationServiceCode, ServerName, StartDate, EndDate)

            Dim retLogs As New List(Of Logs.Log)
            For Each apLog In retVal
                Dim ln As New Logs.Log
                ln.CompanyCode = apLog.CompanyCode
                ln.LogID = apLog.LogID
                ln.DateTime = apLog.DateTime
                ' Each log's details go into a fresh list, preserving the order the service
                ' returned them in.
                ln.Details = New List(Of Logs.LogDetail)
                For Each det In apLog.Details
                    Dim acd As New Logs.LogDetail
                    acd.DateTime = det.DateTime
                    acd.message = det.message
                    ln.Details.Add(acd)
                Next

                ln.message = apLog.message
                ln.operation = apLog.operation
                retLogs.Add(ln)
            Next

            Return retLogs
            Finally
                ws.Close()
            End Try
        End Function


    End Class

End Namespace
