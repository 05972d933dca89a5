' Exposes Web API endpoints under the "Application" route prefix that list the applications a
' partner can see, fetch application icon paths from a remote QuadaRix SOAP client, and create,
' update and assign reseller-owned custom applications to sub partners. Every action except
' GetDefaultApplications resolves the caller's partner ID from the "Token" request header through
' TokenServices, then opens its own RalmeVanDbContext for that request. A reseller's
' ShowDefaultAppList flag chooses between the shared catalog (rows with ResellerID 0) and custom
' applications owned by a reseller, and every custom-application action refuses to run while that
' flag is 1. A restricted custom application reaches a sub partner only through rows in
' SubPartnerAssignedApplications that pair an application ID with a sub partner ID, and the write
' actions delete and re-create those rows.
Imports System.Data.Entity
Imports System.Net.Http
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Validators
Imports System.Web.Http

Namespace Controllers
    ''' <summary>
    ''' AuthorizationRequired on the class applies to every action below; individual actions stack
    ''' ReadWriteAccess, MasterPartnerAccess or AdminRoleAccess on top of it.
    ''' </summary>
    <AuthorizationRequired>
    <RoutePrefix("Application")>
    Public Class ApplicationController
        Inherits System.Web.Http.ApiController

        ' GET: Application
        <Route("")>
        Public Function GetApplication() As List(Of Applications.Application)

            ' Builds the caller's list from the first matching case: the shared catalog when
            ' ShowDefaultAppList is 1; the caller's own custom applications, with their sub
            ' partner assignments, when MasterPartner is 0; otherwise the master partner's custom
            ' applications, filtered to those this caller may see.
            Dim tokenService As New authServices.TokenServices
            ' GetValues throws when the Token header is absent, and Single throws when the header
            ' carries more than one value, so a request must send exactly one token.
            Dim partnerid As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)
            Dim AppList As New List(Of Applications.Application)

            'check and see if we should use the default list here
            Using db As New Data.RalmeVanDbContext

                ' Single throws when no reseller row has this ID, so an unknown partner ends in an
                ' exception instead of an empty list.
                Dim customer As Data.dradario_Reseller = (From t In db.dradario_Reseller Where t.ID = partnerid).Single

                ' Only the value 1 selects the shared catalog; any other value falls through to
                ' the custom-application branches below.
                If customer.ShowDefaultAppList = 1 Then

                    ' ResellerID 0 marks the shared catalog. Hidden and deleted rows are dropped,
                    ' and the list is sorted by name. AsNoTracking is used because the rows are
                    ' only read and mapped.
                    Dim DefaultApps As List(Of Data.dradario_Applications) = (From t In db.dradario_Applications.AsNoTracking
                                                                          Where t.HideFromPartners = 0 And t.Deleted = False And t.ResellerID = 0
                                                                          Order By t.Application).ToList

                    For Each app In DefaultApps

                        Dim newApp As New Applications.Application
                        newApp.ApplicationID = app.id
                        newApp.ApplicationName = app.Application
                        newApp.LicenseRequired = app.LicenseRequired
                        newApp.MultipleVersionsAllowed = app.MultipleVersionsAllowed
                        newApp.NoUserDesktopIcon = app.NoUserDesktopIcon
                        newApp.RequiresAppAssociation = app.AppMustBeAssociated
                        newApp.Subscription = app.Subscription
                        newApp.SubscriptionOnly = app.SubscriptionOnly
                        newApp.Supported = app.Supported
                        newApp.VersionInfoNotRequired = app.VersionInfoNotRequired
                        ' CoreCount and CoreLicense are nullable in the table; If(value, default)
                        ' turns a null into 0 or False, so the response always carries a concrete
                        ' value.
                        newApp.CoreCount = If(app.CoreCount, 0)
                        newApp.CoreLicense = If(app.CoreLicense, False)
                        newApp.ItemNumber = app.ItemNumber

                        AppList.Add(newApp)

                    Next

                    ' Returning here skips both custom branches, even when this reseller also owns
                    ' custom rows of its own.
                    Return AppList


                End If

                ' A reseller with MasterPartner 0 is served the applications whose ResellerID
                ' equals its own ID. Any other value names the reseller whose applications are
                ' read in the last branch.
                If customer.MasterPartner = 0 Then

                    Dim CustomApps As List(Of Data.dradario_Applications) = (From t In db.dradario_Applications.AsNoTracking
                                                                         Where t.ResellerID = partnerid And t.HideFromPartners = 0 And t.Deleted = False
                                                                         Order By t.Application).ToList

                    For Each app In CustomApps

                        Dim newApp As New Applications.Application
                        newApp.ApplicationID = app.id
                        newApp.ApplicationName = app.Application
                        newApp.LicenseRequired = app.LicenseRequired
                        newApp.MultipleVersionsAllowed = app.MultipleVersionsAllowed
                        newApp.NoUserDesktopIcon = app.NoUserDesktopIcon
                        newApp.RequiresAppAssociation = app.AppMustBeAssociated
                        newApp.Subscription = app.Subscription
                        newApp.SubscriptionOnly = app.SubscriptionOnly
                        newApp.Supported = app.Supported
                        newApp.VersionInfoNotRequired = app.VersionInfoNotRequired
                        ' Only this branch copies VisibleToAllSubPartners into the result; the
                        ' other two branches leave that property at its default value.
                        newApp.VisibleToallSubPartners = app.VisibleToAllSubPartners
                        newApp.CoreCount = If(app.CoreCount, 0)
                        newApp.CoreLicense = If(app.CoreLicense, False)
                        newApp.ItemNumber = app.ItemNumber

                        ' For a restricted application, the owner is shown the reseller codes of
                        ' its assigned sub partners. For example, application 42 with assignment
                        ' rows for sub partner IDs 7 and 9 yields the ResellerCode values of
                        ' resellers 7 and 9. One join query runs per restricted application.
                        If Not newApp.VisibleToallSubPartners Then

                            newApp.AssignedSubPartners = New List(Of String)

                            Dim partners = (From t In db.SubPartnerAssignedApplications.AsNoTracking
                                            Join tPartner In db.dradario_Reseller.AsNoTracking On t.SubPartnerID Equals tPartner.ID
                                            Where t.ApplicationID = newApp.ApplicationID
                                            Select tPartner.ResellerCode).ToList

                            For Each p In partners
                                newApp.AssignedSubPartners.Add(p)
                            Next

                        End If

                        AppList.Add(newApp)

                    Next

                    Return AppList

                End If

                ' Reached only by a reseller with a non-zero MasterPartner. It reads the master's
                ' applications with the same hidden and deleted filter and the same name order.
                Dim apps = (From t In db.dradario_Applications.AsNoTracking
                            Where t.ResellerID = customer.MasterPartner And t.HideFromPartners = 0 And t.Deleted = False
                            Order By t.Application).ToList

                For Each p In apps

                    Dim newApp As New Applications.Application
                    newApp.ApplicationID = p.id
                    newApp.ApplicationName = p.Application
                    newApp.LicenseRequired = p.LicenseRequired
                    newApp.MultipleVersionsAllowed = p.MultipleVersionsAllowed
                    newApp.NoUserDesktopIcon = p.NoUserDesktopIcon
                    newApp.RequiresAppAssociation = p.AppMustBeAssociated
                    newApp.Subscription = p.Subscription
                    newApp.SubscriptionOnly = p.SubscriptionOnly
                    newApp.Supported = p.Supported
                    newApp.VersionInfoNotRequired = p.VersionInfoNotRequired
                    newApp.CoreCount = If(p.CoreCount, 0)
                    newApp.CoreLicense = If(p.CoreLicense, False)
                    newApp.ItemNumber = p.ItemNumber

                    ' An application flagged visible to all is always included. A restricted one
                    ' is included only when an assignment row links it to the caller's own ID. For
                    ' example, with restricted application 42 and a single row (42, 7), partner 7
                    ' sees it and partner 8 does not.
                    If p.VisibleToAllSubPartners = 1 Then

                        AppList.Add(newApp)

                    Else

                        Dim cnt = (From t In db.SubPartnerAssignedApplications.AsNoTracking
                                   Where t.ApplicationID = p.id And
                                       t.SubPartnerID = partnerid).Count

                        If cnt > 0 Then

                            AppList.Add(newApp)

                        End If

                    End If

                Next

            End Using

            ' Only the master-partner branch reaches this line, because the other two branches
            ' return from inside the Using block.
            Return AppList

        End Function

        ''' <summary>
        ''' Icon paths are read from the remote client by either of two optional query parameters.
        ''' The company or service code wins when both are given, and the method returns Nothing
        ''' when neither is supplied.
        ''' </summary>
        <Route("Paths")>
        Public Function GetApplicationPaths(<FromUri> Optional ByVal CompanyCodeOrApplicationServiceCode As String = "",
                    <FromUri> Optional ByVal ProvisioningCollectionId As Integer = 0) As List(Of String)

            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If String.IsNullOrWhiteSpace(CompanyCodeOrApplicationServiceCode) = False Then

                'verify that this code belongs to this partner

                If ApplicationService.isValidPartnerApplicationService(PartnerID, CompanyCodeOrApplicationServiceCode) =
                   False And Client.isValidPartnerCompany(PartnerID, CompanyCodeOrApplicationServiceCode, False) = False Then
                    ' The request gets 404 only when the code is neither an application service
                    ' code nor a company code belonging to this partner, so either kind of code is
                    ' accepted.
                    Throw New HttpResponseException(Request.CreateErrorResponse(
                                                Net.HttpStatusCode.NotFound, (
                                                    "The requested company code or application service code is not valid.")))

                End If

                ' The client and its auth token are both obtained by passing the same code, so the
                ' remote call is made in the context tied to that code.
                Dim CWManager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
                Dim ApplicationPaths As List(Of String) = CWManager.ListApplicationIconPaths(QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode), CompanyCodeOrApplicationServiceCode)
                CWManager.Close()

                ' ToList hands back a new list holding the paths the remote call returned.
                Return ApplicationPaths.ToList

            ElseIf ProvisioningCollectionId <> 0 Then

                Using db As New Data.RalmeVanDbContext

                    ' The query is deferred and is not run here; Count and each later col.Single
                    ' call send it to the database again.
                    Dim col = (From t In db.ProvisioningCollections
                             Where t.ProvisioningCollectionId = ProvisioningCollectionId)

                    ' Checking Count first turns a missing collection into a 404 instead of
                    ' letting Single throw.
                    If col.Count = 0 Then
                        Throw New HttpResponseException(Request.CreateErrorResponse(
                                                Net.HttpStatusCode.NotFound, (
                                                    "Provisioning collection not found.")))
                    End If

                    ' A collection in a data center this partner may not use gets the same "not
                    ' found" message as a missing one, so the response does not reveal that the
                    ' collection exists.
                    If Partner.isValidPartnerDataCenter(PartnerID, col.Single.DataCenter) = False Then
                        'return invalid partner data center error
                        Throw New HttpResponseException(Request.CreateErrorResponse(
                                                Net.HttpStatusCode.NotFound, (
                                                    "Provisioning collection not found.")))
                    End If

                    'read/write speciality servers
                    Dim servers = (From t In db.ProvisioningCollectionServers
                                   Where t.ProvisioningCollectionId = ProvisioningCollectionId And
                                       (t.ServerRoleId = 1 Or
                                       t.ServerRoleId = 2)).ToList

                    ' The servers query above keeps only server roles 1 and 2 and has no Order By,
                    ' so servers.First takes whichever matching row the database returns first,
                    ' and it throws when the collection has no server with either role.
                    Dim CWManager = QuadaRixWS.CWManager2(col.Single.DataCenter)
                    Dim AppPaths = CWManager.ListApplicationIconPathsByServer(QuadaRixWS.GetAuthToken2(col.Single.DataCenter),
                    servers.First.ServerName)
                    CWManager.Close()
                    Return AppPaths.ToList

                End Using


            End If

            ' Reached only when the code is blank and ProvisioningCollectionId is 0; the caller
            ' gets Nothing rather than an error response.
            Return Nothing

        End Function


        ''' <summary>
        ''' Creates a custom application owned by the caller. The function declares no return type,
        ''' so it returns Object and hands back HttpResponseMessage values for both the error and
        ''' the success cases.
        ''' </summary>
        <Route("Custom")>
        <ReadWriteAccess>
        <MasterPartnerAccess>
        Public Function PostCustomApplication(<FromBody> ByVal CustomApplication As Applications.CustomApplication)
            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' Both required fields are checked before any database work, so a rejected request
            ' opens no context.
            If String.IsNullOrWhiteSpace(CustomApplication.ApplicationName) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("ApplicationName is required.")))
            End If

            If String.IsNullOrWhiteSpace(CustomApplication.CreatedBy) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("CreatedBy is required.")))
            End If

            Using db As New Data.RalmeVanDbContext

                Dim reseller As RalmeVan.Data.dradario_Reseller = (From t In db.dradario_Reseller
                                                                 Where t.ID = PartnerID).Single

                'verify that show default app list is off
                If reseller.ShowDefaultAppList = 1 Then
                    ' Custom applications are refused with 400 while the reseller still uses the
                    ' shared catalog.
                    Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("Custom applications are only supported when enabled.")))
                End If

                ' Boolean request fields are stored as 1 or 0 through IIf. HideFromPartners,
                ' RequiresInternetBrowsingEnabled and SubscriptionOnly are fixed at 0 and
                ' Supported at 1 whatever the request says. ResellerID is set to the caller, which
                ' is what the ResellerID filters in the read actions match on.
                Dim app As New Data.dradario_Applications
                app.Deleted = False
                app.Application = CustomApplication.ApplicationName
                app.AppMustBeAssociated = IIf(CustomApplication.AppMustBeAssociated = True, 1, 0)
                app.CreatedBy = CustomApplication.CreatedBy
                ' Creation time is stored in UTC.
                app.CreatedDateTime = DateTime.UtcNow
                app.ItemNumber = CustomApplication.ItemNumber
                app.LicenseRequired = IIf(CustomApplication.LicenseRequired = True, 1, 0)
                app.MultipleVersionsAllowed = IIf(CustomApplication.MultipleVersionsAllowed = True, 1, 0)
                app.NoUserDesktopIcon = IIf(CustomApplication.NoUserDesktopIcon = True, 1, 0)
                app.Subscription = IIf(CustomApplication.Subscription = True, 1, 0)
                app.VersionInfoNotRequired = IIf(CustomApplication.VersionInfoNotRequired = True, 1, 0)
                app.VisibleToAllSubPartners = IIf(CustomApplication.VisibleToAllSubPartners = True, 1, 0)
                app.HideFromPartners = 0
                app.RequiresInternetBrowsingEnabled = 0
                app.SubscriptionOnly = 0
                app.Supported = 1
                app.ResellerID = PartnerID
                app.CoreCount = CustomApplication.CoreCount
                app.CoreLicense = CustomApplication.CoreLicense
                db.dradario_Applications.Add(app)
                ' The application is saved before the assignment loop, which reads app.id
                ' afterward, so a key produced by the insert is already set on the entity.
                db.SaveChanges()

                ' Assignment rows are written only for a restricted application; when
                ' VisibleToAllSubPartners is True, SubPartnerCodes is ignored.
                If CustomApplication.VisibleToAllSubPartners = False Then

                    If CustomApplication.SubPartnerCodes IsNot Nothing Then

                        For Each scode In CustomApplication.SubPartnerCodes

                            ' Codes that are not sub partners of the caller are skipped without an
                            ' error, and the response is still 200. For example, codes A, B and X,
                            ' where X is not the caller's, produce two assignment rows.
                            If Partner.isValidSubPartner(PartnerID, scode) = False Then
                                Continue For
                            End If

                            ' Each accepted code is resolved to a reseller ID; a code listed twice
                            ' in the request is added twice.
                            Dim subPartnerID = Utilities.GetPartnerId(scode)
                            Dim appid = app.id

                            Dim hide As New Data.SubPartnerAssignedApplication
                            hide.ApplicationID = appid
                            hide.SubPartnerID = subPartnerID
                            db.SubPartnerAssignedApplications.Add(hide)
                            ' Each row is saved on its own, so rows already saved stay in place if
                            ' a later save throws.
                            db.SaveChanges()

                        Next
                    End If

                End If

            End Using

            ' The response echoes the request body rather than the stored row, so the new
            ' application ID is not returned.
            Return Request.CreateResponse(Net.HttpStatusCode.OK, CustomApplication)

        End Function

        ''' <summary>
        ''' Updates one custom application by ID. Only rows whose ResellerID is the caller can be
        ''' changed.
        ''' </summary>
        <Route("Custom/{ApplicationId}")>
        <ReadWriteAccess>
        <MasterPartnerAccess>
        Public Function PutCustomApplication(<FromUri> ByVal ApplicationId As Integer,
                                             <FromBody> ByVal CustomApplication As Applications.UpdateCustomApplication)
            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If String.IsNullOrWhiteSpace(CustomApplication.ApplicationName) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("ApplicationName is required.")))
            End If

            If String.IsNullOrWhiteSpace(CustomApplication.UpdatedBy) Then
                Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("UpdatedBy is required.")))
            End If

            Using db As New Data.RalmeVanDbContext

                Dim reseller As RalmeVan.Data.dradario_Reseller = (From t In db.dradario_Reseller
                                                                 Where t.ID = PartnerID).Single

                'verify that show default app list is off
                If reseller.ShowDefaultAppList = 1 Then
                    Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                        New HttpError("Custom applications are only supported when enabled.")))
                End If

                ' Filtering on both ID and ResellerID makes an application owned by another
                ' reseller, or one in the shared catalog, return the same 404 as a missing ID.
                Dim app = (From t In db.dradario_Applications
                          Where t.id = ApplicationId And
                              t.ResellerID = PartnerID)

                If app.Count = 0 Then
                    Return Request.CreateResponse(Net.HttpStatusCode.NotFound, (
                        New HttpError("ApplicationId not found.")))
                End If

                ' Each app.Single call runs the query again, but the context returns the same
                ' tracked entity each time, so all these assignments land on one object before
                ' SaveChanges. HideFromPartners, Supported, SubscriptionOnly, CreatedBy and
                ' CreatedDateTime keep their stored values.
                app.Single.Application = CustomApplication.ApplicationName
                app.Single.AppMustBeAssociated = IIf(CustomApplication.AppMustBeAssociated = True, 1, 0)
                app.Single.ModifiedBy = CustomApplication.UpdatedBy
                app.Single.ModifiedDateTime = DateTime.UtcNow
                app.Single.ItemNumber = CustomApplication.ItemNumber
                app.Single.LicenseRequired = IIf(CustomApplication.LicenseRequired = True, 1, 0)
                app.Single.MultipleVersionsAllowed = IIf(CustomApplication.MultipleVersionsAllowed = True, 1, 0)
                app.Single.NoUserDesktopIcon = IIf(CustomApplication.NoUserDesktopIcon = True, 1, 0)
                app.Single.Subscription = IIf(CustomApplication.Subscription = True, 1, 0)
                app.Single.VersionInfoNotRequired = IIf(CustomApplication.VersionInfoNotRequired = True, 1, 0)
                app.Single.VisibleToAllSubPartners = IIf(CustomApplication.VisibleToAllSubPartners = True, 1, 0)
                app.Single.CoreCount = CustomApplication.CoreCount
                app.Single.CoreLicense = CustomApplication.CoreLicense

                db.SaveChanges()

                ' For a restricted application, every existing assignment is deleted and the set
                ' is rebuilt from SubPartnerCodes, so a null list leaves it assigned to no one.
                ' When the flag is True, existing rows stay, and the read actions ignore them
                ' because they check the flag first.
                If CustomApplication.VisibleToAllSubPartners = False Then

                    Dim remove = (From t In db.SubPartnerAssignedApplications
                                  Where t.ApplicationID = ApplicationId)

                    ' The Count check avoids a remove and save when the application has no
                    ' assignments.
                    If remove.Count > 0 Then
                        db.SubPartnerAssignedApplications.RemoveRange(remove)
                        db.SaveChanges()
                    End If

                    If CustomApplication.SubPartnerCodes IsNot Nothing Then

                        For Each scode In CustomApplication.SubPartnerCodes

                            ' As in the create action, codes that are not the caller's sub
                            ' partners are skipped without error.
                            If Partner.isValidSubPartner(PartnerID, scode) = False Then
                                Continue For
                            End If

                            Dim subPartnerID = Utilities.GetPartnerId(scode)

                            Dim hide As New Data.SubPartnerAssignedApplication
                            hide.ApplicationID = ApplicationId
                            hide.SubPartnerID = subPartnerID
                            db.SubPartnerAssignedApplications.Add(hide)
                            db.SaveChanges()

                        Next

                    End If

                End If

            End Using

            ' The request body is echoed back unchanged, as in the create action.
            Return Request.CreateResponse(Net.HttpStatusCode.OK, CustomApplication)
        End Function


        ''' <summary>
        ''' For admin-role callers, this lists every application of the sub partner's master, each
        ''' with an IsVisible flag, instead of dropping the ones the sub partner cannot see.
        ''' </summary>
        <ReadWriteAccess>
        <AdminRoleAccess>
        <Route("Custom/Catalog/{SubPartnerCode}")>
        Public Function GetSbPartnerCustomApplication(<FromUri> ByVal SubPartnerCode As String) As List(Of Applications.SubPartnerApplication)

            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' The sub partner code is checked against the caller before any reseller lookup by
            ' code.
            If Partner.isValidSubPartner(PartnerID, SubPartnerCode) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(
                                                Net.HttpStatusCode.NotFound, (
                                                    "The requested sub partner code is not valid.")))
            End If

            Dim AppList As New List(Of Applications.SubPartnerApplication)

            Using db As New Data.RalmeVanDbContext

                Dim customer = (From t In db.dradario_Reseller.AsNoTracking
                                Where t.ID = PartnerID).Single

                ' This read returns 404 for a reseller on the shared catalog, while the write
                ' actions return 400 for the same condition.
                If customer.ShowDefaultAppList = 1 Then

                    Throw New HttpResponseException(Request.CreateErrorResponse(
                    Net.HttpStatusCode.NotFound, (
                        "Custom applications are only supported when enabled.")))

                End If

                ' Single throws unless exactly one reseller matches the code.
                Dim subPartner = (From t In db.dradario_Reseller.AsNoTracking
                              Where t.ResellerCode.Equals(SubPartnerCode, StringComparison.InvariantCultureIgnoreCase)).Single

                ' The catalog is the applications owned by the sub partner's MasterPartner, with
                ' the same hidden and deleted filter used elsewhere.
                Dim CustomApps = (From t In db.dradario_Applications.AsNoTracking
                                  Where t.ResellerID = subPartner.MasterPartner And
                                       t.HideFromPartners = 0 And t.Deleted = False
                                  Order By t.Application).ToList

                For Each app In CustomApps

                    Dim newApp As New Applications.SubPartnerApplication
                    newApp.ApplicationID = app.id
                    newApp.ApplicationName = app.Application
                    newApp.LicenseRequired = app.LicenseRequired
                    newApp.MultipleVersionsAllowed = app.MultipleVersionsAllowed
                    newApp.NoUserDesktopIcon = app.NoUserDesktopIcon
                    newApp.RequiresAppAssociation = app.AppMustBeAssociated
                    newApp.Subscription = app.Subscription
                    newApp.SubscriptionOnly = app.SubscriptionOnly
                    newApp.Supported = app.Supported
                    newApp.VersionInfoNotRequired = app.VersionInfoNotRequired
                    newApp.CoreCount = If(app.CoreCount, 0)
                    newApp.CoreLicense = If(app.CoreLicense, False)
                    newApp.ItemNumber = app.ItemNumber

                    If app.VisibleToAllSubPartners = 1 Then

                        newApp.IsVisible = True
                        AppList.Add(newApp)

                    Else

                        ' A count query runs once for each restricted application.
                        Dim subPartnerID As Integer = subPartner.ID

                        Dim cnt = (From t In db.SubPartnerAssignedApplications.AsNoTracking
                                   Where t.ApplicationID = app.id And
                                       t.SubPartnerID = subPartnerID).Count

                        ' For example, restricted application 42 with an assignment row for this
                        ' sub partner is listed with IsVisible True; without that row it is still
                        ' listed, with IsVisible False.
                        If cnt > 0 Then
                            newApp.IsVisible = True
                        Else
                            newApp.IsVisible = False
                        End If

                        AppList.Add(newApp)

                    End If

                Next


            End Using

            Return AppList


        End Function

        ''' <summary>
        ''' Uses the same catalog query as the admin catalog above, but drops restricted
        ''' applications that are not assigned, so the sub partner sees the effective list the
        ''' master-partner branch of GetApplication would produce.
        ''' </summary>
        <ReadWriteAccess>
        <MasterPartnerAccess>
        <Route("Custom/{SubPartnerCode}")>
        Public Function GetCustomApplication(<FromUri> ByVal SubPartnerCode As String) As List(Of Applications.Application)

            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' An invalid code raises a 404 through HttpResponseException because this function
            ' returns a typed list rather than a response message.
            If Partner.isValidSubPartner(PartnerID, SubPartnerCode) = False Then
                Throw New HttpResponseException(Request.CreateErrorResponse(
                                                Net.HttpStatusCode.NotFound, (
                                                    "The requested sub partner code is not valid.")))
            End If

            Dim AppList As New List(Of Applications.Application)

            Using db As New Data.RalmeVanDbContext

                Dim customer = (From t In db.dradario_Reseller.AsNoTracking
                                Where t.ID = PartnerID).Single

                If customer.ShowDefaultAppList = 1 Then

                    Throw New HttpResponseException(Request.CreateErrorResponse(
                    Net.HttpStatusCode.NotFound, (
                        "Custom applications are only supported when enabled.")))

                End If

                ' Single throws unless exactly one reseller matches the code.
                Dim subPartner = (From t In db.dradario_Reseller.AsNoTracking
                              Where t.ResellerCode.Equals(SubPartnerCode, StringComparison.InvariantCultureIgnoreCase)).Single

                Dim CustomApps = (From t In db.dradario_Applications.AsNoTracking
                                  Where t.ResellerID = subPartner.MasterPartner And
                                       t.HideFromPartners = 0 And t.Deleted = False
                                  Order By t.Application).ToList

                For Each app In CustomApps

                    Dim newApp As New Applications.Application
                    newApp.ApplicationID = app.id
                    newApp.ApplicationName = app.Application
                    newApp.LicenseRequired = app.LicenseRequired
                    newApp.MultipleVersionsAllowed = app.MultipleVersionsAllowed
                    newApp.NoUserDesktopIcon = app.NoUserDesktopIcon
                    newApp.RequiresAppAssociation = app.AppMustBeAssociated
                    newApp.Subscription = app.Subscription
                    newApp.SubscriptionOnly = app.SubscriptionOnly
                    newApp.Supported = app.Supported
                    newApp.VersionInfoNotRequired = app.VersionInfoNotRequired
                    newApp.CoreCount = If(app.CoreCount, 0)
                    newApp.CoreLicense = If(app.CoreLicense, False)
                    newApp.ItemNumber = app.ItemNumber

                    If app.VisibleToAllSubPartners = 1 Then

                        AppList.Add(newApp)

                    Else

                        Dim subPartnerID As Integer = subPartner.ID

                        Dim cnt = (From t In db.SubPartnerAssignedApplications.AsNoTracking
                                   Where t.ApplicationID = app.id And
                                       t.SubPartnerID = subPartnerID).Count

                        ' Unassigned restricted applications are left out here instead of being
                        ' flagged.
                        If cnt > 0 Then
                            AppList.Add(newApp)
                        End If

                    End If

                Next


            End Using

            Return AppList

        End Function


        ''' <summary>
        ''' Replaces a sub partner's entire assignment set with the application IDs in the request
        ''' body.
        ''' </summary>
        <ReadWriteAccess>
        <MasterPartnerAccess>
        <Route("Custom/SubPartner/{SubPartnerCode}")>
        Public Function PutCustomSubPartnerApplications(<FromUri> ByVal SubPartnerCode As String,
        <FromBody> ByVal SubPartnerCustomApplications As List(Of Applications.UpdateSubPartnerCustomApplication))

            Dim tokenService As New authServices.TokenServices
            Dim PartnerID As Integer = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If Partner.isValidSubPartner(PartnerID, SubPartnerCode) = False Then

                ' Unlike the typed read actions, this one returns the 404 response instead of
                ' throwing it.
                Return Request.CreateResponse(Net.HttpStatusCode.NotFound, (
                        New HttpError("The requested sub partner code is not valid.")))

            End If

            Using db As New Data.RalmeVanDbContext

                Dim customer = (From t In db.dradario_Reseller
                                Where t.ID = PartnerID).Single

                If customer.ShowDefaultAppList = 1 Then

                    Return Request.CreateResponse(Net.HttpStatusCode.BadRequest, (
                       New HttpError("Custom applications are only supported when enabled.")))

                End If

                Dim subPartner = (From t In db.dradario_Reseller
                              Where t.ResellerCode.Equals(SubPartnerCode, StringComparison.InvariantCultureIgnoreCase)).Single

                ' All further work uses the sub partner's numeric ID resolved from its code.
                Dim subPartnerID As Integer = subPartner.ID

                'remove all previous custom application assignments
                Dim remove = (From t In db.SubPartnerAssignedApplications
                              Where t.SubPartnerID = subPartnerID)

                ' Every assignment of this sub partner is deleted and saved before the new list is
                ' read, so an empty list leaves the sub partner with no assignments at all.
                If remove.Count > 0 Then
                    db.SubPartnerAssignedApplications.RemoveRange(remove)
                    db.SaveChanges()
                End If

                For Each capp In SubPartnerCustomApplications

                    Dim capplicationId = capp.ApplicationId

                    ' Only IDs of applications owned by the caller are assigned; others are
                    ' skipped. For example, IDs 42 and 50, where only 42 belongs to the caller,
                    ' produce a single row (42, sub partner).
                    Dim owned = (From t In db.dradario_Applications.AsNoTracking
                                 Where t.id = capplicationId And
                                     t.ResellerID = PartnerID).Count

                    If owned = 0 Then
                        Continue For
                    End If

                    Dim newApp As New Data.SubPartnerAssignedApplication
                    newApp.ApplicationID = capp.ApplicationId
                    newApp.SubPartnerID = subPartnerID
                    db.SubPartnerAssignedApplications.Add(newApp)
                    ' Each row is saved on its own, so earlier rows remain if a later save throws.
                    db.SaveChanges()

                Next

            End Using

            ' The response echoes the submitted list, including any IDs that were skipped.
            Return Request.CreateResponse(Net.HttpStatusCode.OK, SubPartnerCustomApplications)

        End Function


        ''' <summary>
        ''' Returns the shared catalog (ResellerID 0) to admin-role callers without reading the
        ''' token or checking their ShowDefaultAppList flag.
        ''' </summary>
        <Route("DefaultList")>
        <AdminRoleAccess>
        Public Function GetDefaultApplications() As List(Of Applications.Application)

            Dim AppList As New List(Of Applications.Application)

            Using db As New Data.RalmeVanDbContext

                Dim DefaultApps As List(Of Data.dradario_Applications) = (From t In db.dradario_Applications.AsNoTracking
                                                                      Where t.HideFromPartners = 0 And t.Deleted = False And t.ResellerID = 0
                                                                      Order By t.Application).ToList

                For Each app In DefaultApps

                    Dim newApp As New Applications.Application
                    newApp.ApplicationID = app.id
                    newApp.ApplicationName = app.Application
                    newApp.LicenseRequired = app.LicenseRequired
                    newApp.MultipleVersionsAllowed = app.MultipleVersionsAllowed
                    newApp.NoUserDesktopIcon = app.NoUserDesktopIcon
                    newApp.RequiresAppAssociation = app.AppMustBeAssociated
                    newApp.Subscription = app.Subscription
                    newApp.SubscriptionOnly = app.SubscriptionOnly
                    newApp.Supported = app.Supported
                    newApp.VersionInfoNotRequired = app.VersionInfoNotRequired
                    newApp.CoreCount = If(app.CoreCount, 0)
                    newApp.CoreLicense = If(app.CoreLicense, False)

                    AppList.Add(newApp)

                Next

                ' Returning inside the Using block still disposes the context on exit.
                Return AppList


            End Using


        End Function


    End Class

End Namespace
