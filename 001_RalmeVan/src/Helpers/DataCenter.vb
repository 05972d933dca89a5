' Builds read-only data center views from the database and carries out the full removal of a data
' center. GetDataCenter and GetDataCenterDetail share one pattern: load the data center row, count
' live workspaces, copy the row's fields, let a suspended marketplace subscription override the
' status, then use isDataCenterOnline to decide whether to ask the live data center for its
' hypervisor. When that hypervisor is blank in the row, they write it back. The small lookups each
' open their own context and match the data center code ignoring case. DeleteDataCenter
' soft-deletes clients, users and application services, then removes the dependent rows and the
' data center itself before logging the activity.
Imports System.Data.Entity
Namespace Helpers
Public Class DataCenter
    ''' <summary>
    ''' Unknown is returned by GetDirectoryType only when no data center row matches the code.
    ''' </summary>
    Enum DirectoryType
        AADDS
        ActiveDirectory
        Unknown
    End Enum
    ''' <summary>
    ''' Returns Nothing when the deployed API version is below 5.0. Single throws when no row, or
    ''' more than one row, matches the code, so callers must pass an existing code.
    ''' </summary>
    Shared Function GetDataCenter(DataCenterCode As String) As Models.DataCenters.DataCenter
        Using db As New Data.RalmeVanDbContext
            '**Get the DataCenter Record
            Dim DataCenter = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Single
            '**if datacenter version is less than required version then we will return null on output 
            If DataCenter.DeployedQuadaRixAPIVersion IsNot Nothing Then
                ' Version.Parse throws on a malformed version string. Example: "4.9" compares
                ' below 5.0, so Nothing is returned. "5.0.3" compares above 5.0, because the
                ' two-part 5.0 has no build number and any build sorts after it.
                Dim VersionCompare = Version.Parse(DataCenter.DeployedQuadaRixAPIVersion)
                If VersionCompare.CompareTo(New Version(5, 0)) < 0 Then
                    Return Nothing
                End If
            End If
            '** Generate the DataCenter Model
            Dim DataCenterModel As New Models.DataCenters.DataCenter
            '** count the number of workspaces that are currently using this datacenter
            DataCenterModel.ActiveWorkspaces = (From f In db.dradario_ResellerClients.AsNoTracking
                                                Where f.Deleted = 0 And f.AccountCreated = 1 And (f.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)) = True).Count
            ' The workspace count above covers only clients that are not deleted and whose account
            ' has been created. Clients still being set up are not counted.
            DataCenterModel.CRAUserGroup = DataCenter.CRAUserGroup
            DataCenterModel.CloudInsightsTenantId = DataCenter.CloudInsightsTenantId
            ' The code is lowercased here, so later calls that use DataCenterModel.DataCenterCode
            ' pass the lowercase form.
            DataCenterModel.DataCenterCode = DataCenter.DataCenterCode.ToLower
            DataCenterModel.Description = DataCenter.Location
            ' GetDirectoryType runs its own query. AADDS is chosen when the row has an AzureAD
            ' tenant id. Unknown has no branch, so DirectoryType stays unset in that case.
            Select Case GetDirectoryType(DataCenterCode)
                Case DirectoryType.AADDS
                    DataCenterModel.DirectoryType = "AADDS"
                Case DirectoryType.ActiveDirectory
                    DataCenterModel.DirectoryType = "ActiveDirectory"
            End Select
            DataCenterModel.FTPServerAddress = DataCenter.FTPServerAddress
            DataCenterModel.ResourceAllocationType = DataCenter.ResourceAllocationType
            DataCenterModel.h5Gateway = DataCenter.h5PortalGatewayAddress
            DataCenterModel.Domain = DataCenter.Domain
            ' The T in the format string is written literally, giving an ISO-like timestamp
            ' without a zone suffix. A null heartbeat leaves the field unset.
            If DataCenter.HeartBeatTimeUTC.HasValue Then DataCenterModel.HeartBeatTimeUTC = DataCenter.HeartBeatTimeUTC.GetValueOrDefault.ToString("yyyy-MM-ddTHH:mm:ss")
            DataCenterModel.rdpSecureGateway = DataCenter.SecureGatewayAddress
            ' A blank or whitespace status is reported as "Available". A suspended subscription
            ' below can still replace it.
            If String.IsNullOrWhiteSpace(DataCenter.Status) Then DataCenterModel.Status = "Available" Else DataCenterModel.Status = DataCenter.Status
            DataCenterModel.StatusDetail = DataCenter.StatusDetail
            ' Only the first subscription row for this data center id is looked at, and the query
            ' gives no order.
            Dim SubscriptionRec = (From t In db.MarketplaceSubscriptions.AsNoTracking Where t.DataCenterId = DataCenter.DataCenterId).FirstOrDefault
            If SubscriptionRec IsNot Nothing Then
                ' A suspension overrides both Status and StatusDetail, including any status stored
                ' on the data center row.
                If SubscriptionRec.Suspended = True Then
                    DataCenterModel.Status = "Suspended"
                    Dim AzureMarketplace As New Marketplace.Azure
                    DataCenterModel.StatusDetail = AzureMarketplace.getSuspendedStatusDetail(DataCenter.DataCenterId)
                End If
            End If
            DataCenterModel.Hypervisor = DataCenter.HyperVisor
            ' A null PAMClientAuthRequired is treated as False.
            DataCenterModel.PAMClientAuthorization = CBool(If(DataCenter.PAMClientAuthRequired, False))
            If DataCenter.DeployedQuadaRixAPIVersion IsNot Nothing Then
                Dim DeployedVersion As New Version(DataCenter.DeployedQuadaRixAPIVersion)
                DataCenterModel.Version = New Version(DeployedVersion.Major, DeployedVersion.Minor).ToString
            End If
            '** Check online state
            If isDataCenterOnline(DataCenterCode) Then
                DataCenterModel.Online = True
                ' The live data center is queried only when the stored hypervisor is blank, so
                ' this extra round trip happens once per data center until a value is saved.
                If String.IsNullOrWhiteSpace(DataCenter.HyperVisor) Then
                    Try
                        Dim DCDetail = Utilities.GetDataCenterDetails(DataCenterModel.DataCenterCode)
                        DataCenterModel.Hypervisor = DCDetail.Hypervisor
                        ' The row was read with AsNoTracking, so it must be attached before the
                        ' change. Attaching first lets the context see HyperVisor as the only
                        ' modified column when SaveChanges runs.
                        db.dradario_DataCenters.Attach(DataCenter)
                        DataCenter.HyperVisor = DCDetail.Hypervisor
                        ' A failure in the lookup or the save is swallowed. The model keeps
                        ' whatever Hypervisor it already had and is still returned.
                        db.SaveChanges()
                    Catch ex As Exception

                    End Try
                End If
            Else
                DataCenterModel.Online = False
            End If
            Return DataCenterModel
        End Using
    End Function
    ''' <summary>
    ''' Unlike GetDataCenter, this applies no minimum API version and returns Nothing for an unknown
    ''' code instead of throwing. It also adds the time zone reported by the live data center.
    ''' </summary>
    Shared Function GetDataCenterDetail(DataCenterCode As String) As Models.DataCenters.DataCenterDetail
        Using db As New Data.RalmeVanDbContext
            '**Get the DataCenter Record
            Dim DataCenter = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            If DataCenter Is Nothing Then Return Nothing
            '** Generate the DataCenterDetail Model
            Dim DataCenterModel As New Models.DataCenters.DataCenterDetail
            '** count the number of workspaces that are currently using this datacenter
            DataCenterModel.ActiveWorkspaces = (From f In db.dradario_ResellerClients.AsNoTracking
                                                Where f.Deleted = 0 And f.AccountCreated = 1 And (f.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)) = True).Count
            ' The field copying, status override and version trimming below match GetDataCenter
            ' step for step. A change to one usually needs the same change in the other.
            DataCenterModel.CRAUserGroup = DataCenter.CRAUserGroup
            DataCenterModel.DataCenterCode = DataCenter.DataCenterCode.ToLower
            DataCenterModel.Description = DataCenter.Location
            ' Directory type follows the same rule as in GetDataCenter: a tenant id means AADDS.
            ' For Unknown, no value is set.
            Select Case GetDirectoryType(DataCenterCode)
                Case DirectoryType.AADDS
                    DataCenterModel.DirectoryType = "AADDS"
                Case DirectoryType.ActiveDirectory
                    DataCenterModel.DirectoryType = "ActiveDirectory"
            End Select
            DataCenterModel.FTPServerAddress = DataCenter.FTPServerAddress
            DataCenterModel.ResourceAllocationType = DataCenter.ResourceAllocationType
            DataCenterModel.h5Gateway = DataCenter.h5PortalGatewayAddress
            DataCenterModel.Domain = DataCenter.Domain
            ' Same timestamp format as GetDataCenter, so both models serialise the heartbeat the
            ' same way.
            If DataCenter.HeartBeatTimeUTC.HasValue Then DataCenterModel.HeartBeatTimeUTC = DataCenter.HeartBeatTimeUTC.GetValueOrDefault.ToString("yyyy-MM-ddTHH:mm:ss")
            DataCenterModel.rdpSecureGateway = DataCenter.SecureGatewayAddress
            If String.IsNullOrWhiteSpace(DataCenter.Status) Then DataCenterModel.Status = "Available" Else DataCenterModel.Status = DataCenter.Status
            DataCenterModel.StatusDetail = DataCenter.StatusDetail
            ' As in GetDataCenter, only the first matching subscription decides suspension.
            Dim SubscriptionRec = (From t In db.MarketplaceSubscriptions.AsNoTracking Where t.DataCenterId = DataCenter.DataCenterId).FirstOrDefault
            If SubscriptionRec IsNot Nothing Then
                If SubscriptionRec.Suspended = True Then
                    DataCenterModel.Status = "Suspended"
                    Dim AzureMarketplace As New Marketplace.Azure
                    DataCenterModel.StatusDetail = AzureMarketplace.getSuspendedStatusDetail(DataCenter.DataCenterId)
                End If
            End If
            DataCenterModel.Hypervisor = DataCenter.HyperVisor
            DataCenterModel.PAMClientAuthorization = CBool(If(DataCenter.PAMClientAuthRequired, False))
            If DataCenter.DeployedQuadaRixAPIVersion IsNot Nothing Then
                ' This local is named Version, so the New Version on the next line still resolves
                ' to the System.Version type. Major and minor are read from the local.
                Dim Version As New Version(DataCenter.DeployedQuadaRixAPIVersion)
                DataCenterModel.Version = New Version(Version.Major, Version.Minor).ToString
            End If
            '** Check online state
            If isDataCenterOnline(DataCenterCode) Then
                'Get the timezone and hypervisor reported by the datacenter
                Dim TimeZone As String = ""
                Dim Hypervisor As String = ""
                ' If the live lookup throws, TimeZone and Hypervisor stay empty strings, and the
                ' model is still marked online.
                Try
                    Dim DC = Utilities.GetDataCenterDetails(DataCenterModel.DataCenterCode)
                    TimeZone = DC.Timezone
                    Hypervisor = DC.Hypervisor
                Catch ex As Exception

                End Try
                DataCenterModel.Online = True
                ' Timezone is set only when the data center is online. Offline results leave it at
                ' the model's default.
                DataCenterModel.Timezone = TimeZone
                'Check to see if the Deployed HyperVisor is blank in the DataCenters and update it
                If String.IsNullOrWhiteSpace(DataCenter.HyperVisor) Then
                    Try
                        ' Hypervisor here is whatever the live lookup returned. If that lookup
                        ' failed, the empty string is what gets shown and stored.
                        DataCenterModel.Hypervisor = Hypervisor
                        ' The row is untracked, so it is attached before the change so that
                        ' SaveChanges writes only the HyperVisor column.
                        db.dradario_DataCenters.Attach(DataCenter)
                        DataCenter.HyperVisor = Hypervisor
                        db.SaveChanges()
                    Catch ex As Exception

                    End Try
                End If
            Else
                DataCenterModel.Online = False
            End If
            Return DataCenterModel
        End Using
    End Function
    ''' <summary>
    ''' The directory type is decided only by whether AzureAD_TenantID has a non-blank value. It
    ''' says nothing about what the data center actually runs.
    ''' </summary>
    Shared Function GetDirectoryType(DataCenterCode As String) As DirectoryType
        Using db As New Data.RalmeVanDbContext
            Dim DC = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            If DC IsNot Nothing Then
                If Not String.IsNullOrWhiteSpace(DC.AzureAD_TenantID) Then
                    Return DirectoryType.AADDS
                Else
                    Return DirectoryType.ActiveDirectory
                End If
            End If
            Return Helpers.DataCenter.DirectoryType.Unknown
        End Using
    End Function
    ''' <summary>
    ''' Returns an empty string, never Nothing, both when no row matches and when the stored
    ''' hypervisor is null.
    ''' </summary>
    Shared Function GetHypervisor(DataCenterCode As String) As String
        Using db As New Data.RalmeVanDbContext
            Dim Temp = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.HyperVisor).FirstOrDefault
            If Temp IsNot Nothing Then
                Return Temp
            Else
                Return ""
            End If

        End Using
    End Function
    ''' <summary>
    ''' Single throws when the code matches no row or several rows. A matching row with a null
    ''' domain returns Nothing.
    ''' </summary>
    Shared Function GetDataCenterDomain(DataCenterCode As String) As String
        Using db As New Data.RalmeVanDbContext
            Dim Temp = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.Domain).Single
            Return Temp
        End Using
    End Function
    ''' <summary>
    ''' Throws through Single for an unknown or duplicated code. GetSites relies on this to reject
    ''' unknown codes before it queries sites.
    ''' </summary>
    Shared Function GetDataCenterId(DataCenterCode As String) As Integer
        Using db As New Data.RalmeVanDbContext
            Return (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DataCenterId).Single
        End Using
    End Function
    ''' <summary>
    ''' Returns the code lowercased, matching the form used by GetDataCenter, or Nothing when the id
    ''' is not found.
    ''' </summary>
    Shared Function GetDataCenterCode(DataCenterId As Integer) As String
        Using db As New Data.RalmeVanDbContext
            Return (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterId = DataCenterId).Select(Function(t) t.DataCenterCode.ToLower).FirstOrDefault
        End Using
    End Function
    ''' <summary>
    ''' Returns client codes for every client that is not deleted, including those whose account is
    ''' not yet created. It is therefore a wider set than the ActiveWorkspaces count.
    ''' </summary>
    Shared Function GetDataCenterActiveCompanyCodes(DataCenterCode As String) As List(Of String)
        Using db As New Data.RalmeVanDbContext
            Return (From t In db.dradario_ResellerClients.AsNoTracking Where (t.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0) = True Select t.ClientCode).ToList
        End Using
    End Function
    ''' <summary>
    ''' A data center with no row, or with no heartbeat ever recorded, is reported offline.
    ''' </summary>
    Shared Function isDataCenterOnline(DataCenterCode As String) As Boolean
        Using db As New Data.RalmeVanDbContext
            Dim Temp = (From t In db.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) Select HeartBeatIntervalMin = t.HeartBeatIntervalMin, t.HeartBeatTimeUTC).FirstOrDefault
            If Temp Is Nothing Then Return False
            If Not Temp.HeartBeatTimeUTC.HasValue Then Return False
            Dim Interval As Integer
            ' With no interval stored, 15 minutes is used. Example: interval 15 and a heartbeat 10
            ' minutes ago gives 10 > 15 false, so online. A heartbeat 20 minutes ago gives
            ' offline. Exactly 15 minutes still counts as online.
            If Not Temp.HeartBeatIntervalMin.HasValue Then Interval = 15 Else Interval = Temp.HeartBeatIntervalMin.Value
            ' The stored heartbeat is assumed to be UTC. It is subtracted from UtcNow without any
            ' conversion.
            Dim TimeDiff As TimeSpan = Date.UtcNow.Subtract(Temp.HeartBeatTimeUTC.Value)
            If TimeDiff.TotalMinutes > Interval Then Return False Else Return True
        End Using
    End Function
    ''' <summary>
    ''' This runs against tracked entities, so the changes in each loop are written by SaveChanges.
    ''' The activity record is written only after the using block finishes without an exception.
    ''' </summary>
    Shared Sub DeleteDataCenter(PartnerId As Integer, DataCenterCode As String, RequestedBy As String)
        Using db As New Data.RalmeVanDbContext
            '** Delete all the clients
            Dim Clients = (From t In db.dradario_ResellerClients Where (t.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0) = True).ToList
            For Each Client In Clients
                Dim Users = (From t In db.dradario_ClientUsers Where t.ClientID = Client.ID And t.Deleted = 0).ToList
                For Each User In Users
                    User.Deleted = 1
                    User.DeletedBy = RequestedBy
                    User.DeletedDateTime = Date.UtcNow
                    ' State 300 is the value written for users removed by this path.
                    User.State = 300
                Next
                Client.Deleted = 1
                Client.DeletedBy = RequestedBy
                Client.DeletedDateTime = Date.UtcNow
                ' Single throws if the client has no company code, or has more than one. Because
                ' each client is saved inside the loop, a throw on a later client leaves earlier
                ' clients already committed as deleted.
                Dim CompanyCode = (From t In db.CompanyCodes Where t.CompanyCode1.Equals(Client.ClientCode, StringComparison.InvariantCultureIgnoreCase)).Single
                CompanyCode.State = States.State.Deleted
                CompanyCode.DeactiveDate = Date.UtcNow
                CompanyCode.Active = False
                ' This saves once per client, which commits that client, its users and its company
                ' code together.
                db.SaveChanges()
            Next
            '** Delete all the application services
            Dim AppServices = (From t In db.ApplicationServices Where t.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = False).ToList
            For Each AppService In AppServices
                AppService.Deleted = True
                AppService.DeletedBy = RequestedBy
                AppService.DeletedDateTime = Date.UtcNow
                Dim AppServiceCode = (From t In db.CompanyCodes Where t.CompanyCode1.Equals(AppService.ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single
                AppServiceCode.State = States.State.Deleted
                AppServiceCode.DeactiveDate = Date.UtcNow
                AppServiceCode.Active = False
                db.SaveChanges()
            Next

            '** Delete the datacenter user
            Dim AzureRMPartnerTenant = (From t In db.CWAzureRMPartnerTenants Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            If AzureRMPartnerTenant IsNot Nothing Then
                Dim TenantId As String = AzureRMPartnerTenant.TenantId
                ' The reseller's tenant id is cleared and saved before the tenant row is removed.
                ' Only the first reseller holding that tenant id is updated.
                Dim Reseller = (From t In db.dradario_Reseller Where t.AzureTenantId = AzureRMPartnerTenant.TenantId).FirstOrDefault
                If Reseller IsNot Nothing Then
                    Reseller.AzureTenantId = Nothing
                    db.SaveChanges()
                End If
                db.CWAzureRMPartnerTenants.Remove(AzureRMPartnerTenant)
            End If

            '** Delete the relation between the user and datacenter
            Dim ResellerConfiguredDatacenter = (From t In db.cwbradeza_ResellerConfiguredDataCenter Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).ToList
            db.cwbradeza_ResellerConfiguredDataCenter.RemoveRange(ResellerConfiguredDatacenter)

            '** Delete the datacenter provisionings
            Dim DataCenterProvisioning = (From t In db.DataCenterProvisionings Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
            ' At most one provisioning row is removed. Any further matching rows stay in place.
            If DataCenterProvisioning IsNot Nothing Then db.DataCenterProvisionings.Remove(DataCenterProvisioning)

            '** Delete all ProvisioningCollections for this datacenter
            Dim ProvisioningCollection = (From t In db.ProvisioningCollections Where t.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).ToList
            db.ProvisioningCollections.RemoveRange(ProvisioningCollection)

            '** Delete any unused company codes
            Dim CompanyCodes = (From t In db.CompanyCodes Where (t.DataCenter.Equals(DataCenterCode, StringComparison.CurrentCultureIgnoreCase) And t.State = States.State.InCompanyCache) = True).ToList
            db.CompanyCodes.RemoveRange(CompanyCodes)

            '** Delete the datacenter
            Dim DeletedDataCenter = (From t In db.dradario_DataCenters Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Single
            ' The id is captured before the row is removed, because sites and the workload
            ' schedule are found by id rather than by code.
            Dim DataCenterId As Integer = DeletedDataCenter.DataCenterId
            db.dradario_DataCenters.Remove(DeletedDataCenter)

            '** Delete DataCenter Sites
            Dim DataCenterSites = (From t In db.DataCenterSites Where t.DataCenterId = DataCenterId).ToList
            db.DataCenterSites.RemoveRange(DataCenterSites)

            '** Delete the DataCenterWorkloadSchedule
            Dim DataCenterWorkloadSchedule = (From t In db.DataCenterWorkloadSchedules Where t.DataCenterId = DataCenterId).FirstOrDefault
            If DataCenterWorkloadSchedule IsNot Nothing Then db.DataCenterWorkloadSchedules.Remove(DataCenterWorkloadSchedule)

            ' This one save commits every hard delete queued above.
            db.SaveChanges()
        End Using

        ' The history record is written outside the database context and only after the deletion
        ' committed, since an exception above would skip it.
        Dim ah As New ActivityHistories.ActivityHistoryRecord
        ah.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.DeleteDataCenter
        ah.PartnerID = PartnerId
        ah.DataCenterCode = DataCenterCode
        ah.RequestedBy = RequestedBy
        ActivityHistories.WriteActivityHistory(ah)

    End Sub
    ''' <summary>
    ''' With a blank siteName, all non-deleted sites of the data center are returned. Otherwise only
    ''' sites whose name matches, ignoring case, are returned. Both are ordered by name. An unknown
    ''' data center code throws through GetDataCenterId.
    ''' </summary>
    Shared Function GetSites(dataCenterCode As String, Optional siteName As String = "") As List(Of Models.DataCenters.Site)
        Dim Sites As New List(Of Models.DataCenters.Site)
        Using db As New Data.RalmeVanDbContext
            Dim DataCenterId = GetDataCenterId(dataCenterCode)
            Dim Temp As IOrderedQueryable(Of Data.DataCenterSite)
            If String.IsNullOrWhiteSpace(siteName) Then
                ' Sites marked deleted are excluded in both branches, so a deleted site can never
                ' be found by name.
                Temp = From t In db.DataCenterSites.AsNoTracking Where (t.DataCenterId = DataCenterId) = True And t.IsDeleted <> True Order By t.Name
            Else
                Temp = From t In db.DataCenterSites.AsNoTracking Where (t.DataCenterId = DataCenterId And t.Name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase)) = True And t.IsDeleted <> True Order By t.Name
            End If
            For Each Item In Temp
                Dim NewSite As New Models.DataCenters.Site
                NewSite.DefaultGateway = Item.DefaultGateway
                ' A null Enabled is reported as enabled, while the other nullable flags below
                ' default to False.
                NewSite.Enabled = Item.Enabled.GetValueOrDefault(True)
                NewSite.h5PortalGatewayAddress = Item.h5PortalGatewayAddress
                NewSite.Hypervisor = Item.HypervisorType
                NewSite.LocalVMAccountUsername = Item.LocalAdminUserName
                NewSite.MaxConcurrentCreateServer = Item.MaxConcurrentCreateServer
                NewSite.MustSetIpAddressOfVM = CBool(If(Item.MustSetIpAddressOfVM, False))
                NewSite.Name = Item.Name
                NewSite.Primary = CBool(If(Item.IsDefault, False))
                NewSite.PrimaryDnsServer = Item.PrimaryDnsServer
                NewSite.RemoteAppWebAddress = Item.RemoteAppWebAddress
                NewSite.SecondaryDnsServer = Item.SecondaryDnsServer
                NewSite.SecureGatewayAddress = Item.SecureGatewayAddress
                NewSite.SetDnsAddress = CBool(If(Item.SetDnsAddress, False))
                NewSite.VmNamePrefix = Item.VmNamePrefix
                ' The hypervisor type decides which one provider-specific block is filled in. Any
                ' other value leaves all four blocks unset, and only the common fields above are
                ' returned.
                Select Case Item.HypervisorType
                    Case "AzureRM"
                        NewSite.AzureSiteProperties = New Models.DataCenters.AzureSiteProperties
                        NewSite.AzureSiteProperties.AzureNetAppFilesAccount = Item.AzureNetAppFilesAccount
                        NewSite.AzureSiteProperties.ClientId = Item.ClientId
                        ' For Azure, ClientSubnet comes from SubnetName and SubnetMask from
                        ' Subnet. The names swap between the model and the row.
                        NewSite.AzureSiteProperties.ClientSubnet = Item.SubnetName
                        NewSite.AzureSiteProperties.LoadVhdsAsTemplates = CBool(If(Item.LoadVhdsAsTemplates, False))
                        NewSite.AzureSiteProperties.Location = Item.Location
                        NewSite.AzureSiteProperties.MinAvailableCores = Item.MinAvailableCores
                        ' MinAvailableVMs for every provider is read from the MinVMFree column.
                        NewSite.AzureSiteProperties.MinAvailableVMs = Item.MinVMFree
                        NewSite.AzureSiteProperties.Network = Item.Network
                        NewSite.AzureSiteProperties.RecoveryServicesVault = Item.RecoveryServicesVault
                        NewSite.AzureSiteProperties.ResourceGroup = Item.ResourceGroup
                        NewSite.AzureSiteProperties.ResourceGroupForAzureNetApp = Item.ResourceGroupForAzureNetApp
                        NewSite.AzureSiteProperties.ResourceGroupForLogAnalytics = Item.ResourceGroupForLogAnalytics
                        NewSite.AzureSiteProperties.ResourceGroupForVms = Item.ResourceGroupForVms
                        NewSite.AzureSiteProperties.ResourceGroupForVnets = Item.ResourceGroupForVnets
                        NewSite.AzureSiteProperties.StorageAccountForScript = Item.StorageAccountForScript
                        NewSite.AzureSiteProperties.SubnetMask = Item.Subnet
                        NewSite.AzureSiteProperties.SubscriptionId = Item.SubscriptionId
                        NewSite.AzureSiteProperties.TenantId = Item.TenantId
                        NewSite.AzureSiteProperties.URL = Item.Url
                    Case "ComputeEngine"
                        NewSite.GCPSiteProperties = New Models.DataCenters.GCPSiteProperties
                        NewSite.GCPSiteProperties.CreateVMsWithExternalIPAddress = CBool(If(Item.CreateVMsWithExternalIPAddress, False))
                        NewSite.GCPSiteProperties.HypervisorAccountUsername = Item.HypervisorUserName
                        NewSite.GCPSiteProperties.KeyFileBase64String = Item.KeyFileBase64String
                        NewSite.GCPSiteProperties.MinAvailableCores = Item.MinAvailableCores
                        NewSite.GCPSiteProperties.MinAvailableVMs = Item.MinVMFree
                        NewSite.GCPSiteProperties.MinHDFreeSpaceGB = Item.MinHDFreeSpaceGB
                        NewSite.GCPSiteProperties.Network = Item.Network
                        NewSite.GCPSiteProperties.ProjectId = Item.ProjectId
                        NewSite.GCPSiteProperties.ServiceAccountEmail = Item.ServiceAccountEmail
                        NewSite.GCPSiteProperties.Subnet = Item.SubnetName
                        NewSite.GCPSiteProperties.Tags = Item.Tags
                        NewSite.GCPSiteProperties.UseCustomMachineSizes = CBool(If(Item.UseCustomMachineSizes, False))
                        NewSite.GCPSiteProperties.ZoneName = Item.ZoneName
                    Case "Aws"
                        NewSite.AWSSiteProperties = New Models.DataCenters.AWSSiteProperties
                        NewSite.AWSSiteProperties.MinAvailableVMs = Item.MinVMFree
                        ' For AWS, Region is read from the same Location column that Azure uses
                        ' for its location.
                        NewSite.AWSSiteProperties.Region = Item.Location
                        NewSite.AWSSiteProperties.SecurityGroup = Item.SecurityGroup
                        NewSite.AWSSiteProperties.Subnet = Item.SubnetName
                        NewSite.AWSSiteProperties.HypervisorAccountUsername = Item.HypervisorUserName
                    Case "Vsphere"
                        NewSite.VsphereSiteProperties = New Models.DataCenters.VsphereSiteProperties
                        NewSite.VsphereSiteProperties.Cluster = Item.Cluster
                        NewSite.VsphereSiteProperties.DataCenter = Item.DataCenter
                        NewSite.VsphereSiteProperties.MinHDFreeSpaceInDataStoreGB = Item.MinHDFreeSpaceInDataStoreGB
                        NewSite.VsphereSiteProperties.ExcludeClusters = Item.ExcludeClusters
                        NewSite.VsphereSiteProperties.ExcludeDatastores = Item.ExcludeDataStores
                        NewSite.VsphereSiteProperties.ExcludeResourcePools = Item.ExcludeResourcePools
                        NewSite.VsphereSiteProperties.HostName = Item.HostName
                        NewSite.VsphereSiteProperties.HypervisorAccountUsername = Item.HypervisorUserName
                        NewSite.VsphereSiteProperties.MaxVMsInDatastore = Item.MaxVMsInDataStore
                        NewSite.VsphereSiteProperties.MinFreeRamGB = Item.MinRamFreeGB
                        NewSite.VsphereSiteProperties.ResourcePool = Item.ResourcePool
                        ' As with Azure, the vSphere SubnetMask is read from the Subnet column,
                        ' not from SubnetName.
                        NewSite.VsphereSiteProperties.SubnetMask = Item.Subnet
                        NewSite.VsphereSiteProperties.VMFolder = Item.VMFolder
                        NewSite.VsphereSiteProperties.URL = Item.Url
                End Select
                Sites.Add(NewSite)
            Next
        End Using
        ' An empty list is returned when no site matches. It is never Nothing.
        Return Sites
    End Function
End Class
End Namespace
