' Builds display-ready resource pool records for one company code. Pool definitions come from the
' QuadaRix service client, and each one is translated into a ResourceManagment.ResourcePool with
' readable type labels, a server list, a description and a user total. The user total comes from a
' different source per pool kind: database counts of client users or application service groups
' for shared pools, and the WVD or WVDv2 APIs for host pools when includeWVDInfo is set. Each pool
' also reads its data center's allocation type from the database. It then copies the settings
' block matching its allocation type, its live scaling settings and a parsed weekly schedule.
Imports System.Threading.Tasks
Imports RalmeVan.QuadaRix
Imports RalmeVan.Models.WVD
Imports RalmeVan.Models.WVDv2
Imports RalmeVan.Data
Imports System.Data.Entity

Namespace Helpers

    ''' <summary>
    ''' Has no fields, so GetResourcePools keeps no state between calls; everything it needs arrives
    ''' through its parameters or is fetched per call.
    ''' </summary>
    Public Class ResourceManagement

        ''' <summary>Get Resource Pools</summary>
        ''' <returns>List(Of ResourceManagment.ResourcePool)</returns>
        Public Shared Async Function GetResourcePools(CompanyCodeOrApplicationServiceCode As String, ResourcPoolName As String, partnerId As Integer, includeWVDInfo As Boolean) As Task(Of List(Of ResourceManagment.ResourcePool))
            ' The first parameter is treated purely as a company code from here on; it keys the
            ' token, the service calls, the data center lookup and the database filters.
            Dim CompanyCode = CompanyCodeOrApplicationServiceCode
            Dim token As String = QuadaRixWS.GetAuthToken(CompanyCode)

            ' A blank token returns Nothing rather than an empty list, so callers must check for
            ' Nothing before iterating the result.
            If String.IsNullOrWhiteSpace(token) Then Return Nothing

            Dim responsePools As New List(Of ResourceManagment.ResourcePool)

            ' The client is only used to fill models. The Finally block closes it even when a
            ' fetch throws, and every later step works from the copied models.
            Dim CWMgr As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            Dim models As New List(Of ResourcePool)
            Try
            ' An empty or whitespace pool name lists every pool for the company; any other name
            ' does a single lookup.
            If String.IsNullOrWhiteSpace(ResourcPoolName) Then
                Dim dbpool As ResourcePool() = CWMgr.GetResourcePools(token, CompanyCode)
                Dim pool As ResourcePool
                For Each pool In dbpool
                    models.Add(pool)
                Next
            Else
                Dim dbpool As ResourcePool = CWMgr.GetResourcePool(token, CompanyCode, ResourcPoolName)
                ' An unknown pool name yields an empty models list, so the method then returns an
                ' empty list rather than Nothing.
                If dbpool IsNot Nothing Then models.Add(dbpool)
            End If
            Finally
            CWMgr.Close()
            End Try
            For Each model In models

                Dim item As New ResourceManagment.ResourcePool
                ' A pool type outside these three cases leaves item.ResourcePoolType at its
                ' default, and the same holds for the allocation type below.
                Select Case model.ResourcePoolType
                    Case ResourcePoolTypes.DataServer
                        item.ResourcePoolType = "Data"
                    Case ResourcePoolTypes.VDIUserServer
                        item.ResourcePoolType = "VDI User"
                    Case ResourcePoolTypes.SharedServer
                        item.ResourcePoolType = "Shared"
                End Select

                Select Case model.ResourceAllocationType
                    Case ResourceAllocationTypes.ActiveUsers
                        item.ResourceAllocationType = "Active Users"
                    Case ResourceAllocationTypes.Fixed
                        item.ResourceAllocationType = "Fixed"
                    Case ResourceAllocationTypes.ServerLoad
                        item.ResourceAllocationType = "Server Load"
                    Case ResourceAllocationTypes.UserCount
                        item.ResourceAllocationType = "User Count"
                End Select

                item.ResourcePoolName = model.ResourcePoolName
                item.UseDefaultConfig = model.UseDefaultConfig

                item.Enabled = model.Enabled
                item.isWVD = model.isWVD
                item.isWVDv2 = model.isWVDv2
                item.ProfileSharePath = model.ProfileSharePath


                item.siteName = model.siteName
                ' Only name, CPU and RAM are copied per server, and TotalServers is then simply
                ' the size of this copied list.
                item.Servers = New List(Of ResourceManagment.ResourcePoolServer)
                For Each serverDbModel In model.Servers
                    Dim Server As New ResourceManagment.ResourcePoolServer
                    Server.ServerName = serverDbModel.ServerName
                    Server.Cpu = serverDbModel.Cpu
                    Server.Ram = serverDbModel.Ram
                    item.Servers.Add(Server)
                Next
                item.TotalServers = item.Servers.Count
                Select Case model.ResourcePoolType
                    Case ResourcePoolTypes.SharedServer
                        ' Shared pools get a suffix when flagged isWVD, so the same pool type
                        ' reads differently for host pools.
                        If item.isWVD = False Then
                            item.Description = "Shared User Session Servers"
                        Else
                            item.Description = "Shared User Session Servers - WVD Host Pool"
                        End If

                    Case ResourcePoolTypes.VDIUserServer
                        ' Matches client users whose DedicatedServerName equals the pool name,
                        ' ignoring case through ToLower. With no match the Description stays
                        ' unset. With more than one match, Single throws and the whole call fails.
                        Using context As New RalmeVanDbContext
                            Dim user = From t In context.dradario_ClientUsers.AsNoTracking
                                       Where t.DedicatedServerName.ToLower = model.ResourcePoolName.ToLower
                            If user.Count > 0 Then
                                item.Description = user.Single().UserName & " VDI Server"
                            End If

                        End Using
                    Case ResourcePoolTypes.DataServer
                        ' For example, a data pool named DS01 gets the description "Data -
                        ' (DS01)".
                        item.Description = "Data - (" & model.ResourcePoolName & ")"
                End Select
                ' Looked up once per pool. It feeds both the WVDv2 management token and the data
                ' center row read at the end of this block.
                Dim dataCenterCode As String = Utilities.GetCompanyDataCenter(CompanyCode)
                Using context As New RalmeVanDbContext
                    Select Case model.ResourcePoolType


                        Case ResourcePoolTypes.SharedServer
                            If item.isWVD = False Then


                                ' Finds undeleted reseller client rows whose ClientCode matches
                                ' the company code without regard to case. Finding one decides
                                ' that users are counted from the client user table instead of
                                ' from application services.
                                Dim resellerClientIdList = (From t In context.dradario_ResellerClients.AsNoTracking
                             Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
                             Select t.ID).ToList

                                If resellerClientIdList.Count > 0 Then
                                    ' Single throws if more than one undeleted reseller client row
                                    ' matches, so a company code must map to at most one.
                                    Dim partnerClientId As Integer = resellerClientIdList.Single
                                    ' This assignment replaces TotalUsers. It counts only users
                                    ' that are not deleted, have AccountCreated set and are not
                                    ' CWPowerUser.
                                    item.TotalUsers = (From t In context.dradario_ClientUsers.AsNoTracking
                                                                      Where t.ClientID = partnerClientId And t.Deleted = 0 And
                                t.AccountCreated = 1 And t.CWPowerUser = 0).Count
                                Else
                                    ' Without a reseller client, the company code is treated as an
                                    ' application service for this partnerId. Each Single call
                                    ' below throws unless exactly one service row matches.
                                    Dim applicationServices = (From t In context.ApplicationServices.AsNoTracking
                                                               Where t.ApplicationServiceCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.partnerId = partnerId).ToList
                                    Dim groupsMemberCounts As SecurityGroupsMemberCount() = Utilities.GetGroupsMemberCounts(applicationServices.Single.DataCenter, applicationServices.Single.ApplicationServiceGroups)
                                    If groupsMemberCounts.Count <> 0 Then
                                        For Each serviceGroup In applicationServices.Single.ApplicationServiceGroups
                                            ' Each service group may have at most one count entry
                                            ' with the same company code and name, compared
                                            ' without case; a group with none is skipped.
                                            Dim groupMemberCount As SecurityGroupsMemberCount = groupsMemberCounts.SingleOrDefault(Function(f) f.CompanyCode.Equals(serviceGroup.CompanyCode, StringComparison.InvariantCultureIgnoreCase) And f.Name.Equals(serviceGroup.GroupName, StringComparison.InvariantCultureIgnoreCase))
                                            If groupMemberCount IsNot Nothing Then
                                                item.TotalUsers += groupMemberCount.memberCount
                                            End If
                                        Next
                                    End If
                                    ' Direct service users are added on top of the group member
                                    ' sums. For example, groups of 5 and 3 members plus 2 direct
                                    ' users give TotalUsers = 10.
                                    item.TotalUsers += applicationServices.Single.ApplicationServiceUsers.Count
                                End If

                            Else
                                ' Without includeWVDInfo, host pool TotalUsers stays at its
                                ' default, which avoids the external API calls.
                                If includeWVDInfo = True Then

                                    ' Only WVD pools not flagged isWVDv2 take this path. A pool
                                    ' with both flags goes only through the WVDv2 branch below,
                                    ' since that check is separate rather than an Else.
                                    If model.isWVD = True And model.isWVDv2 = False Then

                                        Dim wvdApi As WVD = New WVD
                                        Dim accessToken As String = wvdApi.GetAccessToken(CompanyCode, WVD.AzureScope.WVD, False, "")
                                        ' The company code is passed as two separate arguments,
                                        ' with the tenant group fixed to "Default Tenant Group".
                                        ' If no host pool comes back, TotalUsers is left
                                        ' unchanged.
                                        Dim hostPoolInfo As RalmeVan.Models.WVD.HostPool = Await wvdApi.GetHostPool(accessToken, CompanyCode, CompanyCode, "Default Tenant Group", item.ResourcePoolName)
                                        If hostPoolInfo IsNot Nothing Then

                                            Dim usersInHostPool As HostPoolUsers = Await wvdApi.GetHostPoolUsers(accessToken, CompanyCode, item.ResourcePoolName)

                                            item.TotalUsers = CInt(usersInHostPool.TotalUsers)
                                        End If

                                    End If
                                    If model.isWVDv2 = True Then

                                        ' Two tokens are needed: a management token to read sites,
                                        ' host pools and application groups, and a graph token to
                                        ' resolve users for getHostPoolUsers.
                                        Dim wvdv2 As New AzureAuthenticate
                                        Dim managementToken As String = wvdv2.getAccessToken(AzureAuthenticate.AzureScope.ManagementCore, dataCenterCode)
                                        Dim tokenGraphApi As String = wvdv2.getAccessToken(AzureAuthenticate.AzureScope.GraphWindows, Utilities.GetCompanyDataCenter(CompanyCode))

                                        Dim wvdv2Api As New WVDv2
                                        ' Picks the supported site whose name matches the pool's
                                        ' siteName, ignoring case. Find returns Nothing when there
                                        ' is none, and the count is then skipped.
                                        Dim siteInfo As site = wvdv2Api.getWVDSupportedSites(CompanyCode).Find(Function(f) f.name.Equals(model.siteName, StringComparison.InvariantCultureIgnoreCase))
                                        If siteInfo IsNot Nothing Then

                                            Dim hostPoolInfo As List(Of RalmeVan.Models.WVDv2.hostpool) = Await wvdv2Api.getHostPools(managementToken, CompanyCode, siteInfo, item.ResourcePoolName)

                                            If hostPoolInfo IsNot Nothing Then


                                                'users
                                                Dim computedHostPoolInfo As applicationGroupMembers = Await wvdv2Api.getHostPoolUsers(managementToken, tokenGraphApi, CompanyCode, siteInfo, hostPoolInfo.First.name)

                                                ' Direct users are counted first, then each assigned
                                                ' group adds its member list size. For example, 4
                                                ' direct users plus groups of 3 and 6 members give
                                                ' 13.
                                                item.TotalUsers = computedHostPoolInfo.Users.Count
                                                'get security groups
                                                For Each group In computedHostPoolInfo.Groups
                                                    Dim securityGroupInfo As List(Of String) = Utilities.GetGroupMembers(CompanyCode, group)
                                                    item.TotalUsers += securityGroupInfo.Count

                                                Next
                                            End If

                                        End If

                                    End If
                                End If


                            End If
                        ' Data server pools get no user total, so TotalUsers stays at its default
                        ' for them.
                        Case ResourcePoolTypes.DataServer
                    End Select

                    ' Exactly one data center row must match the company's data center code,
                    ' otherwise Single throws and the whole call fails.
                    Dim dradario_DataCenterCode As String = (From t In context.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(dataCenterCode)).Select(Function(t) t.ResourceAllocationType).Single
                    ' Any value other than MachineSize or Incremental leaves
                    ' FixedMachineSizeSupport at its default.
                    Select Case dradario_DataCenterCode
                        Case "MachineSize"
                            item.FixedMachineSizeSupport = True
                        Case "Incremental"
                            item.FixedMachineSizeSupport = False
                    End Select
                End Using


                ' Only the settings object matching the allocation type is created, so the other
                ' two stay Nothing on the item. ActiveUsers and UserCount share the same per-user
                ' settings shape.
                Select Case model.ResourceAllocationType
                    Case ResourceAllocationTypes.ActiveUsers, ResourceAllocationTypes.UserCount
                        item.UserResourceAllocationTypeSettings = New ResourceManagment.UserResourceAllocationType
                        item.UserResourceAllocationTypeSettings.CpuPerUser = model.UserResourceAllocationTypeSettings.CpuPerUser
                        item.UserResourceAllocationTypeSettings.MaxCpuPerServer = model.UserResourceAllocationTypeSettings.MaxCpuPerServer
                        item.UserResourceAllocationTypeSettings.MaxRamPerServer = model.UserResourceAllocationTypeSettings.MaxRamPerServer
                        item.UserResourceAllocationTypeSettings.MinCpuPerServer = model.UserResourceAllocationTypeSettings.MinCpuPerServer
                        item.UserResourceAllocationTypeSettings.MinRamPerServer = model.UserResourceAllocationTypeSettings.MinRamPerServer
                        item.UserResourceAllocationTypeSettings.RamPerUser = model.UserResourceAllocationTypeSettings.RamPerUser
                        item.UserResourceAllocationTypeSettings.AdditionalCpusPerServer = model.UserResourceAllocationTypeSettings.AdditionalCpusPerServer
                        item.UserResourceAllocationTypeSettings.AdditionalRamGBPerServer = model.UserResourceAllocationTypeSettings.AdditionalRamGBPerServer
                        item.UserResourceAllocationTypeSettings.MachineSeries = model.UserResourceAllocationTypeSettings.MachineSeries

                    Case ResourceAllocationTypes.Fixed
                        item.FixedResourceAllocationTypeSettings = New ResourceManagment.FixedResourceAllocationTypeSettings
                        item.FixedResourceAllocationTypeSettings.Cpu = model.FixedResourceAllocationTypeSettings.Cpu
                        item.FixedResourceAllocationTypeSettings.Ram = model.FixedResourceAllocationTypeSettings.Ram
                        item.FixedResourceAllocationTypeSettings.MachineSize = model.FixedResourceAllocationTypeSettings.MachineSize
                        item.FixedResourceAllocationTypeSettings.MachineSeries = model.FixedResourceAllocationTypeSettings.MachineSeries
                        ' Spot settings are always reset here, whatever the model holds:
                        ' SpotInstance is False and maxSpotCostPercent is 0.
                        item.FixedResourceAllocationTypeSettings.SpotInstance = False
                        item.FixedResourceAllocationTypeSettings.maxSpotCostPercent = 0
                        ' ServerCount, TemplateName and EphemeralDisk are copied only for WVD
                        ' pools, so fixed pools without that flag keep their defaults.
                        If item.isWVD = True Then
                            item.FixedResourceAllocationTypeSettings.ServerCount = model.FixedResourceAllocationTypeSettings.ServerCount
                            item.FixedResourceAllocationTypeSettings.TemplateName = model.FixedResourceAllocationTypeSettings.TemplateName
                            item.FixedResourceAllocationTypeSettings.EphemeralDisk = model.FixedResourceAllocationTypeSettings.EphemeralDisk
                        End If
                    Case ResourceAllocationTypes.ServerLoad

                        item.ServerLoadAllocationTypeSettings = New ResourceManagment.ServerLoadAllocationType
                        item.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage = model.ServerLoadAllocationTypeSettings.HighestHourlyAvgCpuUsage
                        item.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage = model.ServerLoadAllocationTypeSettings.HighestHourlyAvgRamUsage
                        item.ServerLoadAllocationTypeSettings.MaxCpuPercent = model.ServerLoadAllocationTypeSettings.MaxCpuPercent
                        item.ServerLoadAllocationTypeSettings.MaxCpuPerServer = model.ServerLoadAllocationTypeSettings.MaxCpuPerServer
                        item.ServerLoadAllocationTypeSettings.MaxRamPercent = model.ServerLoadAllocationTypeSettings.MaxRamPercent
                        item.ServerLoadAllocationTypeSettings.MaxRamPerServer = model.ServerLoadAllocationTypeSettings.MaxRamPerServer
                        item.ServerLoadAllocationTypeSettings.MinCpuPercent = model.ServerLoadAllocationTypeSettings.MinCpuPercent
                        item.ServerLoadAllocationTypeSettings.MinCpuPerServer = model.ServerLoadAllocationTypeSettings.MinCpuPerServer
                        item.ServerLoadAllocationTypeSettings.MinRamPercent = model.ServerLoadAllocationTypeSettings.MinRamPercent
                        item.ServerLoadAllocationTypeSettings.MinRamPerServer = model.ServerLoadAllocationTypeSettings.MinRamPerServer
                        item.ServerLoadAllocationTypeSettings.MachineSeries = model.ServerLoadAllocationTypeSettings.MachineSeries
                End Select

                ' Both objects are always created, and the model's LiveScalingSettings and
                ' WorkloadSchedule are read without a null check, so each model must carry them.
                item.LiveScalingSettings = New ResourceManagment.LiveScalingSettingsResourcePool
                item.WorkloadSchedule = New ResourceManagment.ScheduleResourcePool

                item.LiveScalingSettings.UseDefaultConfig = model.LiveScalingSettings.UseDefaultConfig
                item.LiveScalingSettings.Enabled = model.LiveScalingSettings.Enabled
                item.LiveScalingSettings.ExtraPoweredOnServers = model.LiveScalingSettings.ExtraPoweredOnServers
                item.LiveScalingSettings.MaxSharedUsersPerServer = model.LiveScalingSettings.MaxSharedUsersPerServer
                item.LiveScalingSettings.SharedUsersPerServer = model.LiveScalingSettings.SharedUsersPerServer

                item.WorkloadSchedule.UseDefaultConfig = model.WorkloadSchedule.UseDefaultConfig
                item.WorkloadSchedule.Enabled = model.WorkloadSchedule.Enabled

                ' Schedule times arrive as strings and are parsed per field. A field such as
                ' "08:30" becomes eight hours thirty minutes, while an empty or unparsable field
                ' leaves that day's time at its default. td is reused, but it is written to the
                ' item only when its own parse succeeds, so one day's value never leaks into
                ' another.
                Dim td As TimeSpan
                If TimeSpan.TryParse(model.WorkloadSchedule.FridayStartTime, td) Then
                    item.WorkloadSchedule.FridayStartTime = td
                End If
                If TimeSpan.TryParse(model.WorkloadSchedule.FridayStopTime, td) Then
                    item.WorkloadSchedule.FridayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.MondayStartTime, td) Then
                    item.WorkloadSchedule.MondayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.MondayStopTime, td) Then
                    item.WorkloadSchedule.MondayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.SaturdayStartTime, td) Then
                    item.WorkloadSchedule.SaturdayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.SaturdayStopTime, td) Then
                    item.WorkloadSchedule.SaturdayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.SundayStartTime, td) Then
                    item.WorkloadSchedule.SundayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.SundayStopTime, td) Then
                    item.WorkloadSchedule.SundayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.ThursdayStartTime, td) Then
                    item.WorkloadSchedule.ThursdayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.ThursdayStopTime, td) Then
                    item.WorkloadSchedule.ThursdayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.TuesdayStartTime, td) Then
                    item.WorkloadSchedule.TuesdayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.TuesdayStopTime, td) Then
                    item.WorkloadSchedule.TuesdayStopTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.WednesdayStartTime, td) Then
                    item.WorkloadSchedule.WednesdayStartTime = td
                End If

                If TimeSpan.TryParse(model.WorkloadSchedule.WednesdayStopTime, td) Then
                    item.WorkloadSchedule.WednesdayStopTime = td
                End If

                ' Pools are appended in the order the service returned them.
                responsePools.Add(item)
            Next

            Return responsePools
        End Function

    End Class
End Namespace
