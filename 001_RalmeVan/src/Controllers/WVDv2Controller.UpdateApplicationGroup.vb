Imports System.Net
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.Web.Http
Imports RalmeVan.Helpers.Group
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Groups

Namespace Controllers
    Partial Public Class WVDv2Controller
        Inherits ApiController

        ''' <summary>
        ''' Update Application Group
        ''' </summary>
        ''' <param name="companyCode">BradeZa company code.</param>
        ''' <param name="siteName">WVD site name.</param>
        ''' <param name="hostPoolName">Host pool name.</param>
        ''' <param name="applicationGroupName">Application group name.</param>
        ''' <param name="applicationGroup">Application group object.</param>
        ''' <returns>Application group object.</returns>
        <WebApi.ActionFilters.ReadWriteAccess>
        <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/applicationgroups/{applicationgroupname}")>
        Public Async Function PutApplicationGroup(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String, <FromUri> ByVal applicationGroupName As String, <FromBody> ByVal applicationGroup As updateApplicationGroup) As System.Threading.Tasks.Task(Of applicationGroup)

            '------------------------------------------------------------------------------------------------------------------ 
            ' Verify if the site is valid.
            '------------------------------------------------------------------------------------------------------------------
            Dim objTokenServices = New authServices.TokenServices()
            ' The Token header must carry exactly one value. GetValues throws when the header is
            ' absent, and Single throws when it is repeated.
            Dim partnerId As Integer = objTokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            'Check if user is allowed to access the company
            If Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) = False Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))

            Dim objWVDv2 As New Helpers.WVDv2

            ' Site names are matched case-insensitively against the sites supported for this
            ' company.
            Dim site As site = objWVDv2.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.OrdinalIgnoreCase))

            If site Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested site is not found."))

            Dim objAzureAuth As New Helpers.AzureAuthenticate
            ' The management token is requested for the company's own data center. Every resource
            ' call below reuses it.
            Dim accessToken As String = objAzureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))

            '------------------------------------------------------------------------------------------------------------------ 
            ' Check if the host pool is available.
            '------------------------------------------------------------------------------------------------------------------
            Dim hostPools As List(Of hostpool) = Await objWVDv2.getHostPools(accessToken, companyCode, site, hostPoolName)
            ' Only a Nothing result counts as not found. Every later step reads only the first
            ' pool in the list.
            If hostPools Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested host pool is not found."))

            '------------------------------------------------------------------------------------------------------------------ 
            ' Check if Application Group is available.
            '------------------------------------------------------------------------------------------------------------------
            Dim graphWinAccessToken As String = objAzureAuth.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(companyCode))
            ' This read happens before any change, so applicationGroups holds the membership as it
            ' was. The removal and addition loops below compare the request against this snapshot,
            ' not against live state.
            Dim applicationGroups As List(Of applicationGroup) = Await objWVDv2.getApplicationGroups(accessToken, graphWinAccessToken, companyCode, site, hostPoolName, applicationGroupName)
            If applicationGroups Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application group is not found."))

            '------------------------------------------------------------------------------------------------------------------ 
            ' Verify users exist
            '------------------------------------------------------------------------------------------------------------------
            ' Verify groups exist
            '------------------------------------------------------------------------------------------------------------------ 
            If applicationGroup.members IsNot Nothing Then
                ' All users and groups are validated before the first write. An unknown name
                ' rejects the request with nothing changed.
                If applicationGroup.members.Users IsNot Nothing Then
                    For Each user As String In applicationGroup.members.Users
                        If Utilities.UsernameExist(user, companyCode) = False Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The user account " & user & " is not valid."))
                    Next

                End If

                If applicationGroup.members.Groups IsNot Nothing Then

                    ' Get a list of groups
                    Dim companyGroups As List(Of Group) = Await RalmeVan.Helpers.Group.GetGroups(companyCode)

                    For Each group As String In applicationGroup.members.Groups
                        ' Group names are matched case-insensitively against the company's groups.
                        Dim requestedGroup As Group = companyGroups.Find(Function(f) f.name.Equals(group, StringComparison.OrdinalIgnoreCase))
                        If requestedGroup Is Nothing Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The group " & group & " is not valid."))
                    Next
                End If
            End If

            '------------------------------------------------------------------------------------------------------------------ 
            ' Update the application group
            '------------------------------------------------------------------------------------------------------------------
            Dim rmApplicationGroup As New updateRMApplicationGroup

            ' The patch carries only the description and friendly name, both copied from the
            ' request. The request must therefore include properties.
            rmApplicationGroup.properties = New updateApplicationGroupProperties
            rmApplicationGroup.properties.description = applicationGroup.properties.description
            rmApplicationGroup.properties.friendlyName = applicationGroup.properties.friendlyName

            ' The patch is applied before membership changes and is not undone if a later step
            ' throws.
            Await objWVDv2.patchApplicationGroup(accessToken, site, hostPoolName, applicationGroupName, rmApplicationGroup)

            '------------------------------------------------------------------------------------------------------------------ 
            ' Verify if this is a personal desktop
            ' If yes, re-assign the user to the session host
            '------------------------------------------------------------------------------------------------------------------
            Dim rmSessionHosts As List(Of rmSessionHost) = Nothing

            ' String.Equals here is ordinal and case-sensitive, so only the exact value "Personal"
            ' selects the personal-desktop handling.
            If hostPools.First.properties.hostPoolType.Equals("Personal") Then

                ' Session hosts are fetched once and shared by both removal loops. For any other
                ' pool type the list stays Nothing, which skips all host handling.
                rmSessionHosts = Await objWVDv2.getRMSessionHosts(accessToken, site, hostPools.First.name, "")

                ' Only hosts with an assigned user are kept, since every later lookup searches by
                ' assigned user.
                rmSessionHosts = rmSessionHosts.FindAll(Function(f) f.properties.assignedUser IsNot Nothing)

            End If

            '------------------------------------------------------------------------------------------------------------------ 
            ' Update the user account to the application group
            '------------------------------------------------------------------------------------------------------------------
            ' Remove users who are no longer in the application group
            '------------------------------------------------------------------------------------------------------------------
            For Each user As String In applicationGroups.Single.members.Users

                ' Find returns Nothing when the user is missing from the request, and
                ' IsNullOrWhiteSpace treats that as "remove". The comparison ignores case.
                If applicationGroup.members IsNot Nothing AndAlso applicationGroup.members.Users IsNot Nothing AndAlso String.IsNullOrWhiteSpace(applicationGroup.members.Users.Find(Function(f) f.Equals(user, StringComparison.OrdinalIgnoreCase))) Then

                    ' Remove the user from the application group
                    Await objWVDv2.deleteApplicationGroupMember(accessToken, graphWinAccessToken, site, applicationGroupName, user)

                    ' Check if this is a personal desktop
                    If hostPools.First.properties.hostPoolType.Equals("Personal") Then

                        ' Verify if the user is not a member of a group
                        Dim doNotRemove As Boolean = False
                        ' The requested group set is checked, or the existing one when the request
                        ' lists no groups. A group that is being removed in this same call does
                        ' not protect its members.
                        For Each group As String In If(applicationGroup.members.Groups, applicationGroups.Single.members.Groups)
                            Dim groupMembers As List(Of String) = Utilities.GetGroupMembers(companyCode, group)
                            If String.IsNullOrWhiteSpace(groupMembers.Find(Function(f) f.Equals(user, StringComparison.OrdinalIgnoreCase))) = False Then doNotRemove = True
                        Next

                        ' The personal host is released only when no requested group still covers
                        ' the user.
                        If doNotRemove = False Then

                            If rmSessionHosts IsNot Nothing Then

                                ' Find the sessions hosts object of user
                                Dim rst As rmSessionHost = rmSessionHosts.Find(Function(f) f.properties.assignedUser.Equals(user, StringComparison.OrdinalIgnoreCase))

                                ' The host name passed on is the last segment of the resource
                                ' name, so "pool/host1" gives "host1".
                                If rst IsNot Nothing Then
                                    ' A failed re-registration is swallowed so the remaining users
                                    ' are still processed. The assigned user is cleared only after
                                    ' success. Once cleared, that host no longer matches this
                                    ' user, so the group loop below will not re-register it a
                                    ' second time.
                                    Try
                                        ' If verified the host pool is a personal type, then, re-register the session host from the host pool.
                                        Dim tmp As String = Await objWVDv2.reRegisterSessionHost(accessToken, companyCode, site, hostPoolName, rst.name.Split("/").Last)

                                        ' Change the assigned user to null.
                                        rmSessionHosts.Find(Function(f) f.properties.assignedUser.Equals(user, StringComparison.OrdinalIgnoreCase)).properties.assignedUser = ""

                                    Catch ex As Exception
                                    End Try
                                End If

                            End If
                        End If

                    End If

                End If

            Next

            '------------------------------------------------------------------------------------------------------------------ 
            ' Update the group account to the application group
            '------------------------------------------------------------------------------------------------------------------
            ' Remove groups which are no longer in the application group
            '------------------------------------------------------------------------------------------------------------------
            For Each group As String In applicationGroups.Single.members.Groups

                ' A group is removed when the request no longer lists it, compared
                ' case-insensitively.
                If applicationGroup.members IsNot Nothing AndAlso applicationGroup.members.Groups IsNot Nothing AndAlso String.IsNullOrWhiteSpace(applicationGroup.members.Groups.Find(Function(f) f.Equals(group, StringComparison.OrdinalIgnoreCase))) Then

                    ' Remove the group from the application group
                    Await objWVDv2.deleteApplicationGroupMember(accessToken, graphWinAccessToken, site, applicationGroupName, group)

                    ' Check if this is a personal desktop
                    If hostPools.First.properties.hostPoolType.Equals("Personal") Then

                        ' The list is non-Nothing only for personal pools, so this check also
                        ' limits the step to personal desktops.
                        If rmSessionHosts IsNot Nothing Then

                            ' Each member of the removed group loses their personal host. A direct
                            ' user entry or another requested group protects a member here.
                            Dim userAssignedToPersonalHostPool As List(Of String) = Utilities.GetGroupMembers(companyCode, group)

                            For Each user As String In userAssignedToPersonalHostPool

                                Dim doNotRemove As Boolean = False
                                For Each otherGroup As String In applicationGroup.members.Groups
                                    If String.IsNullOrWhiteSpace(Utilities.GetGroupMembers(companyCode, otherGroup).Find(Function(f) f.Equals(user, StringComparison.OrdinalIgnoreCase))) = False Then doNotRemove = True
                                Next

                                ' Skip users who are still members of the application group
                                If doNotRemove = False AndAlso String.IsNullOrWhiteSpace(If(applicationGroup.members.Users, applicationGroups.Single.members.Users).Find(Function(f) f.Equals(user, StringComparison.OrdinalIgnoreCase))) Then

                                    ' Find the sessions hosts object of user
                                    Dim rst As rmSessionHost = rmSessionHosts.Find(Function(f) f.properties.assignedUser.Equals(user, StringComparison.OrdinalIgnoreCase))

                                    ' Unlike the user loop, this loop does not clear the assigned
                                    ' user, so the cached list still shows the host as assigned.
                                    If rst IsNot Nothing Then
                                        Try
                                            ' If verified the host pool is a personal type, then, re-register the session host from the host pool.
                                            Dim tmp As String = Await objWVDv2.reRegisterSessionHost(accessToken, companyCode, site, hostPoolName, rst.name.Split("/").Last)

                                        Catch ex As Exception
                                        End Try
                                    End If

                                End If
                            Next

                        End If

                    End If

                End If

            Next

            '------------------------------------------------------------------------------------------------------------------ 
            ' Process new users to the application group
            '------------------------------------------------------------------------------------------------------------------
            For Each user As String In If(applicationGroup.members Is Nothing, New List(Of String), If(applicationGroup.members.Users, New List(Of String)))

                'Current
                If applicationGroups.Single.members.Users.Find(Function(f) f.Equals(user, StringComparison.OrdinalIgnoreCase)) Is Nothing Then

                    ' Add the user to the application group
                    Await objWVDv2.putApplicationGroupMember(accessToken, graphWinAccessToken, site, applicationGroupName, user)

                End If
            Next

            '------------------------------------------------------------------------------------------------------------------ 
            ' Process new groups to the application group
            '------------------------------------------------------------------------------------------------------------------
            For Each group As String In If(applicationGroup.members Is Nothing, New List(Of String), If(applicationGroup.members.Groups, New List(Of String)))

                'Current
                If applicationGroups.Single.members.Groups.Find(Function(f) f.Equals(group, StringComparison.OrdinalIgnoreCase)) Is Nothing Then

                    ' Add the group to the application group
                    Await objWVDv2.putApplicationGroupMember(accessToken, graphWinAccessToken, site, applicationGroupName, group)

                End If
            Next

            '------------------------------------------------------------------------------------------------------------------ 
            ' Process Remote Application Information, if any.
            '------------------------------------------------------------------------------------------------------------------
            If applicationGroups.First.properties.applicationGroupType = "RemoteApp" AndAlso applicationGroup.remoteApplications IsNot Nothing Then
                ' Remote applications are sent only for RemoteApp groups, and a missing list
                ' changes none. Any error message becomes a NotFound response, but membership
                ' changes made above remain in place.
                Dim errMsg As String = Await objWVDv2.updateRMRemoteApplications(accessToken, site, applicationGroupName, applicationGroup.remoteApplications)
                If String.IsNullOrWhiteSpace(errMsg) = False Then Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, errMsg))
            End If

            '------------------------------------------------------------------------------------------------------------------ 
            ' Return the updated application group.
            '------------------------------------------------------------------------------------------------------------------
            applicationGroups = Await objWVDv2.getApplicationGroups(accessToken, graphWinAccessToken, companyCode, site, hostPoolName, applicationGroupName)
            ' The group is re-read after all changes so the response reflects the service's
            ' current state. Only the first match is returned.
            Return applicationGroups.First

        End Function

    End Class

End Namespace
