' Serves read-only reports of client telemetry over HTTP at three scopes: every client, one
' company, or one user within a company. Each action turns the requested UTC days into a half-open
' date window. It queries the telemetry rows in that window, ordered by telemetry date, and maps
' each row into a CWClientDetail. Username and company details come from further queries on the
' same context, and network diagnostics are attached only when a row names a gateway. Each request
' opens and disposes its own context, and the actions share no other state.
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Telemetry

Namespace Controllers
    ''' <summary>
    ''' All three actions share the "Telemetry" prefix and the overloaded name GETCWClientTelemetry.
    ''' Web API picks among them by route template, so the company code and username come from the
    ''' path and the two dates from the query string.
    ''' </summary>
    <RoutePrefix("Telemetry")>
    Public Class TelemetryController
        Inherits ApiController

        ''' <summary>
        ''' Reports rows of every company. A row's company comes from its own ClientId, or, when
        ''' that is null, from the client its user belongs to, so each entry gets a company name and
        ''' code.
        ''' </summary>
        <AuthorizationRequiredCustomAuth>
        <AdminReportRoleAccess>
        <Route("CWClient")>
        Public Function GETCWClientTelemetry(<FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of CWClientDetail)
            ' Holds one entry per telemetry row, in query order. An empty window yields an empty
            ' list, not Nothing.
            Dim ReportData As New List(Of CWClientDetail)
            Using ctx As New RalmeVanDbContext
                ' Both bounds pass through a short date string and CDate, so any time of day is
                ' dropped. The start becomes 00:00 of its day, and the end becomes 00:00 of the
                ' day after the end day, which is excluded. Both conversions use the current culture.
                Dim StartDate = StartDateUTC.ToShortDateString
                Dim EndDate = EndDateUTC.AddDays(1).ToShortDateString
                ' Only the listed columns are projected, and the trace-route collection is among
                ' them, so each row's hops come back with it. AsNoTracking keeps the context from
                ' tracking results, since nothing here is saved. Results are ordered by
                ' TelemetryDate ascending.
                Dim CWClientTelemetries = (From t In ctx.CWClientTelemetries.AsNoTracking
                                           Where (t.TelemetryDate >= CDate(StartDate) And t.TelemetryDate < CDate(EndDate))
                                           Select t.City, t.ClientId, t.Country, t.CPUClockSpeed, t.CPUCoreCount, t.CPUManufacturer,
                                               t.CPUName, t.CWClientOperatingTime, t.CWClientTelemetryId, t.CWClientTelemetryTraceRoutes,
                                               t.CWClientVersion, t.IPAddress, t.Latitude, t.Longitude, t.OperatingSystem,
                                               t.OperatingSystemArchitecture, t.OperatingSystemBuild, t.OperatingSystemVersion, t.PostalCode,
                                               t.RDGatewayAddress, t.RDGAvgRoundtripTime, t.RDGMaxRoundtripTime, t.RDGMinRoundtripTime, t.Region, t.TelemetryDate,
                                               t.Timezone, t.TotalRAM, t.UserId
                                           Order By TelemetryDate).ToList

                For Each Telemetry In CWClientTelemetries
                    Dim CWClient As New CWClientDetail

                    Dim UserId As Integer = Telemetry.UserId
                    Dim Username As String = ""
                    Dim CompanyName = ""
                    Dim CompanyCode As String = ""
                    ' Runs one query per row. Single expects exactly one user with this ID, so a
                    ' missing or duplicated user raises an exception and fails the whole request.
                    Username = (From t In ctx.dradario_ClientUsers.AsNoTracking Where t.ID = UserId Select ClientUserName = t.UserName).Single

                    ' A row that carries its own ClientId uses that client directly, and a row
                    ' without one falls back to its user's client through the join below. For
                    ' example, a row with a null ClientId whose user has ClientID 7 is reported
                    ' under client 7's company name and code.
                    If Telemetry.ClientId.HasValue Then
                        Dim ClientId As Integer = Telemetry.ClientId.Value
                        ' Single here likewise requires exactly one reseller client with this ID.
                        Dim ClientInfo = (From tClient In ctx.dradario_ResellerClients.AsNoTracking Where tClient.ID = ClientId Select ClientCompanyName = tClient.CompanyName, tClient.ClientCode).Single
                        CompanyName = ClientInfo.ClientCompanyName
                        CompanyCode = ClientInfo.ClientCode
                    Else
                        ' The join keeps a user only when its ClientID matches an existing client.
                        ' A user with no such client leaves Single nothing to return, and it
                        ' throws.
                        Dim ClientInfo = (From u In ctx.dradario_ClientUsers.AsNoTracking
                                          Join c In ctx.dradario_ResellerClients.AsNoTracking On u.ClientID Equals c.ID
                                          Where u.ID = UserId Select ClientCompanyName = c.CompanyName, c.ClientCode).Single
                        CompanyName = ClientInfo.ClientCompanyName
                        CompanyCode = ClientInfo.ClientCode
                    End If
                    CWClient.CompanyName = CompanyName
                    CWClient.CompanyCode = CompanyCode
                    CWClient.Username = Username

                    CWClient.City = Telemetry.City
                    CWClient.Country = Telemetry.Country
                    ' Value on these nullable columns requires the row to hold a value. A null
                    ' clock speed, core count, operating time, latitude, longitude or total RAM
                    ' raises InvalidOperationException, and the same holds in the other two
                    ' actions.
                    CWClient.CPUClockSpeed = Telemetry.CPUClockSpeed.Value
                    CWClient.CPUCoreCount = Telemetry.CPUCoreCount.Value
                    CWClient.CPUManufacturer = Telemetry.CPUManufacturer
                    CWClient.CPUName = Telemetry.CPUName
                    CWClient.CWClientOperatingTime = Telemetry.CWClientOperatingTime.Value
                    CWClient.CWClientVersion = Telemetry.CWClientVersion
                    CWClient.IPAddress = Telemetry.IPAddress
                    CWClient.Latitude = Telemetry.Latitude.Value
                    CWClient.Longitude = Telemetry.Longitude.Value
                    CWClient.OperatingSystem = Telemetry.OperatingSystem
                    CWClient.OperatingSystemArchitecture = Telemetry.OperatingSystemArchitecture
                    CWClient.OperatingSystemBuild = Telemetry.OperatingSystemBuild
                    CWClient.OperatingSystemVersion = Telemetry.OperatingSystemVersion
                    CWClient.PostalCode = Telemetry.PostalCode
                    CWClient.Region = Telemetry.Region
                    CWClient.Timezone = Telemetry.Timezone
                    CWClient.TotalRAM = Telemetry.TotalRAM.Value
                    CWClient.TelemetryDate = Telemetry.TelemetryDate
                    ' Diagnostics are built only when the gateway address is present and not
                    ' blank; otherwise NetworkDiagnostics is not assigned here. Once a gateway is
                    ' present, all three round-trip times must have values.
                    If String.IsNullOrWhiteSpace(Telemetry.RDGatewayAddress) = False Then
                        CWClient.NetworkDiagnostics = New NetworkDiagnostics
                        CWClient.NetworkDiagnostics.RDGatewayAddress = Telemetry.RDGatewayAddress
                        CWClient.NetworkDiagnostics.AvgRoundtripTime = Telemetry.RDGAvgRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MaxRoundtripTime = Telemetry.RDGMaxRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MinRoundtripTime = Telemetry.RDGMinRoundtripTime.Value

                        ' TraceRoute is created only when at least one hop exists. A row with a
                        ' gateway but no hops therefore leaves TraceRoute unassigned rather than
                        ' holding an empty list. Hops are copied in the order the collection
                        ' yields them.
                        If Telemetry.CWClientTelemetryTraceRoutes.Count > 0 Then
                            CWClient.NetworkDiagnostics.TraceRoute = New List(Of TraceRouteData)
                            For Each TraceDetail In Telemetry.CWClientTelemetryTraceRoutes
                                Dim TraceRouteData As New TraceRouteData
                                TraceRouteData.Address = TraceDetail.Address
                                TraceRouteData.RoundtripTime = TraceDetail.RoundTripTime
                                TraceRouteData.TTL = TraceDetail.TTL
                                CWClient.NetworkDiagnostics.TraceRoute.Add(TraceRouteData)
                            Next
                        End If
                    End If
                    ReportData.Add(CWClient)
                Next
            End Using
            ' Returned after the Using block has disposed the context. The entries hold only
            ' values already copied out of the query results.
            Return ReportData
        End Function

        ''' <summary>
        ''' Reports one company's rows. The company code from the route becomes a client ID once,
        ''' and each row must belong to that client directly or, when its ClientId is null, through
        ''' its user.
        ''' </summary>
        <AuthorizationRequiredCustomAuth>
        <AdminReportRoleAccess>
        <Route("CWClient/{CompanyCode}")>
        Public Function GETCWClientTelemetry(<FromUri> CompanyCode As String, <FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of CWClientDetail)
            Dim ReportData As New List(Of CWClientDetail)
            Using ctx As New RalmeVanDbContext
                Dim StartDate = StartDateUTC.ToShortDateString
                Dim EndDate = EndDateUTC.AddDays(1).ToShortDateString
                ' Rows with a null ClientId are matched through the client their user belongs
                ' to, as in the all-clients report.
                Dim ClientId As Integer = Utilities.GetClientId(CompanyCode)
                ' For example, with client 7 requested, a row with ClientId 7 passes. A row with
                ' ClientId 9 is excluded even when its user belongs to client 7, because the user
                ' check applies only when ClientId is null. ClientId is not projected because the
                ' filter already fixes it.
                Dim CWClientTelemetries = (From t In ctx.CWClientTelemetries.AsNoTracking
                                           Where (t.TelemetryDate >= CDate(StartDate) And t.TelemetryDate < CDate(EndDate)) And (t.ClientId = ClientId Or (Not t.ClientId.HasValue And (From u In ctx.dradario_ClientUsers Where u.ID = t.UserId And u.ClientID = ClientId).Any))
                                           Select t.City, t.Country, t.CPUClockSpeed, t.CPUCoreCount, t.CPUManufacturer,
                                               t.CPUName, t.CWClientOperatingTime, t.CWClientTelemetryId, t.CWClientTelemetryTraceRoutes,
                                               t.CWClientVersion, t.IPAddress, t.Latitude, t.Longitude, t.OperatingSystem,
                                               t.OperatingSystemArchitecture, t.OperatingSystemBuild, t.OperatingSystemVersion, t.PostalCode,
                                               t.RDGatewayAddress, t.RDGAvgRoundtripTime, t.RDGMaxRoundtripTime, t.RDGMinRoundtripTime, t.Region, t.TelemetryDate,
                                               t.Timezone, t.TotalRAM, t.UserId
                                           Order By TelemetryDate).ToList

                For Each Telemetry In CWClientTelemetries
                    Dim UserId As Integer = Telemetry.UserId
                    Dim CWClient As New CWClientDetail

                    Dim Username As String = ""
                    ' Same per-row username lookup as the all-clients report, with the same Single
                    ' requirement.
                    Username = (From t In ctx.dradario_ClientUsers.AsNoTracking Where t.ID = UserId Select ClientUserName = t.UserName).Single

                    ' The name depends only on ClientId, which is fixed for the request, so every
                    ' entry gets the same name. The lookup still repeats for each row and never
                    ' runs when no rows match. Single requires exactly one client with that ID.
                    Dim CompanyName = (From tClient In ctx.dradario_ResellerClients.AsNoTracking Where tClient.ID = ClientId Select ClientCompanyName = tClient.CompanyName).Single
                    CWClient.CompanyName = CompanyName
                    ' CompanyCode is echoed from the route as given, not read back from the client
                    ' record.
                    CWClient.CompanyCode = CompanyCode
                    CWClient.Username = Username

                    CWClient.City = Telemetry.City
                    CWClient.Country = Telemetry.Country
                    CWClient.CPUClockSpeed = Telemetry.CPUClockSpeed.Value
                    CWClient.CPUCoreCount = Telemetry.CPUCoreCount.Value
                    CWClient.CPUManufacturer = Telemetry.CPUManufacturer
                    CWClient.CPUName = Telemetry.CPUName
                    CWClient.CWClientOperatingTime = Telemetry.CWClientOperatingTime.Value
                    CWClient.CWClientVersion = Telemetry.CWClientVersion
                    CWClient.IPAddress = Telemetry.IPAddress
                    CWClient.Latitude = Telemetry.Latitude.Value
                    CWClient.Longitude = Telemetry.Longitude.Value
                    CWClient.OperatingSystem = Telemetry.OperatingSystem
                    CWClient.OperatingSystemArchitecture = Telemetry.OperatingSystemArchitecture
                    CWClient.OperatingSystemBuild = Telemetry.OperatingSystemBuild
                    CWClient.OperatingSystemVersion = Telemetry.OperatingSystemVersion
                    CWClient.PostalCode = Telemetry.PostalCode
                    CWClient.Region = Telemetry.Region
                    CWClient.Timezone = Telemetry.Timezone
                    CWClient.TotalRAM = Telemetry.TotalRAM.Value
                    CWClient.TelemetryDate = Telemetry.TelemetryDate
                    ' Same diagnostics and hop mapping as the all-clients report, with the same
                    ' requirements on the round-trip values.
                    If String.IsNullOrWhiteSpace(Telemetry.RDGatewayAddress) = False Then
                        CWClient.NetworkDiagnostics = New NetworkDiagnostics
                        CWClient.NetworkDiagnostics.RDGatewayAddress = Telemetry.RDGatewayAddress
                        CWClient.NetworkDiagnostics.AvgRoundtripTime = Telemetry.RDGAvgRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MaxRoundtripTime = Telemetry.RDGMaxRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MinRoundtripTime = Telemetry.RDGMinRoundtripTime.Value

                        If Telemetry.CWClientTelemetryTraceRoutes.Count > 0 Then
                            CWClient.NetworkDiagnostics.TraceRoute = New List(Of TraceRouteData)
                            For Each TraceDetail In Telemetry.CWClientTelemetryTraceRoutes
                                Dim TraceRouteData As New TraceRouteData
                                TraceRouteData.Address = TraceDetail.Address
                                TraceRouteData.RoundtripTime = TraceDetail.RoundTripTime
                                TraceRouteData.TTL = TraceDetail.TTL
                                CWClient.NetworkDiagnostics.TraceRoute.Add(TraceRouteData)
                            Next
                        End If
                    End If
                    ReportData.Add(CWClient)
                Next
            End Using
            ' An empty list when no rows in the window belong to the company.
            Return ReportData
        End Function

        ''' <summary>
        ''' Reports one user's rows within one company. A row must match both the client resolved
        ''' from the company code and the user resolved from the username.
        ''' </summary>
        <AuthorizationRequiredCustomAuth>
        <AdminReportRoleAccess>
        <Route("CWClient/{CompanyCode}/{Username}")>
        Public Function GETCWClientTelemetry(<FromUri> CompanyCode As String, <FromUri> Username As String, <FromUri> StartDateUTC As DateTime, <FromUri> EndDateUTC As DateTime) As List(Of CWClientDetail)
            Dim ReportData As New List(Of CWClientDetail)
            Using ctx As New RalmeVanDbContext
                Dim StartDate = StartDateUTC.ToShortDateString
                Dim EndDate = EndDateUTC.AddDays(1).ToShortDateString
                Dim ClientId As Integer = Utilities.GetClientId(CompanyCode)
                ' Both IDs are resolved before any telemetry query, so the check below can end the
                ' request before the database is read for rows.
                Dim UserId As Integer = Utilities.GetUserId(Username)

                ' A UserId of 0 ends the request with Nothing instead of an empty list, so a
                ' caller must handle both an absent result and an empty one.
                If UserId = 0 Then Return Nothing

                ' UserId is not projected because every row has the requested user. Rows with a
                ' null ClientId are excluded.
                Dim CWClientTelemetries = (From t In ctx.CWClientTelemetries.AsNoTracking
                                           Where (t.TelemetryDate >= CDate(StartDate) And t.TelemetryDate < CDate(EndDate)) And t.ClientId = ClientId And t.UserId = UserId
                                           Select t.City, t.Country, t.CPUClockSpeed, t.CPUCoreCount, t.CPUManufacturer,
                                               t.CPUName, t.CWClientOperatingTime, t.CWClientTelemetryId, t.CWClientTelemetryTraceRoutes,
                                               t.CWClientVersion, t.IPAddress, t.Latitude, t.Longitude, t.OperatingSystem,
                                               t.OperatingSystemArchitecture, t.OperatingSystemBuild, t.OperatingSystemVersion, t.PostalCode,
                                               t.RDGatewayAddress, t.RDGAvgRoundtripTime, t.RDGMaxRoundtripTime, t.RDGMinRoundtripTime, t.Region, t.TelemetryDate,
                                               t.Timezone, t.TotalRAM
                                           Order By TelemetryDate).ToList

                For Each Telemetry In CWClientTelemetries
                    Dim CWClient As New CWClientDetail

                    ' Same fixed-client name lookup as in the company report, repeated for each
                    ' row and skipped when nothing matches.
                    Dim CompanyName = (From tClient In ctx.dradario_ResellerClients.AsNoTracking Where tClient.ID = ClientId Select ClientCompanyName = tClient.CompanyName).Single
                    CWClient.CompanyName = CompanyName
                    CWClient.CompanyCode = CompanyCode
                    ' Both the username and the company code are echoed from the route, so this
                    ' action needs no per-row user lookup.
                    CWClient.Username = Username

                    CWClient.City = Telemetry.City
                    CWClient.Country = Telemetry.Country
                    CWClient.CPUClockSpeed = Telemetry.CPUClockSpeed.Value
                    CWClient.CPUCoreCount = Telemetry.CPUCoreCount.Value
                    CWClient.CPUManufacturer = Telemetry.CPUManufacturer
                    CWClient.CPUName = Telemetry.CPUName
                    CWClient.CWClientOperatingTime = Telemetry.CWClientOperatingTime.Value
                    CWClient.CWClientVersion = Telemetry.CWClientVersion
                    CWClient.IPAddress = Telemetry.IPAddress
                    CWClient.Latitude = Telemetry.Latitude.Value
                    CWClient.Longitude = Telemetry.Longitude.Value
                    CWClient.OperatingSystem = Telemetry.OperatingSystem
                    CWClient.OperatingSystemArchitecture = Telemetry.OperatingSystemArchitecture
                    CWClient.OperatingSystemBuild = Telemetry.OperatingSystemBuild
                    CWClient.OperatingSystemVersion = Telemetry.OperatingSystemVersion
                    CWClient.PostalCode = Telemetry.PostalCode
                    CWClient.Region = Telemetry.Region
                    CWClient.Timezone = Telemetry.Timezone
                    CWClient.TotalRAM = Telemetry.TotalRAM.Value
                    CWClient.TelemetryDate = Telemetry.TelemetryDate
                    ' Same diagnostics and hop mapping as the other two reports.
                    If String.IsNullOrWhiteSpace(Telemetry.RDGatewayAddress) = False Then
                        CWClient.NetworkDiagnostics = New NetworkDiagnostics
                        CWClient.NetworkDiagnostics.RDGatewayAddress = Telemetry.RDGatewayAddress
                        CWClient.NetworkDiagnostics.AvgRoundtripTime = Telemetry.RDGAvgRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MaxRoundtripTime = Telemetry.RDGMaxRoundtripTime.Value
                        CWClient.NetworkDiagnostics.MinRoundtripTime = Telemetry.RDGMinRoundtripTime.Value

                        If Telemetry.CWClientTelemetryTraceRoutes.Count > 0 Then
                            CWClient.NetworkDiagnostics.TraceRoute = New List(Of TraceRouteData)
                            For Each TraceDetail In Telemetry.CWClientTelemetryTraceRoutes
                                Dim TraceRouteData As New TraceRouteData
                                TraceRouteData.Address = TraceDetail.Address
                                TraceRouteData.RoundtripTime = TraceDetail.RoundTripTime
                                TraceRouteData.TTL = TraceDetail.TTL
                                CWClient.NetworkDiagnostics.TraceRoute.Add(TraceRouteData)
                            Next
                        End If
                    End If
                    ReportData.Add(CWClient)
                Next
            End Using
            ' An empty list when the user has no rows under that client in the window.
            Return ReportData
        End Function
    End Class

End Namespace
