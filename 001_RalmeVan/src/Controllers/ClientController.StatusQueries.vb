Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Clients
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.InputModels
Imports RalmeVan.Providers
Imports RalmeVan.Validators
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
    Partial Public Class ClientController
        Inherits ApiController

#Region "Applications"

        ''' <summary>
        ''' Answers with a report for one client application over whole days. It first confirms that
        ''' the caller's partner owns the company and checks the client type. It then reads the
        ''' application name and version from the database and fetches the usage rows from the
        ''' remote workspace manager. Each row is reshaped into display form, and the report also
        ''' holds a count of distinct users.
        ''' </summary>
        <ReadWriteAccess>
        <Route("CloudWorkspace/Application/Monitoring/{CompanyCode}/{ClientApplicationId}")>
        Public Function GetApplicationMonitoring(<FromUri> CompanyCode As String, ClientApplicationId As Integer, <FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As ApplicationMonitoring.ApplicationReportData

            Dim tokenService As New RalmeVan.authServices.TokenServices()
            ' The partner id is read from the "Token" request header. GetValues throws when the
            ' header is absent, and Single throws unless the header carries exactly one value.
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' The ownership check runs before any lookup, so a code that belongs to another
            ' partner gets the same 404 as an unknown one.
            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then _
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            ' Any client type value above 2 is refused here, before the database or the remote
            ' service is contacted.
            If RalmeVan.Helpers.Client.GetClientType(CompanyCode) > 2 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Applications are only supported for clients with Cloud Workspace services."))


            'Get Application Names for the client application
            Dim ApplicationName As String = ""
            Dim ApplicationVersion As String = ""
            Using context As New RalmeVanDbContext
                ' The join with the applications table supplies the display name that the version
                ' row lacks. AsNoTracking fits because the rows are only read.
                Dim applications = (From t In context.dradario_ClientApplicationVersions.AsNoTracking
                                    Join tApp In context.dradario_Applications.AsNoTracking On t.ApplicationID Equals tApp.id
                                    Where t.id = ClientApplicationId
                                    Select New With {.ApplicationVersion = t.ApplicationVersion, .Application = tApp.Application}).ToList
                ' No matching version row means the id is unknown, and the caller gets a 400
                ' rather than an empty report.
                If applications.Count = 0 Then
                    'If for any reason it's not found, throw an error to let them know
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ClientApplicationId not found."))
                End If
                'Get the Application Name for the client Application ID that was supplied
                ApplicationName = applications.Single().Application
                ' Both Single calls read the list that is already loaded, so no second query runs.
                ' Single throws if more than one row shares the id.
                ApplicationVersion = applications.Single().ApplicationVersion
            End Using


            'Set times to be midnight to 1 minute before
            StartDateUTC = New DateTime(StartDateUTC.Year, StartDateUTC.Month, StartDateUTC.Day, 0, 0, 0)
            ' The range is widened to cover full days. A start at 14:30 becomes 00:00:00 of that
            ' day, and an end at 08:00 becomes 23:59:59 of its day. The new values have an
            ' unspecified DateTime kind.
            EndDateUTC = New DateTime(EndDateUTC.Year, EndDateUTC.Month, EndDateUTC.Day, 23, 59, 59)

            'Pull the report data
            Dim client = QuadaRixWS.CWManager(CompanyCode)
            ' The auth token is fetched for this call. InvokeAndCloseClient closes the client
            ' whether the call returns or throws.
            Dim appMonitoring = InvokeAndCloseClient(Function() client.GETAppMonitoringReportData(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode, ClientApplicationId,
                                                              StartDateUTC,
                                                              EndDateUTC), Sub() client.Close())

            ' A Nothing result from the remote manager passes straight through as Nothing instead
            ' of an empty report.
            If Not appMonitoring Is Nothing Then
                Dim report As New ApplicationMonitoring.ApplicationReportData
                report.ApplicationName = ApplicationName
                report.ApplicationVersion = ApplicationVersion
                report.ApplicationReportDataDetails = New List(Of ApplicationMonitoring.ApplicationReportDataDetails)
                For Each mRDD In appMonitoring
                    Dim newRDD As New ApplicationMonitoring.ApplicationReportDataDetails
                    newRDD.EndedDateUTC = mRDD.EndedDateUTC
                    ' RunningTime is taken as seconds. For example, 93784 seconds gives TotalHours
                    ' 26.05, floored to 26, and Minutes 3. The text becomes "26 hours 3mins", and
                    ' leftover seconds are dropped.
                    Dim ts As TimeSpan = TimeSpan.FromSeconds(mRDD.RunningTime)
                    newRDD.RunningTime = CLng(Math.Floor(ts.TotalHours)) & " hours " & ts.Minutes & "mins"
                    newRDD.StartDateUTC = mRDD.StartDateUTC
                    newRDD.Username = mRDD.Username
                    report.ApplicationReportDataDetails.Add(newRDD)
                Next

                ' Usernames are compared with the default string comparer, so names that differ
                ' only in case count as separate users. An empty row list gives 0.
                report.UniqueUserCount = (From t In report.ApplicationReportDataDetails Select t.Username).Distinct().Count()

                Return report
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Returns the AppLocker paths that the remote workspace manager holds for one client
        ''' application. It applies the same partner and client type checks as the monitoring
        ''' endpoint. The version must also exist and not be marked uninstalled.
        ''' </summary>
        <Route("CloudWorkspace/Application/AppLocker/{CompanyCode}/{ClientApplicationId}")>
        Public Function GetApplicationAppLockerPaths(<FromUri> CompanyCode As String, <FromUri> ClientApplicationId As Integer) As List(Of String)

            Dim tokenService As New RalmeVan.authServices.TokenServices()
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then _
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            If RalmeVan.Helpers.Client.GetClientType(CompanyCode) > 2 Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "Applications are only supported for clients with Cloud Workspace services."))

            'Validate client application ID
            Using context As New RalmeVanDbContext
                ' Only versions whose ApplicationUnInstalled is 0 count. The Count below runs the
                ' query, so an uninstalled version is treated the same as a missing one.
                Dim t = (From a In context.dradario_ClientApplicationVersions Where a.id = ClientApplicationId And a.ApplicationUnInstalled = 0 Select a)
                If t.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "ClientApplicationId not found."))
                End If
            End Using

            Dim l = New List(Of String)

            'Pull the real paths from the server
            Dim client = QuadaRixWS.CWManager(CompanyCode)
            ' The remote call needs the numeric client id resolved from the company code as well
            ' as the code itself.
            Dim lockerPaths = InvokeAndCloseClient(Function() client.ListAppLockerAppPaths(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode,
                                                          Utilities.GetClientId(CompanyCode), ClientApplicationId), Sub() client.Close())


            ' The returned paths are copied one by one into a fresh List(Of String), which is the
            ' declared return type.
            For Each p In lockerPaths
                l.Add(p)
            Next

            Return l

        End Function

