' Exposes HTTP endpoints under the "Group" prefix for creating, reading and listing security
' groups of client companies. Each action reads the "Token" request header, resolves the calling
' partner through TokenServices, and rejects with 404 any company code or data center the partner
' may not access. Creation and the data-center listing go through a QuadaRix SOAP client that is
' always closed in a Finally block. Reading a single group joins the company's installed
' application entitlements with the group's assignment rows to flag each application, then adds
' the group's members from Utilities.
Imports System.Data.Entity.Infrastructure
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Helpers
Imports RalmeVan.Validators

Namespace Controllers

    ''' <summary>
    ''' AuthorizationRequired covers every action below, and each route is relative to "Group".
    ''' PostGroup and the async GetGroup share the template Group/{CompanyCode}, so Web API tells
    ''' them apart only by the HTTP verb taken from the method name prefix.
    ''' </summary>
    <AuthorizationRequired>
    <System.Web.Http.RoutePrefix("Group")>
    Public Class GroupController
        Inherits ApiController

        ''' <summary>
        ''' Creates a security group for a client company
        ''' </summary>
        ''' <param name="CompanyCode">The code of the client company the group is being created for</param>
        ''' <param name="Group">The name of the group that is being created</param>
        ''' <param name="Members">The list of members to be added to the group</param>
        ''' <response code="201">The Group was created</response>
        ''' <response code="400">The Members name was not valid. Invalid member names will generated a detailed response</response>
        ''' <response code="404">The partner is not authorized to access the supplied client company code</response>
        <ReadWriteAccess>
        <System.Web.Http.Route("{CompanyCode}")>
        Public Function PostGroup(<FromUri> ByVal CompanyCode As String, <FromUri> ByVal Group As String, <FromUri> ByVal RequestedBy As String, <FromBody> ByVal Members As List(Of Groups.Member)) As Object

            Dim tSvc As New TokenServices
            ' GetValues throws if the Token header is absent, and Single throws if the header
            ' carries more than one value, so a request without exactly one token fails before any
            ' check runs.
            Dim partnerId As Integer = tSvc.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)

            ' The company check runs before any parameter validation, so a partner without access
            ' to the company gets 404 even when Group or RequestedBy is also missing.
            If Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            If String.IsNullOrWhiteSpace(Group) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Group is required."))
            End If

            ' A group may not share the company's code, compared ignoring case: CompanyCode "ACME"
            ' with Group "acme" is rejected with 400.
            If Group.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested group name is invalid."))
            End If

            If String.IsNullOrWhiteSpace(RequestedBy) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "RequestedBy is required."))
            End If

            Dim newMembers As New QuadaRix.ArrayOfString

            ' A null body yields an empty member list rather than an error. Blank or whitespace
            ' names are dropped silently, so [{Name:"userA"},{Name:" "}] sends only "userA".
            If Members IsNot Nothing Then
                For Each tMember As Groups.Member In Members
                    If Not String.IsNullOrWhiteSpace(tMember.Name) Then
                        newMembers.Add(tMember.Name)
                    End If
                Next
            End If

            ' The SOAP client is obtained per company code. The Finally block closes it even when
            ' CreateSecurityGroup throws, and that exception then propagates unchanged.
            Dim cwx As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)

            Dim status As Boolean
            Try
                status = cwx.CreateSecurityGroup(QuadaRixWS.GetAuthToken(CompanyCode), Group, CompanyCode, newMembers, "", RequestedBy)
            Finally
                QuadaRixWS.CloseClient(cwx)
            End Try

            ' A false result from the service becomes a normal 400 response rather than a thrown
            ' exception. Success returns 201 with the group name as the body.
            If status Then
                Return Request.CreateResponse(HttpStatusCode.Created, Group)
            Else
                Return Request.CreateResponse(HttpStatusCode.BadRequest, "Failed to create group.")
            End If

        End Function

        ''' <summary>
        ''' The route template has no parameters, so both CompanyCode and Group must arrive in the
        ''' query string, as in Group?CompanyCode=X&amp;Group=Y.
        ''' </summary>
        <System.Web.Http.Route("")>
        Public Function GetGroup(<FromUri> ByVal CompanyCode As String, <FromUri> ByVal Group As String) As Groups.Group

            Dim tSvc As New TokenServices
            Dim partnerId As Integer = tSvc.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim code As String = tSvc.GetPartnerCode(Me.Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            If String.IsNullOrWhiteSpace(Group) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Group is required."))
            End If

            Dim response As New Groups.Group
            ' AssignedApplications is created up front, so the response carries an empty list
            ' rather than Nothing when the company has no applications.
            response.AssignedApplications = New List(Of Groups.GroupApplication)

            Dim clientId As Integer = Utilities.GetClientId(CompanyCode)

            Dim securityGroupAssignments As List(Of ClientApplicationSecurityGroup)

            Using ctx As New RalmeVanDbContext
                'Find the list of valid applications to assign first
                Dim clientApps As DbQuery(Of dradario_ClientApplicationVersions) = ctx.dradario_ClientApplicationVersions.AsNoTracking() 'Lets grab the Client's Entitlements
                Dim apps As DbQuery(Of dradario_Applications) = ctx.dradario_Applications.AsNoTracking() 'Lets grab the Applications that could be assigned
                ' Pairs each entitlement row of this client that is not uninstalled with its
                ' application row. ToList runs the query at once, inside the context's lifetime.
                ' AsNoTracking keeps the rows read-only.
                Dim applications = (From tClientApp In clientApps
                                    Join tApp In apps On tClientApp.ApplicationID Equals tApp.id
                                    Where tClientApp.ClientID = clientId And tClientApp.ApplicationUnInstalled = 0).ToList()

                'Find the existing security group members
                Dim securityGroup As DbQuery(Of ClientApplicationSecurityGroup) = ctx.ClientApplicationSecurityGroups.AsNoTracking()
                ' Collects every assignment row for this client whose name matches the requested
                ' group ignoring case; each row ties the group to one client application id.
                securityGroupAssignments = (From t In securityGroup
                                            Where t.Name.Equals(Group, StringComparison.InvariantCultureIgnoreCase) And t.ClientId = clientId
                                            ).ToList()

                ' Every installed entitlement is returned, assigned or not. Enabled marks whether
                ' the group holds it.
                For Each t In applications

                    Dim newApp As New Groups.GroupApplication
                    newApp.ClientApplicationId = t.tClientApp.id
                    newApp.Name = t.tApp.Application
                    newApp.Version = t.tClientApp.ApplicationVersion

                    ' For example, with entitlements 10 and 11 and one assignment row for 11,
                    ' application 10 comes back with Enabled False and 11 with Enabled True.
                    Dim checkAssignedApp As ClientApplicationSecurityGroup = securityGroupAssignments.Find(Function(f As ClientApplicationSecurityGroup) f.ClientApplicationId = t.tClientApp.id)
                    If checkAssignedApp IsNot Nothing Then
                        newApp.Enabled = True
                    Else
                        newApp.Enabled = False
                    End If
                    response.AssignedApplications.Add(newApp)

                Next
            End Using

            Dim members As List(Of String)
            ' Members come from Utilities rather than the database context, and each returned name
            ' is wrapped in a Member object.
            members = Utilities.GetGroupMembers(CompanyCode, Group)
            response.Members = New List(Of Groups.Member)
            For Each tMember As String In members
                Dim newMember As New Groups.Member
                newMember.Name = tMember
                response.Members.Add(newMember)
            Next

            ' Name echoes the requested string as given, not the casing stored in the assignment
            ' rows.
            response.Name = Group

            Return response

        End Function

        ''' <summary>
        ''' Gets the details for the requested security group.
        ''' </summary>
        ''' <param name="CompanyCode">The code of the client company the group belongs to.</param>
        ''' <param name="Group">The name of the group to return.</param>
        ''' <response code="404">The partner is not authorized to access the supplied client company code.</response>
        ''' <returns>Returns an instance of a group object.</returns>
        <System.Web.Http.Route("Detailed/{CompanyCode}")>
        Public Function GetGroupDetailed(<FromUri> ByVal CompanyCode As String, <FromUri> ByVal Group As String) As Groups.GroupDetailed

            Dim tSvc As New TokenServices
            Dim partnerId As Integer = tSvc.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim code As String = tSvc.GetPartnerCode(Me.Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            If String.IsNullOrWhiteSpace(Group) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Group is required."))
            End If

            ' Builds the same application list as GetGroup; only the member list differs, coming
            ' from GetGroupDetailed without any wrapping.
            Dim response As New Groups.GroupDetailed
            response.AssignedApplications = New List(Of Groups.GroupApplication)

            Dim clientId As Integer = Utilities.GetClientId(CompanyCode)

            Dim securityGroupAssignments As List(Of ClientApplicationSecurityGroup)

            Using ctx As New RalmeVanDbContext
                'Find the list of valid applications to assign first
                Dim clientApps As DbQuery(Of dradario_ClientApplicationVersions) = ctx.dradario_ClientApplicationVersions.AsNoTracking() 'Lets grab the Client's Entitlements
                Dim apps As DbQuery(Of dradario_Applications) = ctx.dradario_Applications.AsNoTracking() 'Lets grab the Applications that could be assigned
                ' Unlike GetGroup, this query is not materialized with ToList. It executes when
                ' the For Each below enumerates it, so that loop must stay inside the Using block;
                ' enumerating after the context is disposed would fail.
                Dim applications = (From tClientApp In clientApps
                                    Join tApp In apps On tClientApp.ApplicationID Equals tApp.id
                                    Where tClientApp.ClientID = clientId And tClientApp.ApplicationUnInstalled = 0)
                'Find the existing security group members
                Dim securityGroup As DbQuery(Of ClientApplicationSecurityGroup) = ctx.ClientApplicationSecurityGroups.AsNoTracking()
                securityGroupAssignments = (From t In securityGroup
                                            Where t.Name.Equals(Group, StringComparison.InvariantCultureIgnoreCase) And t.ClientId = clientId
                                            ).ToList()

                ' Same flagging rule as in GetGroup: an entitlement is Enabled when any assignment
                ' row for the group has its ClientApplicationId.
                For Each t In applications

                    Dim newApp As New Groups.GroupApplication
                    newApp.ClientApplicationId = t.tClientApp.id
                    newApp.Name = t.tApp.Application
                    newApp.Version = t.tClientApp.ApplicationVersion

                    Dim checkAssignedApp As ClientApplicationSecurityGroup = securityGroupAssignments.Find(Function(f As ClientApplicationSecurityGroup) f.ClientApplicationId = t.tClientApp.id)
                    If checkAssignedApp IsNot Nothing Then
                        newApp.Enabled = True
                    Else
                        newApp.Enabled = False
                    End If
                    response.AssignedApplications.Add(newApp)
                Next
            End Using

            ' The detailed member list is assigned as returned, with no filtering or copying here.
            response.Members = Utilities.GetGroupMembersDetailed(CompanyCode, Group)

            response.Name = Group

            Return response

        End Function

        ''' <summary>
        ''' Gets the list of all current security groups for the partner
        ''' </summary>
        <MasterPartnerAccess>
        <System.Web.Http.Route("Deployment/{DataCenter}")>
        Public Function GetAllGroups(<FromUri> ByVal DataCenter As String) As List(Of String)

            Dim tSvc As New TokenServices
            Dim partnerId As Integer = tSvc.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim code As String = tSvc.GetPartnerCode(Me.Request.Headers.GetValues("Token").Single)

            ' The data center is checked against the calling partner before any service call, and
            ' a failure gives 404.
            If Not Validators.Partner.isValidPartnerDataCenter(partnerId, DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center is not valid."))
            End If

            ' CWManager2 and GetAuthToken2 are the data-center-keyed counterparts of the
            ' company-keyed calls used in PostGroup. The client is closed in Finally whether or
            ' not GetAllGroups succeeds.
            Dim cwx As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)
            Dim returnGroups As QuadaRix.ArrayOfString = Nothing
            Try
                returnGroups = cwx.GetAllGroups(QuadaRixWS.GetAuthToken2(DataCenter))
            Finally
                QuadaRixWS.CloseClient(cwx)
            End Try

            ' Converts the service's string array into a plain list for serialization.
            Dim response As List(Of String) = returnGroups.ToList()

            Return response

        End Function

        ''' <summary>
        ''' Performs the same company check as the other actions, then awaits
        ''' Helpers.Group.GetGroups for the whole list of the company's groups. Any exception from
        ''' that call surfaces through the returned task.
        ''' </summary>
        <System.Web.Http.Route("{CompanyCode}")>
        Public Async Function GetGroup(<FromUri> ByVal CompanyCode As String) As Task(Of List(Of Groups.Group))

            Dim tSvc As New TokenServices
            Dim partnerId As Integer = tSvc.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim code As String = tSvc.GetPartnerCode(Me.Request.Headers.GetValues("Token").Single)

            If Not Validators.Client.isValidPartnerCompany(partnerId, CompanyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Return Await Helpers.Group.GetGroups(CompanyCode)

        End Function

    End Class

End Namespace
