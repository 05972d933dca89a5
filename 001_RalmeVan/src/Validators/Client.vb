' Static validation helpers for client provisioning. They check whether a company code belongs to
' a partner or distributor, whether a login identifier is well formed and not taken, and whether a
' requested application list is acceptable. They also check that drive letters are allowed and
' distinct, and that group members appear in the supplied users. The database-backed methods each
' open and dispose their own context per call, so no state is shared between calls. The
' String-returning methods use an empty string for success and otherwise return the message of the
' first rule that failed, so the order of checks decides which message a caller sees.
Imports System.ComponentModel.DataAnnotations
Imports Dapper
Imports System.Web.Http.Cors
Imports System.Data.SqlClient
Imports System.Web
Imports System.Text.RegularExpressions
Imports RalmeVan.Users

Namespace Validators
Public Class Client

    ''' <summary>
    ''' Returns True when a client with this code, compared case-insensitively, belongs either to
    ''' reseller partnerId itself or to a reseller whose MasterPartner is partnerId. The deleted
    ''' filter works as follows: with ShowDeleted False both sides of the Or test Deleted = 0; with
    ''' True, rows with Deleted 0 or 1 pass and any other value is still excluded.
    ''' </summary>
    Public Shared Function isValidPartnerCompany(partnerId As Integer, companyCode As String, Optional ShowDeleted As Boolean = False) As Boolean

        ' A zero id is rejected before querying, because t2.MasterPartner = 0 would otherwise
        ' match every client of every reseller that has no master partner.
        If partnerId = 0 Then
            Return False
        End If

        ' IIf returns Object, which is converted to Integer here, giving 1 or 0 for the Deleted
        ' comparison.
        Dim intShowDeleted As Integer = IIf(ShowDeleted, 1, 0)

        Using dbContext As New Data.RalmeVanDbContext

            Dim clients = (From t In dbContext.dradario_ResellerClients.AsNoTracking Join t2 In dbContext.dradario_Reseller.AsNoTracking On t.ResellerID Equals t2.ID
                           Where (t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase) = True And (t.ResellerID = partnerId Or t2.MasterPartner = partnerId)) And (t.Deleted = 0 Or t.Deleted = intShowDeleted))


            ' Count runs the query in the database; only existence matters, so no rows are loaded.
            If clients.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same check as isValidPartnerCompany, but ownership is decided only by the reseller's
    ''' DistributorId, with no master-partner path.
    ''' </summary>
    Public Shared Function isValidDistributorCompany(distributorId As Integer, companyCode As String, Optional ShowDeleted As Boolean = False) As Boolean

        ' A zero id is rejected up front, before any reseller row with DistributorId 0 could
        ' match.
        If distributorId = 0 Then
            Return False
        End If

        Dim intShowDeleted As Integer = IIf(ShowDeleted, 1, 0)

        Using dbContext As New Data.RalmeVanDbContext

            Dim clients = (From t In dbContext.dradario_ResellerClients.AsNoTracking Join t2 In dbContext.dradario_Reseller.AsNoTracking On t.ResellerID Equals t2.ID
                           Where (t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase) = True And t2.DistributorId = distributorId) And (t.Deleted = 0 Or t.Deleted = intShowDeleted))


            If clients.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns an empty string when the identifier is acceptable, otherwise the first error
    ''' message. For a new client, any non-deleted row already using the identifier is a conflict.
    ''' For an existing client, only rows of other company codes count, and even those are tolerated
    ''' when the remote service reports the company as imported and every conflicting row is in the
    ''' same data center.
    ''' </summary>
    Public Shared Function isValidLoginIdentifier(LoginIdentifier As String, companyCode As String, existingClient As Boolean) As String

        If String.IsNullOrWhiteSpace(LoginIdentifier) = True Then
            Return "LoginIdentifier is required."

        End If

        ' Replace removes every "@", not only a leading one, so "@acme", "acme" and "ac@me" all
        ' reduce to "acme" before the checks below.
        If LoginIdentifier.Contains("@") Then
            LoginIdentifier = LoginIdentifier.Replace("@", "")
        End If

        ' The limit applies after stripping, so the stored "@" plus 48 characters is still
        ' accepted.
        If LoginIdentifier.Length > 48 Then
            Return "LoginIdentifier cannot exceed 48 characters."
        End If

        ' The character class admits spaces, so a space passes here and is rejected separately
        ' below with its own message.
        If Regex.IsMatch(LoginIdentifier, "^[ a-zA-Z0-9''-'\._s-]{1,120}$") = False Then
            Return "An invalid character was detected in the Login Identifier."
        End If

        If LoginIdentifier.Contains(" ") Then
            Return "Login identifier cannot contain spaces."
        End If

        ' Stored identifiers carry a leading "@", so the comparison form is rebuilt, e.g. input
        ' "acme" is looked up as "@acme".
        LoginIdentifier = "@" & LoginIdentifier


        Using dbcontext As New Data.RalmeVanDbContext

            If existingClient = False Then

                Dim login = (From t In dbcontext.dradario_ResellerClients Where t.ClientLoginIdentifier.Equals(LoginIdentifier, StringComparison.InvariantCultureIgnoreCase) = True And t.Deleted = 0)

                If login.Count > 0 Then
                    Return "The supplied login identifier is already in use."
                End If

            Else

                ' The client's own row is excluded by code, so re-validating an unchanged
                ' identifier does not conflict with itself.
                Dim login = (From t In dbcontext.dradario_ResellerClients Where t.ClientLoginIdentifier.Equals(LoginIdentifier, StringComparison.InvariantCultureIgnoreCase) = True And
                                 t.Deleted = 0 And t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase) = False)

                If login.Count > 0 Then

                    ' importStatus stays False when the remote lookup throws, and a failed lookup
                    ' therefore ends in "already in use".
                    Dim importStatus As Boolean

                    Try

                        Dim wsAPI = QuadaRixWS.CWManager(companyCode)

                        Try
                            Dim client = wsAPI.GetClientInfo(QuadaRixWS.GetAuthToken(companyCode), companyCode)

                            importStatus = client.Imported
                        Finally
                            ' Finally closes the service client even when GetClientInfo throws;
                            ' the outer Catch then swallows the exception.
                            wsAPI.Close()
                        End Try

                    Catch ex As Exception
                        importStatus = False
                    End Try

                    ' For an imported company, a conflict counts only when some non-deleted row
                    ' with this identifier is in a different data center than the company's. Rows
                    ' in the same data center, including its own, are allowed.
                    If importStatus = True Then

                        Dim dataCenter = Utilities.GetCompanyDataCenter(companyCode)

                        Dim existingLogin = (From t In dbcontext.dradario_ResellerClients Where t.ClientLoginIdentifier.Equals(LoginIdentifier, StringComparison.InvariantCultureIgnoreCase) = True And
                                                 t.Deleted = 0 And t.DataCenter.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase) = False)

                        If existingLogin.Count > 0 Then
                            Return "The supplied login identifier is already in use."
                        End If
                    Else
                        Return "The supplied login identifier is already in use."

                    End If
                End If
            End If

            ' Empty string signals success to the caller.
            Return ""

        End Using

    End Function


    ''' <summary>
    ''' Runs two passes over Applications. The first checks that the group and user names each
    ''' application references exist. The second checks each application against the partner's
    ''' catalogue, sub-partner assignments and the client's installed applications. It returns the
    ''' first error message, or an empty string. When an application needs no version information,
    ''' its Version property is overwritten with "Latest" as a side effect.
    ''' </summary>
    Public Shared Function isValidApplicationList(PartnerId As Integer, CompanyCode As String, Applications As List(Of Clients.NewClientApplication), Optional Users As List(Of NewCloudWorkspaceUser) = Nothing, Optional Groups As List(Of Groups.Group) = Nothing) As String

        ' A missing list is treated as valid and skips all database work.
        If Applications Is Nothing Then
            Return ""

        End If

        Using dbContext As New Data.RalmeVanDbContext

            ' Validate Security Groups
            For Each item In Applications

                If item.Groups IsNot Nothing Then

                    For Each groupName In item.Groups

                        ' Cannot validate group if no list was passed
                        If Groups Is Nothing Then
                            ' Exit For leaves only the inner loop, so group names are not checked
                            ' when no Groups list is passed.
                            Exit For
                        End If

                        Dim grp = Groups.Find(Function(f) f.Name.Equals(groupName, StringComparison.InvariantCultureIgnoreCase))

                        If grp Is Nothing Then
                            Return "An invalid security group was supplied for an application."
                        End If

                    Next


                End If

                If item.Users IsNot Nothing Then

                    For Each userName In item.Users

                        ' A user must appear in the supplied Users list, and when CompanyCode is
                        ' set it must also exist among that client's database users. Failing
                        ' either check marks it invalid; e.g. a name found in the database but
                        ' missing from Users is rejected.
                        Dim userExist As Boolean = True ' check if new user exists

                        ' Cannot validate user if no list was passed
                        If Users Is Nothing Then
                            ' With no Users list the whole inner loop is left, so the database
                            ' lookup below is skipped as well.
                            Exit For
                        End If

                        Dim u = Users.Find(Function(f) f.UserName.Equals(userName, StringComparison.InvariantCultureIgnoreCase) = True)

                        If u Is Nothing Then userExist = False

                        If String.IsNullOrWhiteSpace(CompanyCode) = False Then

                            Dim clientUsers = (From tUser In dbContext.dradario_ClientUsers Join tClient In dbContext.dradario_ResellerClients On tUser.ClientID Equals tClient.ID
                                               Where tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) = True And tUser.UserName.Equals(userName, StringComparison.InvariantCultureIgnoreCase)).ToList

                            ' check if user exist
                            If clientUsers.Count = 0 Then
                                userExist = False
                            End If
                        End If

                        If userExist = False Then
                            Return "An invalid user was supplied for an application."
                        End If

                    Next

                End If

            Next item


            For Each app In Applications

                ' Single throws if PartnerId has no reseller row. The partner row is re-read for
                ' every application in the list.
                Dim resellerApp = (From t In dbContext.dradario_Reseller Where t.ID = PartnerId).Single
                Dim defaultAppList As Boolean = False


                ' set default partner id as the applications reseller id
                Dim resellerId As Integer = 0

                ' Picks whose catalogue to search. ShowDefaultAppList = 1 limits it to global apps
                ' with ResellerID 0. A partner without a master partner uses its own apps. A
                ' sub-partner uses its master's apps and also needs the assignment check below.
                ' For example, partner 7 with MasterPartner 3 searches ResellerID 3 or 0 and sets
                ' defaultAppList.
                If resellerApp.ShowDefaultAppList = 1 Then
                    resellerId = 0

                ElseIf resellerApp.MasterPartner = 0 Then
                    resellerId = PartnerId

                Else
                    resellerId = resellerApp.MasterPartner
                    defaultAppList = True

                End If

                ' verify the application is valid
                Dim resellerApps = (From t In dbContext.dradario_Applications Where t.id = app.ApplicationID And (t.ResellerID = resellerId Or t.ResellerID = 0)).ToList()
                If resellerApps.Count = 0 Then
                    Return "The requested application is not valid."
                End If

                ' check is subpartner has access to a partner the application
                If defaultAppList = True Then

                    Dim application = resellerApps.Single

                    ' Apps not visible to all sub-partners are accepted only when this sub-partner
                    ' has an explicit assignment row for the application.
                    If application.VisibleToAllSubPartners = 0 Then

                        Dim subPartnerApps = (From t In dbContext.SubPartnerAssignedApplications Where t.SubPartnerID = PartnerId And t.ApplicationID = app.ApplicationID).ToList()
                        If subPartnerApps.Count = 0 Then
                            Return "The requested application is not valid."
                        End If

                    End If

                End If

                ' The client id scopes the associated-application lookup to this company's own
                ' installations.
                Dim clientId As Integer = Utilities.GetClientId(CompanyCode)

                Dim clientApp As Data.dradario_Applications = resellerApps.Single

                ' check AssocaitedClient Application if required
                If clientApp.AppMustBeAssociated = 1 Then


                    ' check to see if application association id was passed
                    If app.AssociatedClientApplicationID = 0 Then
                        Return "AssociatedClientApplicationID is required for this application."

                    End If

                    ' The associated entry must be a version row of this same client that has not
                    ' been uninstalled.
                    Dim requestedApps = (From t In dbContext.dradario_ClientApplicationVersions Where (t.id = app.AssociatedClientApplicationID And t.ClientID = clientId And t.ApplicationUnInstalled = 0)).ToList()
                    If requestedApps.Count = 0 Then
                        Return "The value specified for AssociatedClientApplicationID is not valid."
                    End If

                End If

                If String.IsNullOrWhiteSpace(app.AddedBy) = True Then
                    Return "AddedBy is required."
                End If

                ' Single-instance applications are rejected when the client already has a
                ' non-uninstalled version of the same application.
                If clientApp.MultipleVersionsAllowed = 0 Then

                    Dim clientApps = (From t In dbContext.dradario_ClientApplicationVersions Join tClient In dbContext.dradario_ResellerClients On t.ClientID Equals tClient.ID
                                      Where t.ApplicationID = app.ApplicationID And tClient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.ApplicationUnInstalled = 0).ToList()

                    If clientApps.Count > 0 Then
                        Return "This requested application already exist in the clients application list and is not supported for multiple additions."
                    End If

                End If

                ' When version information is required, a version must be given and must not be a
                ' floating keyword. Otherwise the version is forced to "Latest" whatever was
                ' supplied.
                If clientApp.VersionInfoNotRequired = 0 Then

                    ' Validate Version
                    If String.IsNullOrWhiteSpace(app.Version) = True Then
                        Return "Version is required."
                    End If

                    ' IsMatch searches anywhere in the string, so any value containing the word is
                    ' rejected, e.g. "v2-latest" or "Newest build" fails, not only exact keywords.
                    If Regex.IsMatch(Trim(app.Version), "Latest", RegexOptions.IgnoreCase) = True Then
                        Return "Latest is not a valid version."
                    End If

                    If Regex.IsMatch(Trim(app.Version), "Newest", RegexOptions.IgnoreCase) = True Then
                        Return "Newest is not a valid version."
                    End If

                    If Regex.IsMatch(Trim(app.Version), "Current", RegexOptions.IgnoreCase) = True Then
                        Return "Current is not a valid version."
                    End If
                Else
                    ' set default version if none was supplied
                    app.Version = "Latest"
                End If

                ' A license is optional, but when present it needs file content, a file name and a
                ' MIME type.
                If app.License IsNot Nothing Then

                    If app.License.ApplicationLicenseFile.Count = 0 Then
                        Return "ApplicationLicenseFile is missing."
                    End If

                    If String.IsNullOrWhiteSpace(app.License.filename) = True Then
                        Return "filename is required."
                    End If

                    If String.IsNullOrWhiteSpace(app.License.MimeType) = True Then
                        Return "MimeType is required."
                    End If

                End If

                Dim appId = app.ApplicationID

                ' Reads NoUserDesktopIcon for the same application id; the row is known to exist
                ' from the catalogue check above.
                Dim userDesktopIcon = (From t In dbContext.dradario_Applications Where t.id = appId Select t.NoUserDesktopIcon).Single

                ' Applications flagged with no user desktop icon cannot be published as Remote
                ' Apps.
                If app.RemoteAppEnabled = True AndAlso userDesktopIcon = 1 Then
                    Return "This application is currently not supported as a Remote App."

                End If


            Next
        End Using

        Return ""

    End Function

    ''' <summary>
    ''' Each drive letter that is not blank must be a single letter, not C or Y, and different from
    ''' the letters checked before it, compared case-insensitively. Blank or missing letters are
    ''' skipped and never count as duplicates. The FTP error messages reuse the data drive wording.
    ''' </summary>
    Public Shared Function isValidDriveLetters(DataDriveLetter As String, FTPDriveLetter As String, UserHomeDriveLetter As String) As String

        ' Nothing becomes "" so the Equals calls on DataDriveLetter and FTPDriveLetter further
        ' down cannot fail on a missing value.
        If DataDriveLetter Is Nothing Then
            DataDriveLetter = ""
        End If

        If FTPDriveLetter Is Nothing Then
            FTPDriveLetter = ""
        End If

        If UserHomeDriveLetter Is Nothing Then
            UserHomeDriveLetter = ""
        End If

        ' Data Drive
        If String.IsNullOrWhiteSpace(DataDriveLetter) = False Then

            ' The pattern allows several letters, so the length check that follows is what rejects
            ' values such as "DE".
            If Regex.IsMatch(DataDriveLetter, "^[a-zA-Z]+$") = False Then
                Return "An invalid value was passed for data drive letter."
            End If

            If DataDriveLetter.Length > 1 Then
                Return "An invalid value was passed for data drive letter."
            End If

            If DataDriveLetter.Equals("C", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "Data drive letter C is not valid."
            End If

            If DataDriveLetter.Equals("Y", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "Data drive letter Y is not valid."
            End If

        End If

        ' FTP Drive
        If String.IsNullOrWhiteSpace(FTPDriveLetter) = False Then

            If Regex.IsMatch(FTPDriveLetter, "^[a-zA-Z]+$") = False Then
                Return "An invalid value was passed for data drive letter."
            End If

            If FTPDriveLetter.Length > 1 Then
                Return "An invalid value was passed for data drive letter."
            End If

            If FTPDriveLetter.Equals("C", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "FTP drive letter C is not valid."
            End If

            If FTPDriveLetter.Equals("Y", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "FTP drive letter Y is not valid."
            End If

            ' A blank data letter is "" or whitespace and never equals a single letter, so an
            ' omitted data drive cannot trigger this.
            If DataDriveLetter.Equals(FTPDriveLetter, StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "Drive letters must be unique."
            End If

        End If

        ' User Home Drive
        If String.IsNullOrWhiteSpace(UserHomeDriveLetter) = False Then

            If Regex.IsMatch(UserHomeDriveLetter, "^[a-zA-Z]+$") = False Then
                Return "An invalid value was passed for user home drive letter."
            End If

            If UserHomeDriveLetter.Length > 1 Then
                Return "An invalid value was passed for data drive letter."
            End If

            If UserHomeDriveLetter.Equals("C", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "User home drive letter C is not valid."
            End If

            If UserHomeDriveLetter.Equals("Y", StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "User home drive letter Y is not valid."
            End If

            ' The user home letter is compared with both earlier letters, so all three given
            ' letters end up pairwise distinct.
            If DataDriveLetter.Equals(UserHomeDriveLetter, StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "Drive letters must be unique."
            End If

            If FTPDriveLetter.Equals(UserHomeDriveLetter, StringComparison.InvariantCultureIgnoreCase) = True Then
                Return "Drive letters must be unique."
            End If

        End If

        ' Empty string means all supplied drive letters are acceptable.
        Return ""

    End Function

    ''' <summary>
    ''' Checks that every member name of every group matches a UserName in Users, compared
    ''' case-insensitively. Users must not be Nothing whenever any group has members, because Find
    ''' is called on it directly.
    ''' </summary>
    Public Shared Function isValidNewClientGroupList(Groups As List(Of Groups.Group), Users As List(Of RalmeVan.Users.NewCloudWorkspaceUser)) As String

        If Groups Is Nothing Then
            Return ""
        End If

        For Each grp In Groups

            ' Check if security group contains users
            If grp.Members IsNot Nothing Then

                For Each user In grp.Members

                    If Users.Find(Function(f) f.UserName.Equals(user.Name, StringComparison.InvariantCultureIgnoreCase) = True) Is Nothing Then
                        Return "An invalid member was supplied for group."
                    End If

                Next

            End If

        Next

        Return ""

    End Function

    ''' <summary>
    ''' Same membership check as the overload above, for lists of newUser rather than
    ''' NewCloudWorkspaceUser.
    ''' </summary>
    Public Shared Function isValidNewClientGroupList(Groups As List(Of Groups.Group), Users As List(Of RalmeVan.Users.newUser)) As String

        If Groups Is Nothing Then
            Return ""
        End If

        For Each grp In Groups

            ' Check if security group contains users
            If grp.Members IsNot Nothing Then

                For Each user In grp.Members

                    If Users.Find(Function(f) f.UserName.Equals(user.Name, StringComparison.InvariantCultureIgnoreCase) = True) Is Nothing Then
                        Return "An invalid member was supplied for group."
                    End If

                Next

            End If

        Next

        Return ""

    End Function

End Class
End Namespace
