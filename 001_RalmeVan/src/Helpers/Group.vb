Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports RalmeVan.Models.CWAzureRM

Namespace Helpers
    Public Class Group
        ''' <summary>
        ''' With applicationEnabled True, every listed member is granted the application. With
        ''' False, a member loses it only if no other group linked to the same application lists
        ''' them.
        ''' </summary>
        Public Shared Sub ConfigureAppGroupMembers(PartnerId As Integer, CompanyCode As String, [Group] As String, ClientApplicationId As Integer, groupMembers As List(Of String), applicationEnabled As Boolean, UpdatedBy As String)
            Using db As New Data.RalmeVanDbContext
                '------------------------
                'Shared Utilities and Functions
                '------------------------
                'These generic functions are shared in the Utilities class

                For Each member As String In groupMembers
                    'If Application is enabled we want to add Group Members if not already in group
                    If applicationEnabled Then
                        ' The grant is posted for every member. There is no check against current
                        ' access here.
                        Utilities.PostUserApplication(PartnerId, member, ClientApplicationId, True, UpdatedBy)
                    Else
                        'Application is being disabled
                        Dim dbClientApplicationSecurityGroup As List(Of Data.ClientApplicationSecurityGroup) = db.ClientApplicationSecurityGroups.Where(Function(t) t.ClientApplicationId = ClientApplicationId AndAlso Not (t.Name.Equals([Group], StringComparison.InvariantCultureIgnoreCase))).ToList
                        'if the count is 0 then the user is not still a member of a group with this application so it needs to be removed, otherwise do nothing
                        If dbClientApplicationSecurityGroup.Count = 0 Then
                            ' No other group holds this application, so each member loses it
                            ' without any membership lookup.
                            Utilities.PostUserApplication(PartnerId, member, ClientApplicationId, False, UpdatedBy)
                        Else
                            ' Group names are matched ignoring case. The member keeps the
                            ' application if any one of the other groups lists them.
                            Dim hasApplicationInGroup As Boolean = False
                            For Each appInGroup As Data.ClientApplicationSecurityGroup In dbClientApplicationSecurityGroup
                                Dim ExistingMembers As List(Of String) = Utilities.GetGroupMembers(CompanyCode, appInGroup.Name)
                                If ExistingMembers.Contains(member, StringComparer.InvariantCultureIgnoreCase) Then
                                    hasApplicationInGroup = True
                                End If
                            Next
                            'if not in any other group with this application, remove the application
                            If Not hasApplicationInGroup Then
                                Utilities.PostUserApplication(PartnerId, member, ClientApplicationId, False, UpdatedBy)
                            End If
                        End If
                    End If
                Next

            End Using
        End Sub

        ''' <summary>
        ''' Syncs the applications linked to one group with its new member list. For example, if
        ''' current members are a and b and the new list is b and c, then c is granted every linked
        ''' application, and a loses each one unless another group holding it still lists a. b is
        ''' untouched.
        ''' </summary>
        Public Shared Sub ConfigureAppGroupMembers(PartnerId As Integer, CompanyCode As String, group As String, NewGroupMembers As QuadaRix.ArrayOfString)
            Using db As New Data.RalmeVanDbContext
                Dim ClientId As Integer = Utilities.GetClientId(CompanyCode)
                Dim dbClientApplicationSecurityGroups As List(Of Data.ClientApplicationSecurityGroup) = db.ClientApplicationSecurityGroups.Where(Function(t) t.Name.Equals(group, StringComparison.InvariantCultureIgnoreCase) AndAlso t.ClientId = ClientId).ToList
                'if group doesn't exist in db do nothing, more then likely security group doesn't ave an applicaiton security group defined yet.
                If dbClientApplicationSecurityGroups.Count = 0 Then Exit Sub
                ' Read once, and reused as the before-change list for every linked application
                ' below.
                Dim existingmember As List(Of String) = Utilities.GetGroupMembers(CompanyCode, group)
                'loop through applications to update all members per application
                For Each appGroup As Data.ClientApplicationSecurityGroup In dbClientApplicationSecurityGroups
                    For Each member As String In NewGroupMembers
                        'if user is not a current user of applicaiton add them
                        If existingmember.Find(Function(x) x.Equals(member, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
                            ' Members already in the group are skipped, so only newly added
                            ' members get a grant per application.
                            Utilities.PostUserApplication(PartnerId, member, appGroup.ClientApplicationId, True, "GroupMemberUpdate")
                        End If
                    Next

                    'Removal situaiton
                    'for each application that is getting members removed check and see if they are in a othe group with that application
                    'if not in otehr group, method strips out user's application, if in a group with that application do nothing
                    Dim dbClientApplicationSecurityGroupsNotInGroup As List(Of Data.ClientApplicationSecurityGroup) = db.ClientApplicationSecurityGroups.Where(Function(t) t.ClientApplicationId = appGroup.ClientApplicationId AndAlso Not (t.Name.Equals(group, StringComparison.InvariantCultureIgnoreCase))).ToList
                    'members that were removed from the group
                    For Each user As String In existingmember
                        ' Find returns Nothing when the existing member is absent from the new
                        ' list, which marks them as removed.
                        If NewGroupMembers.Find(Function(x) x.Equals(user, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
                            'if application is disabled for all groups
                            'check if member is part of any other group with the application assigned to it
                            If dbClientApplicationSecurityGroupsNotInGroup.Count = 0 Then
                                ' No other group is linked to this application, so the removed
                                ' member loses it outright.
                                Utilities.PostUserApplication(PartnerId, user, appGroup.ClientApplicationId, False, "GroupMemberUpdate")
                            Else
                                'App is not disabled for all groups
                                'check if user is in other groups aka disabled for this group but enabled everywhere else
                                Dim hasApplicationInGroup As Boolean = False
                                ' The directory is queried once per other linked group, for each
                                ' removed member.
                                For Each appInGroup As Data.ClientApplicationSecurityGroup In dbClientApplicationSecurityGroupsNotInGroup
                                    Dim ExistingMembers As List(Of String) = Utilities.GetGroupMembers(CompanyCode, appInGroup.Name)
                                    If ExistingMembers.Contains(user, StringComparer.InvariantCultureIgnoreCase) Then
                                        hasApplicationInGroup = True
                                    End If
                                Next
                                'if not in any group with this applications groups aka disabled for all groups, remove the application
                                If Not hasApplicationInGroup Then
                                    Utilities.PostUserApplication(PartnerId, user, appGroup.ClientApplicationId, False, "GroupMemberUpdate")
                                End If
                            End If
                        End If
                    Next

                Next

            End Using

        End Sub

        ''' <summary>
        ''' True when the client has at least one application security group row with this name,
        ''' ignoring case, whatever the application.
        ''' </summary>
        Public Shared Function isApplicationEnabledGroup(CompanyCode As String, [Group] As String) As Boolean
            Using db As New Data.RalmeVanDbContext
                'Find all application groups with this Group Name for the client
                Dim ClientId As Integer = Utilities.GetClientId(CompanyCode)
                Dim dbClientApplicationSecurityGroups = db.ClientApplicationSecurityGroups.Where(Function(t) t.Name.Equals([Group], StringComparison.InvariantCultureIgnoreCase) AndAlso t.ClientId = ClientId).ToList
                If dbClientApplicationSecurityGroups.Count = 0 Then
                    'If no groups exist with that application enabled all members are set to disabled.
                    Return False
                Else
                    'if there is a group with the application then all groups with this specific application will have all their members enabled.
                    Return True
                End If
            End Using
        End Function

        ''' <summary>
        ''' Lists every directory group for the company, with its members and all installed
        ''' applications flagged as enabled or not. Directory types other than the two handled give
        ''' an empty list.
        ''' </summary>
        Public Shared Async Function GetGroups(CompanyCode As String) As Task(Of List(Of Groups.Group))
            Dim CompanyDirectoryType As DataCenter.DirectoryType = DataCenter.GetDirectoryType(Utilities.GetCompanyDataCenter(CompanyCode))
            Dim GroupAndMembers As New Dictionary(Of String, List(Of String))
            Dim ClientId As Integer = Utilities.GetClientId(CompanyCode)
            Select Case CompanyDirectoryType
                Case DataCenter.DirectoryType.ActiveDirectory
                    Dim client As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
                    Dim CraftWorkGroups() As QuadaRix.SecurityGroup
                    Try
                        Dim CraftWorkToken = QuadaRixWS.GetAuthToken(CompanyCode)
                        ' Without a token the company gets an empty list rather than an error.
                        If String.IsNullOrWhiteSpace(CraftWorkToken) Then Return New List(Of Groups.Group)
                        CraftWorkGroups = client.ListSecurityGroups(CraftWorkToken, CompanyCode)
                    Finally
                        QuadaRixWS.CloseClient(client)
                    End Try
                    For Each craftworkgroup As QuadaRix.SecurityGroup In CraftWorkGroups
                        ' Dictionary.Add throws if the service returns the same group name twice.
                        ' Keys are compared case-sensitively.
                        GroupAndMembers.Add(craftworkgroup.Name, craftworkgroup.Members)
                    Next
                Case DataCenter.DirectoryType.AADDS
                    Dim atoken As New AzureAuthenticate
                    Dim tokenaad As String = atoken.getAccessToken(AzureAuthenticate.AzureScope.Graph, Utilities.GetCompanyDataCenter(CompanyCode))
                    Dim azurerm As New AzureRM
                    Dim Groups = Await azurerm.GetGroups(tokenaad)
                    Using db As New Data.RalmeVanDbContext
                        'Used to check all users added exist in db, if not it will not be added (includes maintenance accounts, etc) 
                        Dim dbUsers As List(Of String) = db.dradario_ClientUsers.AsNoTracking.Where(Function(t) t.ClientID = ClientId AndAlso t.Deleted = 0).Select(Function(t) t.UserName).ToList()
                        For Each azureGroup As Models.CWAzureRM.Group In Groups
                            ' One Graph call per group.
                            Dim Members As List(Of Models.CWAzureRM.GroupMember) = Await azurerm.GetGroupMembers(tokenaad, azureGroup.id)
                            Dim MembersUserName As New List(Of String)
                            For Each groupMember As Models.CWAzureRM.GroupMember In Members
                                ' Members with a blank userPrincipalName are skipped.
                                If Not String.IsNullOrWhiteSpace(groupMember.userPrincipalName) Then
                                    ' The stored name is trimmed before the case-insensitive
                                    ' match, but the principal name is not.
                                    If dbUsers.Find(Function(f) f.Trim.Equals(groupMember.userPrincipalName, StringComparison.InvariantCultureIgnoreCase)) IsNot Nothing Then
                                        MembersUserName.Add(groupMember.userPrincipalName)
                                    End If
                                End If
                            Next
                            ' Groups sharing a display name keep only the first one seen.
                            If Not GroupAndMembers.ContainsKey(azureGroup.displayName) Then
                                GroupAndMembers.Add(azureGroup.displayName, MembersUserName)
                            End If
                        Next
                    End Using
            End Select

            'Get all existing Groups for Client
            Dim CraftWorkGroupMembers As New List(Of Groups.Group)
            Using db As New Data.RalmeVanDbContext
                'Get Client Application Versions with their application information 
                Dim dbApplicationVersions = From tClientApp In db.dradario_ClientApplicationVersions.AsNoTracking
                                            Join tApp In db.dradario_Applications.AsNoTracking On tClientApp.ApplicationID Equals tApp.id
                                            Where tClientApp.ClientID = ClientId And tClientApp.ApplicationUnInstalled = 0
                                            Select tClientApp, tApp
                'Get all Client Application Groups
                Dim dbClientApplicationGroups As List(Of Data.ClientApplicationSecurityGroup) = db.ClientApplicationSecurityGroups.AsNoTracking.Where(Function(t) t.ClientId = ClientId).ToList
                For Each Entity As KeyValuePair(Of String, List(Of String)) In GroupAndMembers
                    Dim Group As New Groups.Group
                    Group.Name = Entity.Key
                    Group.Members = New List(Of Groups.Member)
                    Group.AssignedApplications = New List(Of Groups.GroupApplication)

                    ' The join query is not materialized, so it runs against the database again
                    ' for each group. Only applications not marked uninstalled appear.
                    For Each dbApplicationVersion In dbApplicationVersions
                        Dim GroupApp As New Groups.GroupApplication
                        GroupApp.ClientApplicationId = dbApplicationVersion.tClientApp.id
                        GroupApp.Name = dbApplicationVersion.tApp.Application
                        GroupApp.Version = dbApplicationVersion.tClientApp.ApplicationVersion
                        ' Enabled when a link row exists for this group name, ignoring case, and
                        ' this client application id. Every installed application is listed,
                        ' enabled or not.
                        If dbClientApplicationGroups.Find(Function(t) t.Name.Equals(Group.Name, StringComparison.InvariantCultureIgnoreCase) And t.ClientApplicationId = dbApplicationVersion.tClientApp.id) IsNot Nothing Then
                            GroupApp.Enabled = True
                        Else
                            GroupApp.Enabled = False
                        End If
                        Group.AssignedApplications.Add(GroupApp)
                    Next

                    For Each Member As String In Entity.Value
                        Dim GroupMember As New Groups.Member
                        GroupMember.Name = Member
                        Group.Members.Add(GroupMember)
                    Next
                    CraftWorkGroupMembers.Add(Group)
                Next
            End Using

            Return CraftWorkGroupMembers
        End Function
    End Class
End Namespace
