' Validates whether an application service belongs to a partner, and whether lists of users or
' groups may be added to an application service. Ownership is decided by a single count query. The
' two list validators walk their entries in order and return the first failure as a message
' string, or an empty string when every entry passes. They combine checks from the User and Client
' validators with a lookup of each entry's company client row. The group validator also collects
' the groups that are still eligible and sends them to a remote security-group check in one batch
' after the loop.
Imports System.Data.Entity
Imports RalmeVan.Data
Imports RalmeVan.ApplicationServices
Namespace Validators
Public Class ApplicationService

#Region "GETS"

    '''<summary>
    ''' Checks whether an application service is owned by partner 
    ''' </summary>
    ''' <param name="partnerId">ID of the partner playing be seen as the owner of the application</param>
    ''' <param name="ApplicationServiceCode">Application service to be checked</param>
    Public Shared Function isValidPartnerApplicationService(ByVal partnerId As Integer, ByVal ApplicationServiceCode As String) As Boolean


        ' A partner id of zero is rejected without touching the database.
        If partnerId = 0 Then
            Return False
        Else

            Using DBContext As New RalmeVanDbContext

                ' The reseller join lets a master partner own its sub-partners' services: a
                ' service whose partnerId is reseller 7, with MasterPartner 3, matches for
                ' partnerId 7 or 3 but not 5. Deleted services never match, and the code is
                ' compared ignoring case.
                Dim tQuery = (From t In DBContext.ApplicationServices.AsNoTracking
                              Join t2 In DBContext.dradario_Reseller.AsNoTracking On t.partnerId Equals t2.ID
                              Where (t.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase) And (t.partnerId = partnerId Or t2.MasterPartner = partnerId) And t.Deleted = False)).Count

                If tQuery > 0 Then
                    Return True
                Else
                    Return False
                End If

            End Using
        End If

    End Function
#End Region

#Region "CHECKS"

    '''<summary>
    ''' Checks whether the application users to be added are valid for that application service
    ''' </summary>
    ''' <param name="PartnerId">Partner to whom the user belongs to </param>
    ''' <param name="Users">List of application service users</param>
    ''' <param name="ApplicationServiceCode">Application service to be used for the check</param>
    Public Shared Function isValidApplicationServiceUserList(ByVal PartnerId As Integer, ByVal Users As List(Of NewAppServiceUser), ByVal ApplicationServiceCode As String, ByVal DataCenter As String) As String

        ' A Nothing list passes; an empty list also falls through to the empty-string result.
        If Users Is Nothing Then Return ""

        For Each t In Users

            ' The checks run in a fixed order, so the message returned is the first rule the first
            ' failing entry breaks.
            If String.IsNullOrWhiteSpace(t.CompanyCode) Then Return "User CompanyCode is required for application service user."

            If String.IsNullOrWhiteSpace(t.UserName) Then Return "UserName is required for application service user."

            ' FindAll also matches the entry itself, so a count above one means another entry
            ' shares the same user name and company code ignoring case. For example, "Bob"/"ACME"
            ' and "bob"/"acme" give a count of 2.
            If Users.FindAll(Function(f) String.Equals(f.UserName, t.UserName, StringComparison.InvariantCultureIgnoreCase) And (String.Equals(f.CompanyCode, t.CompanyCode, StringComparison.InvariantCultureIgnoreCase))).Count > 1 Then Return "Duplicate users detected."

            If Not User.isValidPartnerUser(PartnerId, t.UserName) Then Return t.UserName & " Is not a valid user account for application service."

            If Not Validators.User.isValidPartnerUser(PartnerId, t.UserName) Then Return t.UserName & " Is not a valid user account for application service."

            If Not Validators.User.isUserActive(t.UserName) Then Return t.UserName & " has not yet been created."

            If Not Client.isValidPartnerCompany(PartnerId, t.CompanyCode, False) Then Return "An invalid company was supplied for application service user " & t.UserName & "."

            'V5.4
            Using DBContext As New RalmeVanDbContext
                ' No client row for the company code returns a message; several raise an
                ' exception instead of a message.
                Dim item = (From t2 In DBContext.dradario_ResellerClients Where t2.ClientCode.Equals(t.CompanyCode, StringComparison.InvariantCultureIgnoreCase)).SingleOrDefault

                If item Is Nothing Then Return "An invalid company was supplied for application service user " & t.UserName & "."

                ' A client row with NewClientType 1 blocks the user, and the message ties this
                ' state to Cloud Workspace services being added.
                If item.NewClientType = 1 Then
                    Return "The users (" & t.UserName & ") company is currently adding Cloud Workspace services and cannot yet be added to the application service."
                End If
                ' The company's data center must match the requested one, ignoring case.
                If item.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase) = False Then Return "The user " & t.UserName & " does not belong to data center " & DataCenter & "."

                ' Check if user is already a member of that application service
                If Not String.IsNullOrWhiteSpace(ApplicationServiceCode) Then

                    ' The membership check runs only when a service code is given. It resolves the
                    ' user's id and counts existing rows linking that id to the service with that
                    ' code.
                    Dim xUser = Utilities.GetUserId(t.UserName)

                    Dim tQuery = (From db In DBContext.ApplicationServiceUsers
                                  Join tAppService In DBContext.ApplicationServices On db.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                  Where (tAppService.ApplicationServiceCode.Equals(ApplicationServiceCode) And db.UserId = xUser)).Count

                    If tQuery > 0 Then
                        Return "User " & t.UserName & " is already a member of the application service."
                    End If

                End If

            End Using

        Next

        ' An empty string signals that every user passed.
        Return ""

    End Function

    '''<summary>
    ''' Checks whether the application service groups to be added are valid for that application service
    ''' </summary>
    ''' <param name="PartnerId">Partner to whom the user belongs to </param>
    ''' <param name="ApplicationServiceCode">Application service to be used for the check</param>
    ''' <param name="Groups">List of application service groups</param>
    Public Shared Function isValidApplicationServiceGroupList(ByVal PartnerId As Integer, ByVal ApplicationServiceCode As String, ByVal Groups As List(Of NewAppServiceGroup), ByVal DataCenter As String) As String

        ' A Nothing list passes; an empty list also ends with an empty string.
        If Groups Is Nothing Then Return ""

        ' Groups that pass the local checks are queued here for one remote validation after the
        ' loop.
        Dim Checks As New List(Of QuadaRix.SecurityGroupValidator)

        For Each t In Groups

            If String.IsNullOrWhiteSpace(t.CompanyCode) Then Return "Group CompanyCode is required for application service group."

            If String.IsNullOrWhiteSpace(t.GroupName) Then Return "GroupName is required for application service group."

            ' This duplicate test works like the user one: the count includes the entry itself, so
            ' more than one means a repeat of name and company, ignoring case.
            If Groups.FindAll(Function(f) String.Equals(f.GroupName, t.GroupName, StringComparison.InvariantCultureIgnoreCase) And String.Equals(f.CompanyCode, t.CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Count > 1 Then Return "Duplicate groups detected."

            If Not Client.isValidPartnerCompany(PartnerId, t.CompanyCode, False) Then Return "An invalid security group was supplied for application service."

            'V5.4
            Using DBContext As New RalmeVanDbContext
                ' Single throws when the company has no client row or more than one. The user
                ' validator returns a message when no row is found.
                Dim item = (From t2 In DBContext.dradario_ResellerClients Where t2.ClientCode.Equals(t.CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Single

                If item.NewClientType = 1 Then Return "The groups (" & t.GroupName & ") company is currently adding Cloud Workspace services and cannot yet be added to the application service."

                If item.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase) = False Then Return "The group " & t.GroupName & " does not belong to data center " & DataCenter & "."

                ' Check if group is already a member of that application service
                If Not String.IsNullOrWhiteSpace(ApplicationServiceCode) Then

                    ' Existing membership is matched on service code, group name and company code,
                    ' with names and codes compared ignoring case.
                    Dim tQuery = (From db In DBContext.ApplicationServiceGroups
                                  Join tAppService In DBContext.ApplicationServices On db.ApplicationServiceId Equals tAppService.ApplicationServiceId
                                  Where tAppService.ApplicationServiceCode.Equals(ApplicationServiceCode) And db.GroupName.Equals(t.GroupName, StringComparison.CurrentCultureIgnoreCase) And db.CompanyCode.Equals(t.CompanyCode, StringComparison.CurrentCultureIgnoreCase)).Count

                    If tQuery > 0 Then
                        Return "Group " & t.GroupName & " is already a member of the application service."
                    End If


                    ' Only groups with a non-blank service code that are not already members reach
                    ' the queue. Their company code is sent lowercased.
                    Dim SecurityCheck = New QuadaRix.SecurityGroupValidator
                    SecurityCheck.Name = t.GroupName
                    SecurityCheck.companyCode = t.CompanyCode.ToLower
                    Checks.Add(SecurityCheck)
                End If
            End Using


        Next

        ' When the service code is blank, nothing is queued and the remote check is skipped.
        If Checks.Count > 0 Then
            ' The service code selects both the web service client and its auth token.
            Dim wsSecurityGroups = QuadaRixWS.CWManager(ApplicationServiceCode)
            Dim auth = QuadaRixWS.GetAuthToken(ApplicationServiceCode)
            Try
                If wsSecurityGroups.isValidSecurityGroups(auth, Checks.ToArray) = False Then Return "An invalid security group was supplied for application service."
            Finally
                ' Finally closes the client whether the call returns false, returns true or
                ' throws.
                wsSecurityGroups.Close()
            End Try
        End If

        ' An empty string means local checks and any remote check all passed.
        Return ""

    End Function

#End Region

End Class
End Namespace
