' Creates a Windows Virtual Desktop application group for a company's site, workspace and host
' pool, then returns it as Azure reports it. The caller's token is mapped to a partner, which must
' be allowed to act for the company. The site, host pool and existing groups are then resolved
' with an Azure management token and a Graph token. Every check that can reject the request runs
' before the first write. The writes then run in order: create the workspace if it is missing,
' create the group, rename the desktop, link the group to the workspace, add members, and read the
' group back.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Helpers


Namespace Controllers

    Partial Public Class WVDv2Controller
        Inherits ApiController


        ''' <summary>
        ''' The group's name comes only from the route. From the body, only the type, description,
        ''' friendly name and member lists are used.
        ''' </summary>
        <WebApi.ActionFilters.ReadWriteAccess()>
        <Route("{companyCode}/sites/{siteName}/workspaces/{workspaceName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}")>
        Public Async Function PostApplicationGroup(<FromUri> companyCode As String, <FromUri> siteName As String, <FromUri> workspaceName As String, <FromUri> hostPoolName As String, <FromUri> applicationGroupName As String, <FromBody> applicationGroup As newApplicationGroup) As Task(Of applicationGroup)

            Dim tokenService As New authServices.TokenServices
            ' The request must carry exactly one Token header. Single() throws when GetValues
            ' returns no value or more than one.
            Dim partnerId = tokenService.GetPartnerId(Request.Headers.GetValues("Token").Single())

            'validate the partner can access the requested client
            If Not Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
            End If

            Dim wvd As New WVDv2
            ' Site names match case-insensitively. Find returns Nothing when no supported site
            ' matches, which leads to the 404 below.
            Dim wvdSite As site = wvd.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
            If wvdSite Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))


            'get Azure token
            Dim at As New AzureAuthenticate
            ' This management-scope token is reused for every Azure call below. The data center is
            ' looked up from the company code.
            Dim accessToken As String = at.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            'get the requested host pool
            Dim hostpools As List(Of hostpool) = Await wvd.getHostPools(accessToken, companyCode, wvdSite, hostPoolName)

            ' The list is fetched already filtered by hostPoolName, and its first entry is treated
            ' as the requested host pool further down.
            If hostpools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))

            'get application group token
            Dim appGroupGraphToken As String = at.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(companyCode))

            'get application groups
            Dim applicationGroups As List(Of applicationGroup) = Await wvd.getApplicationGroups(accessToken, appGroupGraphToken, companyCode, wvdSite, "", "")

            'check if name is not used
            If applicationGroups.Find(Function(f) f.name.Equals(applicationGroupName, StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then
                ' The empty host-pool and name filters make this list cover every group in the
                ' site. A name is therefore unique across the site, not just the host pool: an
                ' existing "Sales" rejects a request for "sales".
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "The requested application group name is already in use."))

            End If

            'verify the application groups belong to the workspace
            If applicationGroups IsNot Nothing Then
                If applicationGroups.Count > 0 Then
                    ' Only the first existing group's workspace is compared, so all groups in a
                    ' site are treated as sharing one workspace. Example: if the existing groups
                    ' sit in "WS1", a request naming "WS2" gets 400, which names "WS1". When a
                    ' site has no groups yet, any workspace name is accepted.
                    If Not applicationGroups.First.properties.workspace.Equals(workspaceName, StringComparison.InvariantCultureIgnoreCase) Then
                        'the existing application groups belong to a different workspace
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested workspace is not valid. Only workspace " & applicationGroups.First.properties.workspace & " is valid."))
                    End If
                End If
            End If

            'get the requested workspace
            Dim workspaces As List(Of workspace) = Await wvd.getWorkspaces(accessToken, companyCode, wvdSite, workspaceName)

            'check application group type
            If Not WVDv2.getApplicationGroupTypes().Contains(applicationGroup.properties.applicationGroupType) Then
                ' The requested type must appear in the list returned by getApplicationGroupTypes.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested applicationGroupType is not valid."))
            End If

            'check if is a personal HP
            If hostpools.First.properties.hostPoolType = "Personal" Then
                ' The check is a plain equality with "Personal", so a differently cased value
                ' would not match.
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application groups cannot be added to personal host pool."))
            End If

            'check if there is already a desktop application group if ag type is desktop
            If applicationGroup.properties.applicationGroupType = "Desktop" Then
                ' Only one Desktop-type group is allowed among this host pool's groups, so a
                ' second one is rejected before anything is created.
                Dim hostPoolAppGroups As List(Of applicationGroup) = Await wvd.getApplicationGroups(accessToken, appGroupGraphToken, companyCode, wvdSite, hostPoolName, "")
                ' A Nothing result is treated as "no groups", so the create goes ahead.
                If hostPoolAppGroups IsNot Nothing AndAlso hostPoolAppGroups.Find(Function(f) f.properties.applicationGroupType = "Desktop") IsNot Nothing Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The host pool already contains a desktop application group."))
                End If
            End If

            'check the users and groups
            If applicationGroup.members IsNot Nothing Then
                'verify users

                If applicationGroup.members.Users IsNot Nothing Then
                    For Each u In applicationGroup.members.Users
                        ' Users are checked one at a time against the company. The first unknown
                        ' name stops the request, and the error message names it.
                        If Not Utilities.UsernameExist(u, companyCode) Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The user account " & u & " is not valid."))
                    Next
                End If


                'verify groups
                If applicationGroup.members.Groups IsNot Nothing Then
                    'obtain Azure group info
                    Dim azureGroups As List(Of Groups.Group) = Await Helpers.Group.GetGroups(companyCode)

                    ' The company's groups are fetched once before the loop. Each requested name
                    ' is then matched case-insensitively, and membership is later added by the
                    ' name as sent.
                    For Each grp In applicationGroup.members.Groups
                        'check group name
                        Dim foundGroup = azureGroups.Find(Function(f) f.Name.Equals(grp, StringComparison.InvariantCultureIgnoreCase))
                        If foundGroup Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The group " & grp & " is not valid."))
                    Next
                End If
            End If

            'create the workspace if not exist
            If workspaces Is Nothing Then
                ' The missing-workspace result was captured before validation, but the workspace
                ' is created only now, after every check has passed. It gets default properties.
                Dim workspace As New newWorkspace

                Await wvd.postWorkspace(accessToken, wvdSite, companyCode, workspaceName, workspace)
            End If

            'init Application group object
            Dim newApplicationGroup As New newApplicationGroup
            ' A fresh object is built so that only the type, description and friendly name go into
            ' the create call. Members are added separately afterwards.
            newApplicationGroup.properties = New newApplicationGroupProperties
            newApplicationGroup.properties.applicationGroupType = applicationGroup.properties.applicationGroupType
            newApplicationGroup.properties.description = applicationGroup.properties.description
            newApplicationGroup.properties.friendlyName = applicationGroup.properties.friendlyName

            'create the application group
            Await wvd.postApplicationGroup(accessToken, wvdSite, workspaceName, hostPoolName, applicationGroupName, newApplicationGroup)

            'if application group is desktop type set the friendly name to "Desktop"
            If applicationGroup.properties.applicationGroupType = "Desktop" Then
                Dim desktopInfo As New updateRMSessionDesktop
                desktopInfo.properties = New updateRMSessionDesktopProperties
                desktopInfo.properties.friendlyName = "Desktop"
                ' A desktop group's session desktop is always renamed to the fixed text "Desktop".
                ' The supplied friendlyName applies to the group itself, not to the desktop.
                Await wvd.patchrmSessionDesktop(accessToken, wvdSite, applicationGroupName, desktopInfo)

            End If

            'update the workspace 
            Await wvd.putWorkspaceApplicationGroupReference(accessToken, wvdSite, workspaceName, applicationGroupName)

            'add user members to the app group
            If applicationGroup.members IsNot Nothing AndAlso applicationGroup.members.Users IsNot Nothing Then
                For Each u In applicationGroup.members.Users
                    ' Users are added one call at a time, in the order they were listed, using
                    ' both the management and Graph tokens.
                    Await wvd.putApplicationGroupMember(accessToken, appGroupGraphToken, wvdSite, applicationGroupName, u)
                Next
            End If

            'add group membership to the app group
            If applicationGroup.members IsNot Nothing AndAlso applicationGroup.members.Groups IsNot Nothing Then
                For Each grp In applicationGroup.members.Groups
                    ' Groups go through the same member call as users, passed by name.
                    Await wvd.putApplicationGroupMember(accessToken, appGroupGraphToken, wvdSite, applicationGroupName, grp)
                Next
            End If

            'get the requested application group back from Azure
            Dim azAppGroups As List(Of applicationGroup) = Await wvd.getApplicationGroups(accessToken, appGroupGraphToken, companyCode, wvdSite, hostPoolName, applicationGroupName)

            ' The group is returned as re-read from Azure, filtered by host pool and name, so the
            ' response reflects what was stored rather than the request body. First throws if the
            ' query comes back empty.
            Return azAppGroups.First

        End Function


    End Class

End Namespace
