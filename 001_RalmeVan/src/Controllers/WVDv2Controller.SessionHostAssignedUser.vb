Imports System.Web.Http
Imports RalmeVan.Helpers
Imports RalmeVan.Models.WVDv2

Namespace Controllers
Partial Public Class WVDv2Controller
    Inherits System.Web.Http.ApiController

    ''' <summary>
    ''' Updates the assigned user for an AVD session host
    ''' This is useful when the VM was reassigned in HostPool while the session hosts was running for personal hostpool
    ''' 
    ''' When updating from an assigned user to another user or to null, a re-registration is performed to reset the host
    ''' </summary>
    ''' <param name="companyCode">The authorized partner company code.</param>
    ''' <param name="siteName">The site name.</param>
    ''' <param name="hostpoolName">The host pool name.</param>
    ''' <param name="sessionHostName">The session host name.</param>
    ''' <param name="assignedUser">The current user assigned to the host pool.</param>
    <RalmeVan.WebApi.ActionFilters.ReadWriteAccess>
    <Route("{companyCode}/sites/{siteName}/hostpools/{hostpoolName}/sessionhosts/assigneduser")>
    Public Async Function PutHostPoolSessionHostassigneduser(<FromUri> ByVal companyCode As String, <FromUri> ByVal siteName As String, <FromUri> ByVal hostPoolName As String, <FromUri> ByVal sessionHostName As String, <FromUri> Optional ByVal assignedUser As String = "") As Threading.Tasks.Task(Of RalmeVan.Models.WVDv2.sessionHost)
        'Verify the authorized user has access to the requested customer
        Dim t As New authServices.TokenServices
        ' GetValues throws when no Token header is present, and Single throws when more than one
        ' is sent, so either case fails before any check runs.
        Dim partnerId As Integer = t.GetPartnerId(Request.Headers.GetValues("Token").Single())
        ' A company that is not linked to this partner gets the same 404 as a company that does
        ' not exist.
        If Not RalmeVan.Validators.Client.isValidPartnerCompany(partnerId, companyCode, False) Then
            ' Token is invalid
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "The requested company code is not valid."))
        End If

        Dim updatedSessionHost As RalmeVan.Models.WVDv2.sessionHost

        'Check if the assigned user has been updated
        Dim wvdHelper As New RalmeVan.Helpers.WVDv2
        Dim selectedSite As RalmeVan.Models.WVDv2.site = wvdHelper.getWVDSupportedSites(companyCode).Find(
        Function(f As Models.WVDv2.site)
            ' Site names match case-insensitively. Find returns Nothing when nothing matches, and
            ' the next check handles that.
            Return (f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))
        End Function)

        ' Check if the requested site is not found
        If selectedSite Is Nothing Then
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "The requested site is not found."))
        End If

        'Verify a valid WVD hostpool name was provided
        Dim azureAuth As New AzureAuthenticate
        Dim wvdToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.Management, Utilities.GetCompanyDataCenter(companyCode))
        Dim wvdHostPools As List(Of hostpool) = Await wvdHelper.getHostPools(wvdToken, companyCode, selectedSite, hostPoolName)

        ' Only Nothing is treated as not found. Everything below reads the first host pool
        ' returned.
        If wvdHostPools Is Nothing Then
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "The requested host pool is not found."))
        End If

        'Make sure a personal hostpool is provided
        If wvdHostPools.First.properties.hostPoolType <> "Personal" Then
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "Updating the assigned user for a session host is only supported for Personal host pools."))
        End If

        'Verify it exists and it is online
        Dim validSessionHosts As List(Of sessionHost) = Await wvdHelper.getSessionHosts(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName)
        ' The online check runs before any change, because re-registration and reassignment below
        ' assume the host is already running.
        If validSessionHosts Is Nothing Then
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "The requested session host is not found."))
        ElseIf validSessionHosts.First.properties.online = False Then
            'Make sure the session host is online
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.BadRequest,
                                                                                    "The session host must be online to change the assignedUser."))
        End If

        'Before changing the user, the system verifies the assigned user is in the applicaiton group
        Dim graphToken As String = azureAuth.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(companyCode))
        Dim desktopApplicationGroups As List(Of applicationGroup) = Await wvdHelper.getApplicationGroups(wvdToken, graphToken, companyCode, selectedSite, hostPoolName, "")
        If desktopApplicationGroups Is Nothing Then
            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.NotFound,
                                                                                    "There is currently no desktop application group in the host pool."))
        End If

        'Verify the user exists in the group
        If Not String.IsNullOrWhiteSpace(assignedUser) Then
            'Confirm the new user is a valid user for this host pool
            Dim foundUser As Boolean = False

            'Check if user is specifically assigned
            If desktopApplicationGroups.First.members.Users.Find(
                Function(f As String)
                    ' Direct user assignments are checked first. The group lookup further down
                    ' costs one membership call per group.
                    Return String.Equals(f, assignedUser, StringComparison.InvariantCultureIgnoreCase)
                End Function) IsNot Nothing Then

                foundUser = True
            End If

            'Check if the user is in one of the authorized groups
            If Not foundUser Then
                ' Only the first desktop application group is checked. Its groups are expanded one
                ' at a time, stopping at the first that contains the user.
                For Each appGroupId As String In desktopApplicationGroups.First.members.Groups
                    Dim userGroupMembers As List(Of String) = Utilities.GetGroupMembers(companyCode, appGroupId)
                    If userGroupMembers.Find(Function(f As String)
                                                 Return String.Equals(f, assignedUser, StringComparison.InvariantCultureIgnoreCase)
                                             End Function) IsNot Nothing Then
                        foundUser = True
                        Exit For
                    End If
                Next
            End If

            If Not foundUser Then
                Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.BadRequest,
                                                                                        "The assigned user is not a member of the desktop application group."))
            End If
        End If


        'If the assignedUser is null and attempting to change to null don't change anything
        If String.IsNullOrWhiteSpace(validSessionHosts.First.properties.assignedUser) And String.IsNullOrWhiteSpace(assignedUser) Then
            'leave as null
            updatedSessionHost = validSessionHosts.First

            'If a user is moving to the same existing assigned user don't change anything
        ElseIf Not String.IsNullOrWhiteSpace(validSessionHosts.First.properties.assignedUser) Then
            ' A blank new user never equals a non-blank current user, so clearing the assignment
            ' takes the Else path.
            If validSessionHosts.First.properties.assignedUser.Equals(assignedUser, StringComparison.InvariantCultureIgnoreCase) Then
                'leave as the same user
                updatedSessionHost = validSessionHosts.First
            Else
                'Moving to a new user
                If String.IsNullOrWhiteSpace(assignedUser) Then
                    'Move back to null (nothing else to check)
                    If String.IsNullOrWhiteSpace(validSessionHosts.First.properties.assignedUser) Then
                        'leave as the same user
                        updatedSessionHost = validSessionHosts.First
                    Else
                        'Moving to null. Assume session is already online
                        Dim api As String = Await wvdHelper.reRegisterSessionHost(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName)

                        ' A non-blank return from reRegisterSessionHost is an error message and is
                        ' passed back as a 500 body.
                        If Not String.IsNullOrWhiteSpace(api) Then Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.InternalServerError, api))

                        'Force the user to be null
                        validSessionHosts.First.properties.assignedUser = Nothing
                        ' No patch is sent when clearing. The returned object is the snapshot
                        ' taken before re-registration, with assignedUser set to Nothing here.
                        updatedSessionHost = validSessionHosts.First
                    End If


                Else
                    'Moving from a user to another user. Move to null and then re-register to confirm it is online
                    If Not String.IsNullOrWhiteSpace(validSessionHosts.First.properties.assignedUser) Then
                        ' Re-registration runs before the patch so the current user's assignment
                        ' is reset before the new user is set.
                        Dim api As String = Await wvdHelper.reRegisterSessionHost(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName)

                        If Not String.IsNullOrWhiteSpace(api) Then Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.InternalServerError, api))

                        ' Wait for this registration to succeed
                        System.Threading.Thread.Sleep(5000)
                        ' The first lookup comes after a 5 second wait, because the host may not
                        ' be listed straight after re-registration.
                        Dim newSessionHosts As List(Of sessionHost) = Await wvdHelper.getSessionHosts(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName)

                        'Try 5 time at 5 second intervals
                        Dim maxAttempts As Integer = 0
                        ' There are at most five lookups: this one plus four inside the loop, each
                        ' 5 seconds apart. That is about 25 seconds of blocking Thread.Sleep
                        ' before giving up.
                        Dim registrationSuccess As Boolean = (newSessionHosts IsNot Nothing)
                        Do While newSessionHosts Is Nothing
                            ' Exit happens once four retries have run. maxAttempts only goes up
                            ' after a retry that still finds nothing.
                            If maxAttempts = 4 Then Exit Do
                            System.Threading.Thread.Sleep(5000)
                            newSessionHosts = Await wvdHelper.getSessionHosts(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName)
                            If newSessionHosts IsNot Nothing Then
                                registrationSuccess = True
                                Exit Do
                            End If
                            maxAttempts += 1
                        Loop

                        ' A host that never reappears stops the request before the patch, so the
                        ' user is not changed.
                        If Not registrationSuccess Then
                            Throw New System.Web.Http.HttpResponseException(Request.CreateErrorResponse(System.Net.HttpStatusCode.InternalServerError,
                                                                            "There was an error re-registering the session host."))
                        End If
                    End If

                    'Proceed with the change in user
                    updatedSessionHost = Await wvdHelper.patchRMSessionHostAssignedUser(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName, assignedUser)
                End If

            End If
        Else
            'Session host is up but has no assigned user in the database
            'Perform the patch
            updatedSessionHost = Await wvdHelper.patchRMSessionHostAssignedUser(wvdToken, companyCode, selectedSite, hostPoolName, sessionHostName, assignedUser)

        End If

        ' The result is either the unchanged snapshot (blank to blank, same user, or cleared) or
        ' the helper's patch result (blank to user, or user to another user).
        Return updatedSessionHost
    End Function
End Class
End Namespace
