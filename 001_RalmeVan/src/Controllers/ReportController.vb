' Serves authorized report endpoints under the Report route, and every action first turns the
' request's Token header into the caller's partner id. File-audit and user-activity reports check
' that the caller may see the company, call an external SOAP client for that company, and copy
' each returned row into a local object. Entity-count and licensed-user reports read the
' EntityCounts table through Dapper or the Entity Framework context and total or rank the
' ActiveUsers figures per day or per client. The remaining endpoints join partner, client and user
' tables, filtered by the caller's partner id or a partner code it has passed validation for, or
' hand off to a billing helper.
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Reports
Imports System.Web.Http
Imports Dapper
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Http
Imports RalmeVan.Users
Imports RalmeVan.Helpers
Imports System.Linq.Dynamic
Imports RalmeVan.Data

Namespace Controllers
    ''' <summary>
    ''' Every action inherits the AuthorizationRequired filter, yet each still reads the Token
    ''' header itself; GetValues throws if the header is absent and Single throws if it was sent
    ''' more than once.
    ''' </summary>
    <RoutePrefix("Report")>
    <AuthorizationRequired>
    Public Class ReportController
        Inherits ApiController

        ''' <summary>
        ''' Builds the file audit list for one company over whole days. A start at 14:00 on one day
        ''' and an end at 08:00 two days later become 00:00:00 on the first day and 23:59:59 on the
        ''' last, so both end days are covered in full.
        ''' </summary>
        <Route("FileAudit/{CompanyCode}")>
        Public Function GetFileAudit(<FromUri> ByVal CompanyCode As String, <FromUri> StartDateUTC As Date, <FromUri> EndDateUTC As Date) As List(Of FileAudit)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)

            ' A company the caller's partner may not see gets 404 and the same message an unknown
            ' code would get.
            If Not Validators.Client.isValidPartnerCompany(AdminMasterPartnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim CWS As QuadaRix.QuadaRixSoapClient
            ' A SOAP client is built per company; it is released in the Finally below whether or
            ' not the report call succeeds.
            CWS = QuadaRixWS.CWManager(CompanyCode)

            StartDateUTC = New DateTime(StartDateUTC.Year, StartDateUTC.Month, StartDateUTC.Day, 0, 0, 0)
            EndDateUTC = New DateTime(EndDateUTC.Year, EndDateUTC.Month, EndDateUTC.Day, 23, 59, 59)

            Dim results As QuadaRix.FileAuditReportDataReturnValues = Nothing
            ' If the service call throws, the Finally still closes the client and the exception
            ' leaves the method, so results is only read after a call that returned.
            Try
                results = CWS.GetFileAuditLoggingReportData(QuadaRixWS.GetAuthToken(CompanyCode), StartDateUTC, EndDateUTC, CompanyCode)
            Finally
                CWS.Close()
            End Try

            ' A reply with CommandSuccessful false becomes a 400 with a fixed message; no detail
            ' from the service is passed on.
            If results.CommandSuccessful Then
                Dim newResults As New List(Of FileAudit)
                ' Each service row is copied field by field, so the response keeps the service's
                ' row order and count.
                For Each fad As QuadaRix.FileAuditReportData In results.FileAuditReportDataList
                    Dim fa As New FileAudit
                    fa.Action = fad.Action
                    fa.ChangeTimeUTC = fad.ChangeTimeUTC
                    fa.Name = fad.Name
                    fa.NewName = fad.NewName
                    fa.NewPath = fad.NewPath
                    fa.Path = fad.Path
                    fa.UserName = fad.UserName

                    newResults.Add(fa)
                Next
                Return newResults
            Else
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Error getting file audit report data."))
            End If
        End Function

        ''' <summary>
        ''' Same flow as GetFileAudit for user activity, with ServerAccessUsersOnly passed straight
        ''' through to the service and the route's CompanyCode stamped onto every returned row.
        ''' </summary>
        <Route("UserActivity/{CompanyCode}")>
        Public Function GetUserActivity(<FromUri> ByVal CompanyCode As String, <FromUri> StartDateUTC As Date, <FromUri> EndDateUTC As Date, <FromUri> ServerAccessUsersOnly As Boolean) As List(Of UserActivity)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(AdminMasterPartnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim CWS As QuadaRix.QuadaRixSoapClient
            CWS = QuadaRixWS.CWManager(CompanyCode)

            StartDateUTC = New DateTime(StartDateUTC.Year, StartDateUTC.Month, StartDateUTC.Day, 0, 0, 0)
            EndDateUTC = New DateTime(EndDateUTC.Year, EndDateUTC.Month, EndDateUTC.Day, 23, 59, 59)
            Dim TempAuthToken As String = QuadaRixWS.GetAuthToken(CompanyCode)
            ' A blank or missing auth token closes the client and returns Nothing instead of an
            ' error response, before any service call is made.
            If String.IsNullOrWhiteSpace(TempAuthToken) Then
                CWS.Close()
                Return Nothing
            End If
            Dim results As QuadaRix.UserActivityReportDataReturnValues
            ' Close is only reached after a successful call; on any exception Abort tears the
            ' channel down instead, because Close on a faulted WCF channel can itself throw, and
            ' the bare Throw rethrows the original exception with its stack intact.
            Try
                results = CWS.GetUserActivityReportData(QuadaRixWS.GetAuthToken(CompanyCode), StartDateUTC, EndDateUTC, CompanyCode, ServerAccessUsersOnly)
                CWS.Close()
            Catch
                CWS?.Abort()
                Throw
            End Try

            ' As in GetFileAudit, a reply with CommandSuccessful false ends in a 400 with a fixed
            ' message.
            If results.CommandSuccessful Then
                Dim newResults As New List(Of UserActivity)
                For Each uad As QuadaRix.UserActivityReportData In results.UserActivityReportDataList
                    Dim ua As New UserActivity
                    ua.CompanyCode = CompanyCode
                    ua.Action = uad.Action
                    ua.DateTimeUTC = uad.DateTimeUTC
                    ua.UserName = uad.UserName

                    newResults.Add(ua)
                Next
                Return newResults
            Else
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Error getting user activity report data."))
            End If
        End Function
        ''' <summary>
        ''' Returns one totals row per calendar day from StartDate to EndDate inclusive, for the
        ''' partner and every partner whose MasterPartner is it; a day with no stored counts still
        ''' gets a row of zeros.
        ''' </summary>
        <Route("EntityCounts/Partner/{PartnerCode}")>
        Public Function GETPartnerEntityCounts(<FromUri> ByVal PartnerCode As String, <FromUri> ByVal StartDate As Date, <FromUri> ByVal EndDate As Date) As List(Of EntityCounts.EntityCountTotals)
            Dim TokenServices As New authServices.TokenServices


            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            ' The partner code must pass validation against the caller's partner id before its id
            ' is resolved and used in SQL.
            If Not Validators.Partner.isValidPartner(AdminMasterPartnerId, PartnerCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
            End If

            Dim returnvalue As New List(Of EntityCounts.EntityCountTotals)
            Dim qry As String
            Dim appServiceQuery As String
            Dim p As New DynamicParameters()
            p.Add("@PartnerId", Utilities.GetPartnerId(PartnerCode))
            ' Both dates go to SQL Server as short date strings in the server's culture; the day
            ' list below is built and parsed back in that same culture, so the two sides agree on
            ' which days are in range.
            p.Add("@StartDate", StartDate.ToShortDateString())
            p.Add("@EndDate", EndDate.ToShortDateString())

            'get the entitycounts
            qry = "SELECT EntityCounts.* from EntityCounts WITH (NOLOCK)
                             INNER JOIN dradario_ResellerClients WITH (NOLOCK) ON EntityCounts.ClientId = dradario_ResellerClients.Id 
                             INNER JOIN dradario_Reseller WITH (NOLOCK) ON dradario_ResellerClients.ResellerId = dradario_Reseller.Id 
                             WHERE (dradario_Reseller.id = @PartnerId OR dradario_Reseller.MasterPartner = @PartnerId) AND 
                             (EntityCounts.ReportDate >= @StartDate AND EntityCounts.ReportDate <= @EndDate)"

            ' The second query reaches EntityCounts through the application services the partner
            ' or its sub-partners own, instead of through client records; both queries share the
            ' same three parameters.
            appServiceQuery = "SELECT EntityCounts.* from EntityCounts WITH (NOLOCK)
                             INNER JOIN ApplicationServices WITH (NOLOCK) ON EntityCounts.ApplicationServiceId = ApplicationServices.ApplicationServiceId 
                             INNER JOIN dradario_Reseller WITH (NOLOCK) ON ApplicationServices.PartnerId = dradario_Reseller.Id 
                             WHERE (dradario_Reseller.Id = @PartnerId OR dradario_Reseller.MasterPartner = @PartnerId) AND 
                             (EntityCounts.ReportDate >= @StartDate AND EntityCounts.ReportDate <= @EndDate)"


            Dim entitycounts As List(Of RalmeVan.Data.EntityCount)
            Dim appServiceEntityCounts As List(Of RalmeVan.Data.EntityCount)
            Dim datelist As New List(Of String)

            ' One connection serves both queries; .Result blocks on each QueryAsync, so the reads
            ' run one after the other on the request thread.
            Using db As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("bradeZaSQL").ConnectionString)
                entitycounts = (db.QueryAsync(Of RalmeVan.Data.EntityCount)(qry, p)).Result.ToList
                appServiceEntityCounts = (db.QueryAsync(Of RalmeVan.Data.EntityCount)(appServiceQuery, p)).Result.ToList


                'loop thru all dates 
                While Not StartDate > EndDate
                    ' Lists every day in the range as a short date string, so three consecutive
                    ' days give three entries; if StartDate is after EndDate the list stays empty
                    ' and the method returns an empty list.
                    datelist.Add(StartDate.ToShortDateString)
                    StartDate = StartDate.AddDays(1)
                End While

                'for each date 
                For Each ecv As String In datelist
                    ' Every total is reset for each day, so nothing carries over from the previous
                    ' date.
                    Dim ActiveUsers As Integer = 0
                    Dim AddedUsers As Integer = 0
                    Dim DataServers As Integer = 0
                    Dim MobileDriveUsers As Integer = 0
                    Dim PowerUsers As Integer = 0
                    Dim PowerUserServers As Integer = 0
                    Dim StandardUsers As Integer = 0
                    Dim TotalCPU As Integer = 0
                    Dim TotalRam As New Decimal
                    Dim TotalServers As Integer = 0
                    Dim TotalStorage As Integer = 0
                    Dim TotalStorageUsed As Integer = 0
                    Dim TSDServers As Integer = 0
                    Dim UniqueActiveUsersInLast24Hours As Integer = 0
                    Dim UniqueActiveUsersThisMonth As Integer = 0
                    Dim MaxConcurrentUsers As Integer = 0

                    Dim ectemp1 As New Date
                    ' The string is parsed back to a Date at midnight, and Equals compares the
                    ' whole DateTime, so a stored row matches only if its ReportDate has no time
                    ' part.
                    ectemp1 = Date.Parse(ecv)
                    'get all users for this date
                    Dim ecc = entitycounts.FindAll(Function(t) t.ReportDate.Equals(ectemp1))
                    ' Client rows feed every total; the three nullable counters add 0 when a row
                    ' has no value.
                    For Each ec As Data.EntityCount In ecc
                        ActiveUsers = ActiveUsers + ec.ActiveUsers
                        AddedUsers = AddedUsers + ec.AddedUsers
                        DataServers = DataServers + ec.DataServers
                        MobileDriveUsers = MobileDriveUsers + ec.MobileDriveUsers
                        PowerUsers = PowerUsers + ec.PowerUsers
                        PowerUserServers = PowerUserServers + ec.PowerUserServers
                        StandardUsers = StandardUsers + ec.StandardUsers
                        TotalCPU = TotalCPU + ec.TotalCPU
                        TotalRam = TotalRam + ec.TotalRam
                        TotalServers = TotalServers + ec.TotalServers
                        TotalStorage = TotalStorage + ec.TotalStorage
                        TotalStorageUsed = TotalStorageUsed + ec.TotalStorageUsed
                        TSDServers = TSDServers + ec.TSDServers
                        UniqueActiveUsersInLast24Hours = UniqueActiveUsersInLast24Hours + ec.UniqueActiveUsersInLast24Hours.GetValueOrDefault(0)
                        UniqueActiveUsersThisMonth = UniqueActiveUsersThisMonth + ec.UniqueActiveUsersThisMonth.GetValueOrDefault(0)
                        MaxConcurrentUsers = MaxConcurrentUsers + ec.MaxConcurrentUsers.GetValueOrDefault(0)
                    Next

                    'now get the concept 2 users
                    Dim ecc2 = appServiceEntityCounts.FindAll(Function(t) t.ReportDate.Equals(ectemp1))
                    ' Application-service rows only add to the server, CPU, RAM and storage
                    ' totals; all user counts come from client rows alone. A client row with
                    ' TotalServers 2 and an app-service row with 3 give 5 for that day.
                    For Each ec As EntityCount In ecc2
                        DataServers = DataServers + ec.DataServers
                        TotalCPU = TotalCPU + ec.TotalCPU
                        TotalRam = TotalRam + ec.TotalRam
                        TotalServers = TotalServers + ec.TotalServers
                        TotalStorage = TotalStorage + ec.TotalStorage
                        TotalStorageUsed = TotalStorageUsed + ec.TotalStorageUsed
                        TSDServers = TSDServers + ec.TSDServers

                    Next

                    'get the total counts
                    'add them to the return
                    Dim ect As New EntityCounts.EntityCountTotals
                    ect.ActiveUsers = ActiveUsers
                    ect.AddedUsers = AddedUsers
                    ect.DataServers = DataServers
                    ect.MobileDriveUsers = MobileDriveUsers
                    ect.PowerUsers = PowerUsers
                    ect.PowerUserServers = PowerUserServers
                    ' ReportDate is returned as the same short date string used for matching, not
                    ' as a Date.
                    ect.ReportDate = ecv
                    ect.StandardUsers = StandardUsers
                    ect.TotalCPU = TotalCPU
                    ect.TotalRam = TotalRam
                    ect.TotalServers = TotalServers
                    ect.TotalStorage = TotalStorage
                    ect.TotalStorageUsed = TotalStorageUsed
                    ect.TSDServers = TSDServers
                    ect.UniqueActiveUsersInLast24Hours = UniqueActiveUsersInLast24Hours
                    ect.UniqueActiveUsersThisMonth = UniqueActiveUsersThisMonth
                    ect.MaxConcurrentUsers = MaxConcurrentUsers
                    returnvalue.Add(ect)
                Next
            End Using
            Return returnvalue
        End Function

        ''' <summary>
        ''' For every non-deleted client of the caller's partner or any partner whose MasterPartner
        ''' is the caller, ordered by company name, reports ActiveUsers on EndDate plus the highest
        ''' and lowest ActiveUsers between the two dates.
        ''' </summary>
        <MasterPartnerAccess()>
        <Route("LicensedUserCounts")>
        Public Function GetPartnerLicenseUserCounts(<FromUri> StartDate As Date, <FromUri> EndDate As Date) As List(Of LicenseUserCount)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)

            ' The dates are kept as short date strings and compared with ReportDate in the queries
            ' below, so they follow the server's culture format.
            Dim StartDateString = StartDate.ToShortDateString
            Dim EndDateString = EndDate.ToShortDateString

            Dim Results As New List(Of LicenseUserCount)

            Using db As New Data.RalmeVanDbContext
                ' Materialized with ToList so the per-client queries below can run on the same
                ' context while the list is walked.
                Dim ResellerClientList = (
                    From t In db.dradario_ResellerClients.AsNoTracking
                    Join tPartner In db.dradario_Reseller.AsNoTracking On t.ResellerID Equals tPartner.ID
                    Where ((t.ResellerID = AdminMasterPartnerId Or tPartner.MasterPartner = AdminMasterPartnerId) And t.Deleted = 0)
                    Order By t.CompanyName
                ).ToList

                For Each item In ResellerClientList
                    Dim tempClientId As Integer = item.t.ID
                    Dim tempResult As New LicenseUserCount
                    tempResult.CompanyCode = item.t.ClientCode.ToLower
                    tempResult.CompanyName = item.t.CompanyName
                    ' Each of the three queries is run twice, once by Count and once by First, so
                    ' every value costs two database round trips per client.
                    Dim TempResultList = (From t In db.EntityCounts.AsNoTracking
                                          Where t.ClientId = tempClientId And t.ReportDate = EndDateString
                                          Select t.ActiveUsers)
                    ' A client with no row for EndDate gets 0 rather than an error from First.
                    If TempResultList.Count = 0 Then
                        tempResult.EndUserCount = 0
                    Else
                        tempResult.EndUserCount = TempResultList.First
                    End If

                    ' Sorting ActiveUsers descending and taking the first gives the maximum:
                    ' values 10, 14 and 12 in the range give 14.
                    TempResultList = (From t In db.EntityCounts.AsNoTracking
                                      Where t.ClientId = tempClientId And t.ReportDate >= StartDateString And t.ReportDate <= EndDateString
                                      Order By t.ActiveUsers Descending
                                      Select t.ActiveUsers)
                    If TempResultList.Count = 0 Then
                        tempResult.MaximumUserCount = 0
                    Else
                        tempResult.MaximumUserCount = TempResultList.First
                    End If

                    ' The same range sorted ascending gives the minimum, 10 for the values above;
                    ' both fall back to 0 when the range has no rows.
                    TempResultList = (From t In db.EntityCounts.AsNoTracking
                                      Where t.ClientId = tempClientId And t.ReportDate >= StartDateString And t.ReportDate <= EndDateString
                                      Order By t.ActiveUsers
                                      Select t.ActiveUsers)
                    If TempResultList.Count = 0 Then
                        tempResult.MinimumUserCount = 0
                    Else
                        tempResult.MinimumUserCount = TempResultList.First
                    End If

                    ' Partner code and name come from the client's own reseller, which may be a
                    ' sub-partner of the caller.
                    tempResult.PartnerCode = item.tPartner.ResellerCode
                    tempResult.PartnerName = item.tPartner.CompanyName

                    Results.Add(tempResult)
                Next

                Return Results
            End Using
        End Function

        ''' <summary>
        ''' Same per-client figures as GetPartnerLicenseUserCounts, limited to the clients of the
        ''' single partner named in the route; clients of its sub-partners are not included.
        ''' </summary>
        <MasterPartnerAccess()>
        <Route("LicensedUserCounts/{PartnerCode}")>
        Public Function GetLicenseUserCounts(<FromUri> PartnerCode As String, <FromUri> StartDate As Date, <FromUri> EndDate As Date) As List(Of LicenseUserCount)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            If Not Validators.Partner.isValidPartner(AdminMasterPartnerId, PartnerCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
            End If

            Dim PartnerId As Integer
            Dim StartDateString = StartDate.ToShortDateString
            Dim EndDateString = EndDate.ToShortDateString

            Dim Results As New List(Of LicenseUserCount)

            Using db As New Data.RalmeVanDbContext
                ' Single throws unless exactly one reseller has this code; the code has already
                ' passed validation above.
                PartnerId = db.dradario_Reseller.AsNoTracking.Where(Function(t) t.ResellerCode.Equals(PartnerCode)).Select(Function(t) t.ID).Single
                Dim ResellerClientList = (
                    From t In db.dradario_ResellerClients.AsNoTracking
                    Join tPartner In db.dradario_Reseller.AsNoTracking On t.ResellerID Equals tPartner.ID
                    Where (t.ResellerID = PartnerId And t.Deleted = 0)
                    Order By t.CompanyName
                ).ToList

                For Each item In ResellerClientList
                    Dim tempClientId As Integer = item.t.ID
                    Dim tempResult As New LicenseUserCount
                    tempResult.CompanyCode = item.t.ClientCode.ToLower
                    tempResult.CompanyName = item.t.CompanyName
                    Dim TempResultList = (From t In db.EntityCounts.AsNoTracking
                                          Where t.ClientId = tempClientId And t.ReportDate = EndDateString
                                          Select t.ActiveUsers)
                    If TempResultList.Count = 0 Then
                        tempResult.EndUserCount = 0
                    Else
                        tempResult.EndUserCount = TempResultList.First
                    End If

                    TempResultList = (From t In db.EntityCounts.AsNoTracking
                                      Where t.ClientId = tempClientId And t.ReportDate >= StartDateString And t.ReportDate <= EndDateString
                                      Order By t.ActiveUsers Descending
                                      Select t.ActiveUsers)
                    If TempResultList.Count = 0 Then
                        tempResult.MaximumUserCount = 0
                    Else
                        tempResult.MaximumUserCount = TempResultList.First
                    End If

                    TempResultList = (From t In db.EntityCounts.AsNoTracking
                                      Where t.ClientId = tempClientId And t.ReportDate >= StartDateString And t.ReportDate <= EndDateString
                                      Order By t.ActiveUsers
                                      Select t.ActiveUsers)
                    If TempResultList.Count = 0 Then
                        tempResult.MinimumUserCount = 0
                    Else
                        tempResult.MinimumUserCount = TempResultList.First
                    End If

                    ' PartnerCode is taken from the route, while PartnerName comes from the joined
                    ' reseller row.
                    tempResult.PartnerCode = PartnerCode
                    tempResult.PartnerName = item.tPartner.CompanyName

                    Results.Add(tempResult)
                Next

                Return Results
            End Using
        End Function

        ''' <summary>
        ''' Returns the authentication log entries of the caller's partner and of every partner
        ''' whose MasterPartner is the caller, logged between the two dates and ordered by LogDate.
        ''' </summary>
        <Route("AdminAccessLog")>
        Public Function GetAdminAccessLog(<FromUri> StartDate As Date, <FromUri> EndDate As Date) As List(Of AdminAccessLog)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim Results As New List(Of AdminAccessLog)

            Using db As New Data.RalmeVanDbContext
                Dim StartDateString = StartDate.ToShortDateString
                Dim EndDateString = EndDate.ToShortDateString
                ' The query is not materialized, so it is enumerated inside the loop while the
                ' context is still open; moving the loop past End Using would fail.
                Dim UsageList = (
                    From t In db.CustomAuthenticationLogs
                    Join tPartner In db.dradario_Reseller On t.PartnerId Equals tPartner.ID
                    Where ((t.PartnerId = AdminMasterPartnerId Or tPartner.MasterPartner = AdminMasterPartnerId) And t.LogDate >= StartDateString And t.LogDate <= EndDateString)
                    Order By t.LogDate
                )

                For Each item In UsageList
                    Dim tempResult As New AdminAccessLog
                    ' The stored action value is cast to the CustomAuthenticationLog.Action enum
                    ' so ToString yields the member name; a value with no matching member prints
                    ' as its number.
                    Dim tempAction As CustomAuthenticationLog.Action = item.t.Action

                    tempResult.Action = tempAction.ToString
                    tempResult.LogDateUTC = item.t.LogDate
                    tempResult.PartnerName = item.tPartner.CompanyName
                    tempResult.TwoFactorRequestId = item.t.TwoFactorRequestId
                    tempResult.UserAgentString = item.t.UserAgentString
                    tempResult.UserIPAddress = item.t.IPAddress
                    tempResult.Username = item.t.Username

                    Results.Add(tempResult)
                Next
            End Using

            Return Results
        End Function

        ''' <summary>
        ''' For each login of the given partner, returns its two-factor settings, names, user name
        ''' and a map from each assigned role name to that user's child roles under it.
        ''' </summary>
        <MasterPartnerAccess()>
        <Route("AdminAccessRoles/{PartnerCode}")>
        Public Function GetAdminAccessRoles(<FromUri> PartnerCode As String) As List(Of UserAccessRoles)
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim results As New List(Of UserAccessRoles)

            If Not Validators.Partner.isValidPartner(AdminMasterPartnerId, PartnerCode) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested partner code is not valid."))
            End If

            Using db As New Data.RalmeVanDbContext
                Dim RequestedPartnerId As Integer = Utilities.GetPartnerId(PartnerCode)
                ' Materialized with ToList so further queries can run on the same context while
                ' iterating the users.
                Dim usersList = (From t In db.CustomAuthenticationUsers.AsNoTracking
                     Where t.PartnerId = RequestedPartnerId).ToList

                For Each user As Data.CustomAuthenticationUser In usersList
                    Dim tempResult As New UserAccessRoles

                    ' There are two kinds of user. Non-directory users are found in AspNetUsers by
                    ' their string id. Directory users store a numeric id for dradario_ClientUsers,
                    ' and Integer.Parse throws FormatException if it is not numeric.
                    If Not user.ActiveDirectoryUser Then

                        ' Non-directory users with no AspNetUsers row are skipped entirely,
                        ' including the role lookup below.
                        Dim tempUser = db.AspNetUsers.AsNoTracking.Where(Function(t) t.Id = user.UserId).FirstOrDefault
                        If tempUser Is Nothing Then
                            Continue For
                        End If
                        tempResult.TwoFactorEnabled = user.TwoFactorEnabled.GetValueOrDefault(False)
                        tempResult.TwoFactorUpdateRequired = user.TwoFactorUpdateRequired.GetValueOrDefault(False)
                        tempResult.TwofactorUseSMS = user.TwoFactorUseSMS.GetValueOrDefault(False)
                        tempResult.TwoFactorUseEmail = user.TwoFactorUseEmail.GetValueOrDefault(False)
                        ' A missing phone or email becomes an empty string; IIf evaluates both
                        ' branches, which is harmless here since neither has side effects.
                        tempResult.TwoFactorPhone = IIf(IsNothing(user.TwoFactorPhone), "", user.TwoFactorPhone)
                        tempResult.TwoFactorEmail = IIf(IsNothing(user.TwoFactorEmail), "", user.TwoFactorEmail)
                        ' Username comes from AspNetUsers, while first and last names come from
                        ' the login record and are trimmed.
                        tempResult.Username = tempUser.UserName
                        tempResult.Firstname = user.Firstname.Trim
                        tempResult.Lastname = user.Lastname.Trim
                        tempResult.ActiveDirectoryUser = user.ActiveDirectoryUser

                        tempResult.roles = New Dictionary(Of String, IEnumerable(Of String))

                        results.Add(tempResult)
                    Else
                        Dim tempUserId As Integer = Integer.Parse(user.UserId)
                        ' A directory user whose client user row is deleted or missing, or whose
                        ' client row is missing, is skipped like a missing AspNetUsers user.
                        Dim tempUser = (From t In db.dradario_ClientUsers.AsNoTracking
                                        Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                        Where t.ID = tempUserId And t.Deleted = 0
                                        Select t.UserName, t.FirstName, t.LastName, t.Phone, tClient.CompanyName, tClient.ClientCode).FirstOrDefault

                        If tempUser Is Nothing Then
                            Continue For
                        End If

                        tempResult.TwoFactorEnabled = user.TwoFactorEnabled.GetValueOrDefault(False)
                        tempResult.TwoFactorUpdateRequired = user.TwoFactorUpdateRequired.GetValueOrDefault(False)
                        tempResult.TwofactorUseSMS = user.TwoFactorUseSMS.GetValueOrDefault(False)
                        tempResult.TwoFactorUseEmail = user.TwoFactorUseEmail.GetValueOrDefault(False)
                        tempResult.TwoFactorPhone = IIf(IsNothing(user.TwoFactorPhone), "", user.TwoFactorPhone)
                        tempResult.TwoFactorEmail = IIf(IsNothing(user.TwoFactorEmail), "", user.TwoFactorEmail)
                        ' For directory users Username comes from the client user row; the other
                        ' fields still come from the login record.
                        tempResult.Username = tempUser.UserName
                        tempResult.Firstname = user.Firstname.Trim
                        tempResult.Lastname = user.Lastname.Trim
                        tempResult.ActiveDirectoryUser = user.ActiveDirectoryUser
                        tempResult.roles = New Dictionary(Of String, IEnumerable(Of String))

                        results.Add(tempResult)
                    End If


                    ' Roles are matched on the login's UserId string and sorted by RoleName, which
                    ' fixes the order keys are added to the dictionary.
                    Dim roles = (From t In db.CustomAuthenticationUserRoles.AsNoTracking
                                 Join t2 In db.CustomAuthenticationRoles.AsNoTracking On t.CustomAuthenticationRoleId Equals t2.CustomAuthenticationRoleId
                                 Where t.UserId = user.UserId
                                 Order By t2.RoleName).ToList

                    For Each role In roles
                        ' Child roles are limited to those the same user holds under this
                        ' particular parent role, with names trimmed.
                        Dim childroles = (From t In db.CustomAuthenticationUserChildRoles.AsNoTracking
                                          Join t2 In db.CustomAuthenticationChildRoles.AsNoTracking On t.CustomAuthenticationChildRoleId Equals t2.CustomAuthenticationChildRoleId
                                          Where t.UserId = user.UserId And t2.CustomAuthenticationRoleId = role.t.CustomAuthenticationRoleId
                                          Select t2.RoleName.Trim).ToList

                        ' Roles are attached to the last row added, which is always this user
                        ' because every skipped user leaves the loop through Continue For before
                        ' reaching here. If two role names are equal once trimmed, the first in
                        ' RoleName order keeps its child list and the second is dropped.
                        If Not results(results.Count - 1).roles.ContainsKey(role.t2.RoleName.Trim) Then
                            results(results.Count - 1).roles.Add(role.t2.RoleName.Trim, childroles)
                        End If

                    Next
                Next
            End Using


            Return results
        End Function

        ''' <summary>
        ''' For each client of a reseller whose MasterPartner is the caller, or only the client with
        ''' the given code, returns the upper-cased code, customer name, partner characters and the
        ''' latest, 30-day highest and 30-day lowest ActiveUsers.
        ''' </summary>
        <Route("MasterClient")>
        Public Async Function GetMasterClient(<FromUri> Optional ByVal CompanyCode As String = "", <FromUri> Optional ByVal ShowDeleted As Boolean = False) As Task(Of List(Of MasterClient))
            'Get partnerid from token
            Dim TokenServices As New authServices.TokenServices
            Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim qry As String
            Dim returnvalue As New List(Of MasterClient)
            ShowDeleted = True


            ' CompanyCode is upper-cased before it is compared with ClientCode in the query.
            CompanyCode = CompanyCode.ToUpper

            Using db As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("bradeZaSQL").ConnectionString)
                Dim masterclients As New List(Of MasterClient)
                Dim p As New DynamicParameters()
                'get the master partners
                'get the client that have the master partner resellerid
                qry = "SELECT DISTINCT dradario_Reseller.CompanyName PartnerName, dradario_Reseller.ResellerCode PartnerCode,  dradario_ResellerClients.ClientCode CompanyCode, " +
                        "dradario_ResellerClients.CompanyName CustomerName, dradario_ResellerClients.ID CompanyId  " +
                        "FROM dradario_ResellerClients WITH (NOLOCK) " +
                        "INNER JOIN dradario_Reseller WITH (NOLOCK) ON dradario_ResellerClients.ResellerId=dradario_Reseller.id  " +
                        "WHERE (dradario_Reseller.MasterPartner= " + AdminMasterPartnerId.ToString + ") "

                ' An empty or blank code returns every client ordered by partner then customer
                ' name; otherwise the code is sent as a parameter and no ORDER BY is added.
                If CompanyCode.Trim.Length = 0 Then
                    qry += " ORDER BY PartnerName, CustomerName"
                Else
                    qry += " AND dradario_ResellerClients.ClientCode=@CompanyCode"
                    p.Add("@CompanyCode", CompanyCode)
                End If

                ' Dapper maps the column aliases PartnerName, PartnerCode, CompanyCode,
                ' CustomerName and CompanyId onto MasterClient properties by name.
                masterclients = (Await db.QueryAsync(Of MasterClient)(qry, p)).ToList
                'At this point we have a list of resellers.  Loop thru the list and add in the license users

                For Each mc As MasterClient In masterclients
                    'get customlicense users and server users

                    mc.PartnerCharacters = New PartnerCharacters

                    ' The returned object is a fresh MasterClient; the row read from SQL only
                    ' supplies the code, name and CompanyId used below.
                    Dim tempResult As New MasterClient

                    tempResult.CompanyCode = mc.CompanyCode.ToUpper
                    tempResult.CompanyName = mc.CustomerName
                    tempResult.CompanyIsDeleted = False

                    Dim gh As New GetHelpers
                    tempResult.PartnerCharacters = gh.getPartnerCharacters(mc.CompanyCode)
                    tempResult.nextline = vbCrLf
                    tempResult.nexttab = "  "

                    ' A separate context is opened and disposed for each client.
                    Using db1 As New Data.RalmeVanDbContext
                        ' EndUserCount is the ActiveUsers of the client's most recent report,
                        ' whatever its date; with no reports it is 0.
                        Dim TempResultList = (From t In db1.EntityCounts.AsNoTracking
                                              Where t.ClientId = mc.CompanyId
                                              Order By t.ReportDate Descending
                                              Select t.ActiveUsers)
                        If TempResultList.Count = 0 Then
                            tempResult.EndUserCount = 0
                        Else
                            tempResult.EndUserCount = TempResultList.First
                        End If

                        ' Since is 30 days before the current local time, time of day included: at
                        ' 15:00 now, a row stamped midnight thirty days back falls before Since
                        ' and is excluded.
                        Dim Since = Date.Now.AddDays(-30)
                        TempResultList = (From t In db1.EntityCounts.AsNoTracking
                                          Where t.ClientId = mc.CompanyId AndAlso t.ReportDate >= Since
                                          Order By t.ActiveUsers Descending
                                          Select t.ActiveUsers)
                        If TempResultList.Count = 0 Then
                            tempResult.MaximumUserCount = 0
                        Else
                            tempResult.MaximumUserCount = TempResultList.First
                        End If

                        TempResultList = (From t In db1.EntityCounts.AsNoTracking
                                          Where t.ClientId = mc.CompanyId AndAlso t.ReportDate >= Since
                                          Order By t.ActiveUsers
                                          Select t.ActiveUsers)
                        If TempResultList.Count = 0 Then
                            tempResult.MinimumUserCount = 0
                        Else
                            tempResult.MinimumUserCount = TempResultList.First
                        End If
                    End Using

                    ' Awaited inside the loop, so clients are processed one at a time, and an
                    ' exception here ends the whole request.
                    Await CWS.getCWUsers(mc.CompanyCode, False)

                    returnvalue.Add(tempResult)
                Next
            End Using
            Return returnvalue
        End Function


        ''' <summary>
        ''' Returns invoice detail for a partner code the caller may act for, built entirely by
        ''' CIMBilling for the given date range.
        ''' </summary>
        <MasterPartnerAccess()>
        <ReadWriteAccess()>
        <Route("InvoiceDetail/Partner/{PartnerCode}")>
        Public Async Function GetInvoiceDetailAsync(<FromUri> ByVal PartnerCode As String, ByVal StartDate As Date, ByVal EndDate As Date) As Task(Of List(Of Reports.InvoiceDetail))
            Try
                Dim TokenServices As New authServices.TokenServices
                Dim AdminMasterPartnerId As Integer = TokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)

                ' Unlike the other partner checks in this controller, an invalid code here answers
                ' 400 rather than 404.
                If Not Validators.Partner.isValidPartner(AdminMasterPartnerId, PartnerCode) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The Partner code is not valid."))
                End If

                Dim cb As New CIMBilling
                Dim results As List(Of Reports.InvoiceDetail)
                results = Await cb.getCIMBillingDetailAsync(PartnerCode, StartDate, EndDate)
                Return results
            Catch e As WebException
                GlobalExceptionLogger.LogManual(e)
                Return Nothing
            End Try
        End Function

    End Class
End Namespace
