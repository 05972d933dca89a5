' Shared helpers that save pending client groups and their members to the database, fetch group
' members from a QuadaRix SOAP service, and map client usernames to IDs and back. PostGroups and
' PostCWGroups make one PendingClientGroup row per named group, then one PendingClientGroupMember
' row per member that matches a user or another group in the input. GetGroupMembers and
' GetGroupMembersDetailed open a client for the company, get an auth token, fetch member names and
' close the client in a Finally block. The detailed version also looks up each name in the client
' user tables to decide local drive access.
Imports RalmeVan.QuadaRix
Imports RalmeVan.Users
Imports RalmeVan.Groups
Imports System.Data.Entity
Imports System.Runtime.CompilerServices

Partial Public Class Utilities
    Public Shared Sub PostGroups(ClientId As Integer, CompanyCode As String, Groups As List(Of Group), Users As List(Of newUser))

        Using db As New RalmeVan.Data.RalmeVanDbContext
            ' The retrying execution strategy refuses transactions that the code opens itself.
            RalmeVanDbConfiguration.SuspendExecutionStrategy = True
            Try
            Using tx = db.Database.BeginTransaction()
            If Groups IsNot Nothing Then
                For Each group In Groups
                    ' Groups with a blank name are skipped, and so are their members.
                    If String.IsNullOrWhiteSpace(group.Name) Then Continue For
                    Dim newGroup = New RalmeVan.Data.PendingClientGroup()
                    newGroup.ClientId = ClientId
                    ' The company code is prefixed, so company "ABC" and group "Sales" give the
                    ' row name "ABC Sales".
                    newGroup.Name = CompanyCode & " " & group.Name
                    db.PendingClientGroups.Add(newGroup)
                    ' Saving here makes Entity Framework fill in PendingClientGroupId, which every
                    ' member row below uses as its foreign key. All saves share one transaction,
                    ' so a failure partway keeps none of the groups and members saved before it.
                    db.SaveChanges()
                    If group.Members IsNot Nothing Then
                        For Each member In group.Members
                            If String.IsNullOrWhiteSpace(member.Name) Then Continue For
                            ' A member is kept only if its name matches a username in Users or a
                            ' group name in Groups; any other name is dropped without error.
                            If Users.Find(Function(x) x.Username = member.Name) Is Nothing And Groups.Find(Function(x) x.Name = member.Name) Is Nothing Then Continue For
                            Dim mem = New RalmeVan.Data.PendingClientGroupMember
                            ' A user match is checked first, so a name that is both a user and a
                            ' group is stored as a user: the name plus the company's login
                            ' identifier.
                            If Users.Find(Function(x) x.Username = member.Name) IsNot Nothing Then
                                mem.Member = member.Name & GetClientLoginIdentifier(CompanyCode)
                            Else
                                ' A nested group gets the same "code name" form that was saved as
                                ' that group's row name.
                                mem.Member = CompanyCode & " " & member.Name
                            End If
                            ' This is the key that the SaveChanges call above filled in.
                            mem.PendingClientGroupId = newGroup.PendingClientGroupId
                            db.PendingClientGroupMembers.Add(mem)
                            db.SaveChanges()
                        Next
                    End If
                Next
            End If
            ' Commit is reached only when every save succeeded, and a transaction disposed without
            ' a commit is rolled back.
            tx.Commit()
            End Using
            Finally
                ' Resetting the flag in Finally turns the retrying strategy back on even when a
                ' save throws.
                RalmeVanDbConfiguration.SuspendExecutionStrategy = False
            End Try
        End Using
    End Sub


    Public Shared Sub PostCWGroups(ClientId As Integer, CompanyCode As String, Groups As List(Of Group), Users As List(Of NewCloudWorkspaceUser))

        ' When Groups is Nothing, nothing is written and no context is opened.
        If Groups IsNot Nothing Then
            Using db As New RalmeVan.Data.RalmeVanDbContext
                For Each group In Groups
                    If String.IsNullOrWhiteSpace(group.Name) Then Continue For
                    Dim newGroup = New RalmeVan.Data.PendingClientGroup()
                    newGroup.ClientId = ClientId
                    newGroup.Name = CompanyCode & " " & group.Name
                    db.PendingClientGroups.Add(newGroup)
                    ' No transaction is opened here, so each SaveChanges stands alone and a
                    ' failure keeps the groups and members saved before it.
                    db.SaveChanges()
                    If group.Members IsNot Nothing Then
                        For Each member In group.Members
                            If String.IsNullOrWhiteSpace(member.Name) Then Continue For
                            If Users.Find(Function(x) x.Username = member.Name) Is Nothing And Groups.Find(Function(x) x.Name = member.Name) Is Nothing Then Continue For
                            Dim mem = New RalmeVan.Data.PendingClientGroupMember
                            If Users.Find(Function(x) x.Username = member.Name) IsNot Nothing Then
                                mem.Member = member.Name & GetClientLoginIdentifier(CompanyCode)
                            Else
                                mem.Member = CompanyCode & " " & member.Name
                            End If
                            mem.PendingClientGroupId = newGroup.PendingClientGroupId
                            db.PendingClientGroupMembers.Add(mem)
                            db.SaveChanges
                        Next
                    End If
                Next
            End Using
        End If
    End Sub


    Public Shared Function GetGroupMembers(CompanyCode As String, [Group] As String) As List(Of String)
        ' The client is created before Try, so the Finally below runs only once the client exists.
        Dim CWM As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
        Try
        Dim authToken As String
        authToken = QuadaRixWS.GetAuthToken(CompanyCode)
        'Get Group Members
        If Not String.IsNullOrWhiteSpace(authToken) Then
            Dim groups As New List(Of SecurityGroupValidator)
            Dim curGroup As SecurityGroupValidator = New SecurityGroupValidator
            curGroup.companyCode = CompanyCode.ToLower
            curGroup.Name = [Group]
            groups.Add(curGroup)
            ' The names returned for the group become the result in the order the service gives
            ' them.
            Dim aos As ArrayOfString = CWM.GetSecurityGroups(authToken, CompanyCode, [Group])
            CWM.Close()
            Return aos.ToList
        End If
        Return New List(Of String)
        Finally
            QuadaRixWS.CloseClient(CWM)
        End Try
    End Function

    Public Shared Function GetGroupMembersDetailed(CompanyCode As String, [Group] As String) As List(Of MemberDetailed)
        Dim CWM As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
        Try
        Dim authToken As String
        ' The token is not checked here and is passed to the service as it is.
        authToken = QuadaRixWS.GetAuthToken(CompanyCode)
        Dim groups As New List(Of SecurityGroupValidator)
        Dim curGroup As SecurityGroupValidator = New SecurityGroupValidator
        curGroup.companyCode = CompanyCode.ToLower
        curGroup.Name = [Group]
        groups.Add(curGroup)
        Dim aos As ArrayOfString = CWM.GetSecurityGroups(authToken, CompanyCode, [Group])
        CWM.Close()
        Dim result As New List(Of MemberDetailed)
        Using db As New RalmeVan.Data.RalmeVanDbContext
            For Each grp As String In aos
                Dim resItem As New MemberDetailed
                resItem.Name = grp
                ' Single needs exactly one active user with this name in the company, compared
                ' case-insensitively; zero matches or several matches throw.
                Dim dradarioUser = (From t In db.dradario_ClientUsers.AsNoTracking
                                 Join tClient In db.dradario_ResellerClients.AsNoTracking
                                 On t.ClientID Equals tClient.ID
                                 Where t.UserName.Equals(grp, StringComparison.InvariantCultureIgnoreCase) _
                                    And t.Deleted = 0 _
                                    And tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Single
                ' A value set on the user overrides the client setting; when it is empty,
                ' DisableLocalDriveAccess = 1 gives False and any other value gives True.
                If dradarioUser.t.LocalDriveAccessEnabled IsNot Nothing Then
                    resItem.LocalDriveAccessEnabled = dradarioUser.t.LocalDriveAccessEnabled
                Else
                    If dradarioUser.tClient.DisableLocalDriveAccess = 1 Then
                        resItem.LocalDriveAccessEnabled = False
                    Else
                        resItem.LocalDriveAccessEnabled = True
                    End If
                End If
                result.Add(resItem)
            Next
        End Using
        Return result
        Finally
            QuadaRixWS.CloseClient(CWM)
        End Try
    End Function

    Public Shared Function GetUserId(username As String) As Integer
        Using db As New RalmeVan.Data.RalmeVanDbContext
            ' The match ignores case and spans every non-deleted client, so the same username
            ' under two active clients makes Single throw.
            Dim user = (From t In db.dradario_ClientUsers.AsNoTracking
                    Join tClient In db.dradario_ResellerClients.AsNoTracking
                    On t.ClientID Equals tClient.ID
                Where t.UserName.Equals(username, StringComparison.InvariantCultureIgnoreCase) _
                        And t.Deleted = 0 _
                        And tClient.Deleted = 0
                    Select t.ID)
            ' Count and Single each run the query; 0 is returned when there is no match.
            If user.Count > 0 Then
                Return user.Single
            End If
        End Using
        Return 0
    End Function

    Public Shared Function GetUserName(UserId As Integer) As String
        Using db As New RalmeVan.Data.RalmeVanDbContext
            ' Unlike GetUserId, the owning client's Deleted flag is not checked here.
            Dim user = (From t In db.dradario_ClientUsers.AsNoTracking
                           Where t.ID = UserId _
                           And t.Deleted = 0
                        Select t.UserName)
            If user.Count > 0 Then
                Return user.Single
            End If
        End Using
        ' An ID with no active user gives an empty string.
        Return ""
    End Function


End Class