#End Region

#Region "Provisioning"

        ''' <summary>
        ''' Lists each provisioning action and its status for the company's client. Status rows are
        ''' joined to their action rows to get the action text. An empty list is returned when the
        ''' client has no status rows.
        ''' </summary>
        <Route("ProvisioningStatus/{CompanyCode}")>
        Public Function GetProvisioningStatus(<FromUri> CompanyCode As String) As List(Of RalmeVan.Clients.ClientProvisioningStatus)

            'Verify the partnerId submitted matches that of the company id submitted
            Dim tokenService As New RalmeVan.authServices.TokenServices()
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then _
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim cpsList As New List(Of RalmeVan.Clients.ClientProvisioningStatus)

            Using context As New RalmeVanDbContext
                ' Query the DB Context.
                Dim clientId = Utilities.GetClientId(CompanyCode)

                ' The inner join drops any status row whose ProvisioningStatusActionId has no
                ' matching action.
                Dim provisioningStatus = (From t In context.ClientProvisioningStatuses
                                 Join t2 In context.ProvisioningStatusActions On
                                 t.ProvisioningStatusActionId Equals t2.ProvisioningStatusActionId
                                 Where t.ClientId = clientId Select t, t2)

                ' Return the converted Model.
                For Each cps In provisioningStatus
                    ' Only the action text and status are copied onto the outward model. The ids
                    ' used for the join stay behind.
                    Dim n = New RalmeVan.Clients.ClientProvisioningStatus
                    n.Action = cps.t2.Action
                    n.Status = cps.t.Status
                    cpsList.Add(n)
                Next

            End Using
            Return cpsList

        End Function

#End Region

#Region "Login Identifiers"
        ''' <summary>
        ''' The validator returns a string. An empty, whitespace or Nothing result is read as the
        ''' identifier passing, so True is returned; any other text gives False.
        ''' </summary>
        <Route("LoginIdentifier/{LoginIdentifier}")>
        Public Function GetIsValidLoginIdentifier(<FromUri> LoginIdentifier As String) As Boolean
            Dim tokenService As New RalmeVan.authServices.TokenServices
            Dim validLoginId As String = RalmeVan.Validators.Client.isValidLoginIdentifier(LoginIdentifier, "", False)
            If String.IsNullOrWhiteSpace(validLoginId) Then Return True
            Return False
        End Function

#End Region

#Region "Imported"
        ''' <summary>
        ''' Reports whether the remote workspace manager marks the company as imported. The partner
        ''' check sits outside the Try, so its 404 still reaches the caller. Any failure in the
        ''' remote lookup is turned into False, which looks the same as "not imported".
        ''' </summary>
        <Route("Imported/{CompanyCode}")>
        Public Function GetIsImported(<FromUri> CompanyCode As String) As Boolean
            Dim tokenService As New RalmeVan.authServices.TokenServices()
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then _
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Try
                Dim client = QuadaRixWS.CWManager(CompanyCode)
                Dim clientInfo = InvokeAndCloseClient(Function() client.GetClientInfo(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode), Sub() client.Close())
                Return clientInfo.Imported
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "Delayed Server Delete"
        ''' <summary>
        ''' Returns the company's server delete delay in minutes from the remote client info. After
        ''' the partner check, any exception from the remote lookup or from reading the result
        ''' yields -1 instead of an error response.
        ''' </summary>
        <Route("DelayedDelete/{CompanyCode}")>
        Public Function GetDelayedDelete(<FromUri> CompanyCode As String) As Integer
            Dim tokenService As New RalmeVan.authServices.TokenServices()
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then _
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            Try
                Dim client = QuadaRixWS.CWManager(CompanyCode)
                Dim clientInfo = InvokeAndCloseClient(Function() client.GetClientInfo(QuadaRixWS.GetAuthToken(CompanyCode), CompanyCode), Sub() client.Close())
                Return clientInfo.DeleteDelayMinutes
            Catch ex As Exception
                Return -1
            End Try
        End Function

#End Region



#Region "Demo Account"
        ''' <summary>
        ''' Returns the company's demo flag from the reseller client table, and requires the admin
        ''' role attribute. The company code is matched without regard to case.
        ''' </summary>
        <AdminRoleAccess>
        <Route("Demo/{CompanyCode}")>
        Public Function GETDemo(<FromUri> CompanyCode As String) As Boolean

            Dim tokenService As New RalmeVan.authServices.TokenServices()
            Dim partnerId As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Using context As New RalmeVanDbContext
                Dim t As dradario_ResellerClients = Nothing
                ' Single throws when no row matches, or when more than one row matches ignoring
                ' case.
                t = (From a In context.dradario_ResellerClients Where a.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Single
                ' A null Demo column is reported as False.
                Return t.Demo.GetValueOrDefault(False)
            End Using
        End Function

#End Region

        ''' <summary>
        ''' Runs the remote call and then runs the close action in Finally, so the client is closed
        ''' on success and on failure. An exception from fn still propagates after closing. If
        ''' closeClient itself throws, its exception replaces fn's result or exception.
        ''' </summary>
        Private Shared Function InvokeAndCloseClient(Of T)(fn As Func(Of T), closeClient As Action) As T
            Try
                Return fn()
            Finally
                closeClient()
            End Try
        End Function

    End Class
End Namespace
