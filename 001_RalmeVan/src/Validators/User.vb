' Validates users for partner operations: whether a username belongs to a partner's client users
' or API users, whether a client user is active, and whether a batch of new users may be created.
' The two isValidUserList overloads first call isValidUserQTY to check the user counts. They then
' load the company's existing usernames once and check each submitted user in turn. Validation
' results are strings: an empty string means valid, and any other value is the first failure
' found. The class has no fields, and each method that reaches the database creates and disposes
' its own RalmeVanDbContext.
Imports RalmeVan.Users
Imports System.Text.RegularExpressions
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Validators
Public Class User

    ''' <summary>
    ''' True when a client user matching username (case-insensitive) belongs to a client whose
    ''' reseller is partnerId, or whose reseller's MasterPartner is partnerId. A master partner can
    ''' therefore validate users of its sub-resellers. A partnerId of 0 is rejected before any query
    ''' runs.
    ''' </summary>
    Public Shared Function isValidPartnerUser(ByVal partnerId as int32, ByVal username as string) As Boolean

        'Return False when invalid
        If partnerId = 0 Then Return False

        Using db = new RalmeVan.Data.RalmeVanDbContext
            Dim users = From t In db.dradario_ClientUsers
                        Join t2 In db.dradario_ResellerClients On t2.ID Equals t.ClientID
                        Join t3 In db.dradario_Reseller On t3.ID Equals t2.ResellerID
                        Where ((t.UserName.Equals(username, StringComparison.InvariantCultureIgnoreCase)) _
                                And ((t2.ResellerID = partnerId) Or (t3.MasterPartner = partnerId)))

            ' Count runs the joined query on the database. One match is enough, and several
            ' matches also give True.
            If users.Count > 0 Then
                Return True
            Else
                Return False
            End If

        End Using

    End Function

    ''' <summary>
    ''' Resolves username to an ASP.NET Identity user and then looks for an APIUsers row that links
    ''' that user's Id to partnerId, either directly or through the reseller's MasterPartner. Unlike
    ''' isValidPartnerUser, a partnerId of 0 is not rejected early.
    ''' </summary>
    Public Shared Function isValidPartnerAPIUser(ByVal partnerId as int32, ByVal username as string) As Boolean

        Using db = new RalmeVan.Data.RalmeVanDbContext
            Using IdentityDB = New IdentityDbContext
            ' The Identity store uses its own IdentityDbContext, separate from the application
            ' context. All three nested Using blocks dispose their objects on every return path.
            Using manager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(IdentityDB))

            Dim ApplicationUser = manager.FindByName(username)
            ' An unknown Identity user returns False without querying APIUsers.
            If ApplicationUser Is Nothing Then Return False

            Dim users = From t In db.APIUsers
                        Join tPartner In db.dradario_Reseller On tPartner.ID Equals t.PartnerID
                        Where ((tPartner.ID = partnerId) Or (tPartner.MasterPartner = partnerId)) _
                          And (t.UserId = ApplicationUser.Id)

            If users.Count > 0 Then
                Return True
            Else
                Return False
            End If

            End Using
            End Using

        End Using

    End Function

    ''' <summary>
    ''' True only when a client user matches username (case-insensitive), has Deleted = 0 and has
    ''' AccountCreated = 1. The check is not limited to any partner or company.
    ''' </summary>
    Public Shared Function isUserActive(ByVal username as String) As Boolean
        Using db = New RalmeVan.Data.RalmeVanDbContext
            Dim users = From t In db.dradario_ClientUsers
                        Where (t.UserName.Equals(username, StringComparison.InvariantCultureIgnoreCase)) _
                            And (t.Deleted = 0) And (t.AccountCreated = 1)

            If users.Count > 0 Then
                Return True
            End If

        End Using

        Return False

    End Function

    ''' <summary>
    ''' A Nothing list is treated as nothing to validate and returns "". The checks run in order and
    ''' stop at the first failure. A blank LastName on a caller's object is overwritten with "", so
    ''' this method changes its input.
    ''' </summary>
    Public Shared Function isValidUserList(ByVal PartnerId as Int32, ByVal dataCenterCode as string, ByVal CompanyCode as string, ByVal Users As List(Of NewCloudWorkspaceUser), ByVal NewClient as boolean) as string

        If Users Is Nothing Then Return ""

        ' The quantity check runs before any per-user check, so a quota failure is reported even
        ' if user data is also invalid.
        Dim validUserQty as string = User.isValidUserQTY(PartnerId, dataCenterCode, CompanyCode, Users.Count, NewClient)
        If Not String.IsNullOrWhiteSpace(validUserQty) Then Return validUserQty

        'Check for duplicates and missing data
        Using db = New RalmeVan.Data.RalmeVanDbContext

            Dim Query_ClientUsers = From t in db.dradario_ClientUsers.AsNoTracking
                                    Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                    Where tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)

            ' ToList loads the company's existing IDs and usernames once, so the prefix loop below
            ' does not query again for each user.
            Dim List_ClientUsers = (From All In Query_ClientUsers Select All.t.ID, All.t.UserName).ToList 

            For Each User As NewCloudWorkspaceUser In Users
                If String.IsNullOrWhiteSpace(User.CreatedBy) Then Return "CreatedBy is required."
                If String.IsNullOrWhiteSpace(User.FirstName) Then Return "User FirstName is required."
                If String.IsNullOrWhiteSpace(User.UserName) Then Return "User UserName is required."
                ' Setting LastName to "" lets the Trim and Length calls below run on it without a
                ' null value.
                If String.IsNullOrWhiteSpace(User.LastName) Then User.LastName = ""

                ' FindAll includes the current user, so a count above 1 means another entry
                ' matches. For example, "Ann Lee" and "ann lee" give a count of 2 and are
                ' rejected.
                If Users.FindAll(Function(x) String.Equals(x.FirstName, User.FirstName, StringComparison.InvariantCultureIgnoreCase) And String.Equals(x.LastName, User.LastName, StringComparison.InvariantCultureIgnoreCase)).Count > 1 Then Return "Duplicate First/Last names found in users."
                If Users.FindAll(Function(x) String.Equals(x.UserName, User.UserName, StringComparison.InvariantCultureIgnoreCase)).Count > 1 Then Return "Duplicate username found in users."

                ' Trimmed values are checked against CompanyCode through Utilities, while the
                ' in-batch checks above compare the untrimmed values.
                If Utilities.UsernameExist(User.UserName.Trim, CompanyCode) Then Return "User already exist."
                If Utilities.UserFirstLastNameExist(User.FirstName.Trim, User.LastName.Trim, CompanyCode) Then Return "Duplicate First/Last names found in users."

                ' The pattern allows 1 to 40 characters from its class, and that class includes a
                ' literal space.
                If Not Regex.IsMatch(User.UserName, "^[ a-zA-Z0-9''-'\._s-]{1,40}$") Then Return "An invalid character was detected in the Username: " & User.UserName
                ' The regex lets spaces through, so they are rejected here with their own message.
                If User.UserName.Contains(" ") Then Return "UserName cannot contain spaces."
                If User.UserName.Length > 256 Then Return "User Name length cannot exceed 256 characters."
                If User.FirstName.Length > 60 Then Return "First Name length cannot exceed 60 characters."
                If User.LastName.Length > 60 Then Return "Last Name length cannot exceed 60 characters."

                'only allow 15 characters in the username prefix
                If User.UserName.Length > 15 Then
                    ' Only existing company users are compared here, not other entries in the
                    ' batch. The new username is compared as a whole, while existing names are cut
                    ' at "@".
                    For Each UserCheck in List_ClientUsers

                        Dim PreFix_username as String = UserCheck.Username.Split("@").First
                        ' Existing prefixes of 15 characters or fewer are never compared. For
                        ' example, new "jonathansmithson1" and existing "jonathansmithsonX@corp"
                        ' share "jonathansmithso", so the new username is rejected.
                        If PreFix_username.Length > 15 Then
                            If PreFix_username.Substring(0, 15).Equals(User.UserName.Substring(0, 15), StringComparison.InvariantCultureIgnoreCase) Then Return "The first 15 characters of the username must be unique."
                        End If

                    Next
                End If

                ' A power user must name a template that exists for the data center and one of
                ' that template's storage types. Both are matched case-insensitively.
                If User.PowerUser = True Then
                    If String.IsNullOrWhiteSpace(User.PowerUserTemplate) Then Return "PowerUserTemplate is required when PowerUser=True."
                    If String.IsNullOrWhiteSpace(User.PowerUserTemplateStorageType) Then Return "PowerUserTemplateStorageType is required when PowerUser=True."

                    ' Templates are fetched again for each power user in the list.
                    Dim templates As List(Of Hypervisors.Template) = Hypervisor.GetTemplates(dataCenterCode)
                    Dim template As Hypervisors.Template = templates.Find(Function(x) x.Name.Equals(User.PowerUserTemplate, StringComparison.InvariantCultureIgnoreCase))
                    If template Is Nothing Then Return "The supplied PowerUserTemplate is not valid."
                    If Not template.StorageTypes.Contains(User.PowerUserTemplateStorageType, StringComparer.InvariantCultureIgnoreCase) Then Return "The supplied PowerUserTemplateStorageType is not valid."
                End If

            Next

        End Using

        Return ""

    End Function

    ''' <summary>
    ''' Same flow as the NewCloudWorkspaceUser overload, without the power-user checks. Here the
    ''' existing-record checks run before the in-batch username duplicate check, so when both would
    ''' fail, a different message is returned.
    ''' </summary>
    Public Shared Function isValidUserList(partnerId as int32, byval dataCenterCode as string, byval CompanyCode as string, byval Users as list(Of newUser), byval NewClient as boolean) as string

        If Users Is Nothing Then Return ""

        Dim validUserQty as string = User.isValidUserQTY(partnerId, dataCenterCode, CompanyCode, Users.Count, NewClient)
        If Not String.IsNullOrWhiteSpace(validUserQty) Then Return validUserQty

        'Check for duplicates and missing data
        Using db = new RalmeVan.Data.RalmeVanDbContext

            Dim Query_ClientUsers = From t in db.dradario_ClientUsers.AsNoTracking
                                    Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                    Where tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)

            Dim List_ClientUsers = (From All In Query_ClientUsers Select All.t.ID, All.t.UserName).ToList 

            For Each User As newUser in Users
                If String.IsNullOrWhiteSpace(User.CreatedBy) Then Return "CreatedBy is required."
                If String.IsNullOrWhiteSpace(User.FirstName) Then Return "User FirstName is required."
                If String.IsNullOrWhiteSpace(User.UserName) Then Return "User UserName is required."
                If String.IsNullOrWhiteSpace(User.LastName) Then User.LastName = ""

                If Users.FindAll(Function(x) String.Equals(x.FirstName, User.FirstName, StringComparison.InvariantCultureIgnoreCase) And String.Equals(x.LastName, User.LastName, StringComparison.InvariantCultureIgnoreCase)).Count > 1 Then Return "Duplicate First/Last names found in users."
                If Utilities.UsernameExist(User.UserName.Trim, CompanyCode) Then Return "User already exist."
                If Utilities.UserFirstLastNameExist(User.FirstName.Trim, User.LastName.Trim, CompanyCode) Then Return "Duplicate First/Last names found in users."
                If Users.FindAll(Function(x) String.Equals(x.UserName, User.UserName, StringComparison.InvariantCultureIgnoreCase)).Count > 1 Then Return "Duplicate UserName found in users."
                If Not Regex.IsMatch(User.UserName, "^[ a-zA-Z0-9''-'\._s-]{1,40}$") Then Return "An invalid character was detected in the Username: " & User.UserName
                If User.UserName.Contains(" ") Then Return "User Name cannot contain spaces."
                If User.UserName.Length > 256 Then Return "User Name length cannot exceed 256 characters."
                If User.FirstName.Length > 60 Then Return "First Name length cannot exceed 60 characters."
                If User.LastName.Length > 60 Then Return "Last Name length cannot exceed 60 characters."

                'only allow 15 characters in the username prefix
                If User.UserName.Length > 15 Then
                    ' Same prefix rule as in the other overload: only the first 15 characters of
                    ' each compared name count.
                    For Each UserCheck in List_ClientUsers

                        Dim PreFix_username as String = UserCheck.Username.Split("@").First
                        If PreFix_username.Length > 15 Then
                            If PreFix_username.Substring(0, 15).Equals(User.UserName.Substring(0, 15), StringComparison.InvariantCultureIgnoreCase) Then Return "The first 15 characters of the username must be unique."
                        End If

                    Next
                End If

            Next

        End Using

        Return ""

    End Function

    ''' <summary>
    ''' Returns "" when the counts are acceptable, otherwise a message. The minimum from the
    ''' partner's NewCWMinimumUsers applies whether or not newClient is set. Single needs exactly
    ''' one reseller row for partnerId, and an exception propagates otherwise.
    ''' </summary>
    Public Shared Function isValidUserQTY(partnerId as int32, byval dataCenterCode as string, byVal companyCode as string, byval newUserQTY as int32, byval newClient as boolean) as string

        Dim maxUserQty as Nullable(of int32) = Nothing

        Using db = new RalmeVan.Data.RalmeVanDbContext

            'Find the minimum number of users that should be created (new subscriptions only - activations Not...)
            Dim minUserQty as Nullable(of int32) = (From t In db.dradario_Reseller.AsNoTracking Where t.ID = partnerId Select t.NewCWMinimumUsers).Single
            ' Counts non-deleted users of the company. For example, 3 existing plus 2 new gives 5,
            ' and with a minimum of 6 the result is "A minimum of 6 users must be created."
            Dim clientUserQty as int32 = (From t In db.dradario_ClientUsers.AsNoTracking
                                          Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                          Where tClient.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
                                          Select t.ID).Count
            clientUserQty += newUserQTY

            'Check for a minimum number of users
            If minUserQty.HasValue AndAlso (clientUserQty < minUserQty) Then Return "A minimum of " & minUserQty.ToString & " users must be created."

            maxUserQty = Nothing

            'Look for a marketplace subscription
            Dim DataCenterId As Int32 = RalmeVan.Helpers.DataCenter.GetDataCenterId(dataCenterCode)
            ' The first subscription for the data center that is not unsubscribed decides the
            ' path. With none, the regular-customer limit applies instead.
            Dim marketplace = db.MarketplaceSubscriptions.AsNoTracking.Where(Function(t) ((t.DataCenterId = DataCenterId) And (t.Unsubscribed = false))).FirstOrDefault()
            If marketplace IsNot Nothing Then

                'Reject creating new companies/users if subscription is suspended
                If marketplace.Suspended = True Then
                    ' A suspended subscription blocks creation whatever the counts are.
                    Return String.Format("Your Azure Marketplace subscription {0} is currently suspended, new users cannot be created at this time.", marketplace.CurrentPlan)
                End If

                'Customer with Azure marketplace subscription
                maxUserQty = CInt(marketplace.CurrentQuantity)

                'The subscription quota covers all active users in the data center
                Dim dataCenterUserQty as int32 = (From t In db.dradario_ClientUsers.AsNoTracking
                                                  Join tClient In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals tClient.ID
                                                  Where tClient.DataCenter.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
                                                  Select t.ID).Count
                ' With a marketplace subscription, the total replaces the company count, so the
                ' limit covers every non-deleted user in the data center. For example, a quantity
                ' of 50 with 48 users and 3 new gives 51, which is rejected.
                clientUserQty = dataCenterUserQty + newUserQTY

            Else

                'customer is regular customer
                If Not newClient Then
                    ' Only existing clients get a company maximum. A new client without a
                    ' marketplace subscription has no upper limit.
                    maxUserQty = (From t In db.dradario_ResellerClients.AsNoTracking
                                  Where t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase)
                                  Select t.MaxUserQuota).FirstOrDefault()
                End If

            End If

            'Check the company quota first, then check the Partners quota
            If maxUserQty.HasValue then
                ' Reaching the maximum exactly is allowed. With a maximum of 10, a total of 10
                ' passes and 11 fails.
                If clientUserQty > maxUserQty then Return "A maximum of " & maxUserQty.ToString & " users has been reached."
            End If

        End Using

        ' The empty string tells both isValidUserList overloads to continue to the per-user
        ' checks.
        Return ""

    End Function

End Class
End Namespace
