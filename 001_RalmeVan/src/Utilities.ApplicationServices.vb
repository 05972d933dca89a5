' Provisioning helpers on the shared Utilities class. They copy a provisioning collection's
' applications onto a client and grant them to that client's users, reset an application service's
' default provisioning statuses, and look up a service's id or data center by code. They also
' queue pending service memberships for a new client and ask a remote SOAP service for security
' group member counts. Each method opens and disposes its own RalmeVanDbContext, so calls share no
' state. Inside PostCollectionApplicationsToClient, ids saved in the first stage are read by later
' stages, so its stage order matters.
Imports RalmeVan.Data
Imports System.Web.Http
Imports RalmeVan.Models
Imports System.Web
Imports RalmeVan.UserSessions
Imports RalmeVan.SQL
Imports RalmeVan.Clients
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure
Imports RalmeVan.ApplicationServices
Imports System.Web.Http.Filters
Imports System.Net.Http.Formatting
Imports System.Linq.Dynamic
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Mail
Imports System.ServiceModel
Imports Twilio
Imports System.Web.Mvc
Imports System.Web.ModelBinding

Partial Public Class Utilities
    ''' <summary>
    ''' Works in three stages on one context: insert a client application row per collection
    ''' application, re-apply associations, then add a user application row for each non-deleted
    ''' user of the client paired with each application. For example, 3 applications and 4 users
    ''' give 3 client application rows and 12 user application rows.
    ''' </summary>
    Public Shared Sub PostCollectionApplicationsToClient(ProvisioningCollectionId As Int32, PartnerId As Int32, ClientId As Int32)
        Using dbContext As New Data.RalmeVanDbContext
            ' The later loops read ClientApplicationId values written onto these same objects in
            ' the first loop.
            Dim CollectionApplications = ProvisioningCollection.GetApplications(ProvisioningCollectionId)

            For Each Application In CollectionApplications
                Dim cav = New Data.dradario_ClientApplicationVersions
                cav.AddedDateTime = Date.UtcNow
                cav.ApplicationAddedBy = "Template Application"
                cav.ApplicationID = Application.ApplicationID
                cav.ApplicationVersion = Application.ApplicationVersion
                cav.ApplicationUnInstalled = 0
                cav.AssociatedClientAppID = Application.AssociatedApplicationID
                cav.ClientID = ClientId
                cav.EnableDisableRemoteApp = False
                cav.IconOrFolderPath = Application.IconOrFolderPath
                cav.InstallationStatus = "Installed"
                cav.InstalledBy = "Provisioning Template"
                cav.InstalledDateTime = Date.UtcNow
                cav.RemoteAppConfigurationUpdated = False
                cav.RemoteAppEnabled = False
                ' Subscribed is stored inverted: Subscription True gives 0, and anything else
                ' gives 1. IIf evaluates both branches and returns Object, which is converted on
                ' assignment.
                cav.Subscribed = IIf(Application.Subscription = True, 0, 1)
                dbContext.dradario_ClientApplicationVersions.Add(cav)
                ' Saving inside the loop makes the database assign cav.id before it is read on the
                ' next line. This costs one round trip per application.
                dbContext.SaveChanges()

                'Here we set the clientApplicationId which is set when we call savechanges. 
                Application.ClientApplicationId = cav.id
            Next

            For Each Application In CollectionApplications
                ' Entries with an AssociatedApplicationID of 0 are skipped and keep the value set
                ' at insert time.
                If Not Application.AssociatedApplicationID = 0 Then
                    ' The row is found by the id saved for it above, so exactly one row matches
                    ' even when the collection lists the same application twice or the client
                    ' already had it.
                    dbContext.dradario_ClientApplicationVersions.Where(Function(t) t.id = Application.ClientApplicationId).Single.AssociatedClientAppID = Application.AssociatedApplicationID
                End If
            Next

            ' Commits the association updates before any user rows are built.
            dbContext.SaveChanges()

            ' The join keeps only users whose ClientID has a matching reseller client row. Deleted
            ' = 0 drops removed users. Each result is an anonymous pair, so the user is reached as
            ' user.t below.
            Dim users = (From t In dbContext.dradario_ClientUsers
                  Join tClient In dbContext.dradario_ResellerClients On t.ClientID Equals tClient.ID
                  Where t.Deleted = 0 And t.ClientID = ClientId).ToList

            For Each user In users
                For Each application In CollectionApplications

                    Dim cua As New Data.dradario_ClientUserApplications
                    cua.AddedOrRemoved = 0
                    cua.ApplicationID = application.ApplicationID
                    ' Links the user row to the client application row created in the first stage.
                    ' This is why that stage had to save each row before moving on.
                    cua.ClientApplicationID = application.ClientApplicationId
                    cua.ClientID = ClientId
                    cua.IsOnDesktop = 0
                    cua.Updated = 0
                    cua.UserID = user.t.ID
                    cua.BradeZavisionFailed = 0
                    cua.InstalledOnDedicatedUserServer = 0
                    dbContext.dradario_ClientUserApplications.Add(cua)

                Next
            Next

            ' All user application rows are saved in one call. If it fails, the client application
            ' rows committed earlier stay in the database.
            dbContext.SaveChanges()
        End Using
    End Sub
    ''' <summary>
    ''' Replaces every status row for the service with Pending rows for action ids 1 through 8
    ''' except 7. That gives seven rows (1, 2, 3, 4, 5, 6, 8), so repeated calls leave the same
    ''' seven rows.
    ''' </summary>
    Public Shared Sub InsertDefaultProvisioningStatuses(ApplicationServiceId As Integer)
        Using dbContext As New Data.RalmeVanDbContext
            dbContext.ApplicationServiceProvisioningStatuses.RemoveRange(dbContext.ApplicationServiceProvisioningStatuses.Where(Function(t) t.ApplicationServiceId = ApplicationServiceId).ToList)
            ' The delete is committed on its own, so a failure before the final save leaves the
            ' service with no status rows.
            dbContext.SaveChanges()

            For status = 1 To 8
                If Not status = 7 Then
                    Dim newApplicationServiceProvisioningStatus As New Data.ApplicationServiceProvisioningStatus
                    newApplicationServiceProvisioningStatus.ApplicationServiceId = ApplicationServiceId
                    newApplicationServiceProvisioningStatus.ProvisioningStatusActionId = status
                    newApplicationServiceProvisioningStatus.Status = "Pending"
                    dbContext.ApplicationServiceProvisioningStatuses.Add(newApplicationServiceProvisioningStatus)
                End If
            Next

            dbContext.SaveChanges()
        End Using
    End Sub

    ''' <summary>
    ''' Single throws if no service matches the code, or if more than one does. AsNoTracking fits
    ''' here because the result is only read.
    ''' </summary>
    Public Shared Function GetApplicationServiceId(applicationServiceCode As String) As Integer
        Using dbContext As New Data.RalmeVanDbContext
            Dim applicationServiceId As Integer = (From t In dbContext.ApplicationServices.AsNoTracking
                           Where t.ApplicationServiceCode.Equals(applicationServiceCode, StringComparison.InvariantCultureIgnoreCase)
                           Select ServiceId = t.ApplicationServiceId).Single
            Return applicationServiceId
        End Using
    End Function
    ''' <summary>
    ''' Follows the same matching rules as GetApplicationServiceId. The returned DataCenter is the
    ''' value the GetGroupsMemberCounts overloads expect.
    ''' </summary>
    Public Shared Function GetApplicationServiceDataCenter(applicationServiceCode As String) As String
        Using dbContext As New Data.RalmeVanDbContext
            Dim applicationServiceDataCenter As String = (From t In dbContext.ApplicationServices.AsNoTracking
                         Where t.ApplicationServiceCode.Equals(applicationServiceCode, StringComparison.InvariantCultureIgnoreCase)
                         Select t.DataCenter).Single
            Return applicationServiceDataCenter
        End Using
    End Function

    ''' <summary>
    ''' A Nothing list returns without writing anything. For each service, one pending row is saved
    ''' with the lowercased code, followed by one member row per group name and per user name. For
    ''' example, a service with 2 groups and 3 users writes 6 rows.
    ''' </summary>
    Public Shared Sub PostNewClientAppServices(ClientId As Int32, CompanyCode As String, ApplicationServices As List(Of Clients.ApplicationService))
        If ApplicationServices Is Nothing Then
            Exit Sub
        End If
        Using dbContext As New Data.RalmeVanDbContext
            For Each ApplicationService In ApplicationServices
                Dim pendingClientAppService As New PendingClientApplicationService
                pendingClientAppService.ClientId = ClientId
                pendingClientAppService.ApplicationServiceCode = ApplicationService.ApplicationServiceCode.ToLower
                dbContext.PendingClientApplicationServices.Add(pendingClientAppService)
                ' Saving here gives the pending row its generated id, which the member rows below
                ' use as their foreign key.
                dbContext.SaveChanges()

                Dim pendingClientAppServiceId As Integer = pendingClientAppService.PendingClientApplicationServiceId

                ' Group names and user names share the same Member column and are stored as given.
                ' Only the company code is lowercased.
                For Each group In ApplicationService.Groups
                    Dim pendingClientAppServiceMember As New PendingClientApplicationServiceMember
                    pendingClientAppServiceMember.CompanyCode = CompanyCode.ToLower
                    pendingClientAppServiceMember.Member = group.GroupName
                    pendingClientAppServiceMember.PendingClientApplicationServiceId = pendingClientAppServiceId
                    dbContext.PendingClientApplicationServiceMembers.Add(pendingClientAppServiceMember)
                    dbContext.SaveChanges()
                Next


                For Each groupMember In ApplicationService.Users
                    Dim pendingClientAppServiceMember As New PendingClientApplicationServiceMember
                    pendingClientAppServiceMember.CompanyCode = CompanyCode.ToLower
                    pendingClientAppServiceMember.Member = groupMember.UserName
                    pendingClientAppServiceMember.PendingClientApplicationServiceId = pendingClientAppServiceId
                    dbContext.PendingClientApplicationServiceMembers.Add(pendingClientAppServiceMember)
                    dbContext.SaveChanges()
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Builds one request item per group, using its company code and name, and sends them in a
    ''' single call to the remote service for the given data center. It returns the service's array,
    ''' or Nothing on any exception, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function GetGroupsMemberCounts(dataCenter As String, applicationServiceGroups As IQueryable(Of Data.ApplicationServiceGroup)) As QuadaRix.SecurityGroupsMemberCount()
        Dim quadaRixSecurityGroups As New List(Of QuadaRix.SecurityGroupsMemberCount)

        ' Enumerating the IQueryable runs its query against its source at this point.
        For Each applicationServiceGroup In applicationServiceGroups
            Dim cwmXGroup As New QuadaRix.SecurityGroupsMemberCount
            cwmXGroup.CompanyCode = applicationServiceGroup.CompanyCode
            cwmXGroup.Name = applicationServiceGroup.GroupName
            quadaRixSecurityGroups.Add(cwmXGroup)
        Next

        Dim QuadaRixSoapClient As QuadaRix.QuadaRixSoapClient = Nothing
        Try
            ' Both the SOAP client and the auth token are chosen by the dataCenter value.
            QuadaRixSoapClient = QuadaRixWS.CWManager2(dataCenter)
            Dim ret As QuadaRix.SecurityGroupsMemberCount() = QuadaRixSoapClient.GetSecurityGroupsMemberCount(QuadaRixWS.GetAuthToken2(dataCenter), quadaRixSecurityGroups.ToArray)
            ' The channel is closed only after the result has been received.
            QuadaRixSoapClient.Close()
            Return ret
        Catch ex As Exception
            ' Abort is used instead of Close because a faulted WCF channel cannot be closed
            ' gracefully. The Nothing check covers a failure inside CWManager2 itself.
            If QuadaRixSoapClient IsNot Nothing Then QuadaRixSoapClient.Abort()
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same request, remote call and Nothing-on-failure behaviour as the IQueryable overload, for
    ''' an in-memory ICollection of groups.
    ''' </summary>
    Public Shared Function GetGroupsMemberCounts(dataCenter As String, applicationServiceGroups As ICollection(Of Data.ApplicationServiceGroup)) As QuadaRix.SecurityGroupsMemberCount()
        Dim quadaRixSecurityGroups As New List(Of QuadaRix.SecurityGroupsMemberCount)

        For Each applicationServiceGroup In applicationServiceGroups
            Dim cwmXGroup As New QuadaRix.SecurityGroupsMemberCount
            cwmXGroup.CompanyCode = applicationServiceGroup.CompanyCode
            cwmXGroup.Name = applicationServiceGroup.GroupName
            quadaRixSecurityGroups.Add(cwmXGroup)
        Next

        Dim QuadaRixSoapClient As QuadaRix.QuadaRixSoapClient = Nothing
        Try
            QuadaRixSoapClient = QuadaRixWS.CWManager2(dataCenter)
            Dim ret As QuadaRix.SecurityGroupsMemberCount() = QuadaRixSoapClient.GetSecurityGroupsMemberCount(QuadaRixWS.GetAuthToken2(dataCenter), quadaRixSecurityGroups.ToArray)
            QuadaRixSoapClient.Close()
            Return ret
        Catch ex As Exception
            If QuadaRixSoapClient IsNot Nothing Then QuadaRixSoapClient.Abort()
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same request and failure handling again, taking the AppServiceGroup list type used by
    ''' ApplicationServices.
    ''' </summary>
    Public Shared Function GetGroupsMemberCounts(dataCenter As String, applicationServiceGroups As List(Of ApplicationServices.AppServiceGroup)) As QuadaRix.SecurityGroupsMemberCount()
        Dim quadaRixSecurityGroups As New List(Of QuadaRix.SecurityGroupsMemberCount)

        For Each applicationServiceGroup In applicationServiceGroups
            Dim cwmXGroup As New QuadaRix.SecurityGroupsMemberCount
            cwmXGroup.CompanyCode = applicationServiceGroup.CompanyCode
            cwmXGroup.Name = applicationServiceGroup.GroupName
            quadaRixSecurityGroups.Add(cwmXGroup)
        Next

        Dim QuadaRixSoapClient As QuadaRix.QuadaRixSoapClient = Nothing
        Try
            QuadaRixSoapClient = QuadaRixWS.CWManager2(dataCenter)
            Dim ret As QuadaRix.SecurityGroupsMemberCount() = QuadaRixSoapClient.GetSecurityGroupsMemberCount(QuadaRixWS.GetAuthToken2(dataCenter), quadaRixSecurityGroups.ToArray)
            QuadaRixSoapClient.Close()
            Return ret
        Catch ex As Exception
            ' Any exception, including a failed token lookup, ends here and yields Nothing.
            If QuadaRixSoapClient IsNot Nothing Then QuadaRixSoapClient.Abort()
            Return Nothing
        End Try

    End Function


End Class
