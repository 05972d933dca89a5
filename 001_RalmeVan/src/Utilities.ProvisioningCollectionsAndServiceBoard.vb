' Counts and lists the company codes held in a provisioning collection's company cache, with the
' servers for each code, and lists the applications assigned to a collection. It also builds
' dot-separated service board request IDs that start with the partner's master partner. Each
' function opens and disposes its own RalmeVanDbContext, so no state is shared and calls can come
' in any order.
Imports System.IO.Compression
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Http.ModelBinding
Imports RalmeVan.Data
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Twilio.Rest.Api.V2010.Account

Partial Public Class Utilities

    Partial Public Class _ASAP

    End Class

    Public Class ProvisioningCollection
        Public Shared Function GetCacheCount(ProvisioningCollectionId As Integer) As Integer
            Using DB As New RalmeVanDbContext
                ' The whole filtered list is loaded and then counted in memory. A code counts only
                ' if it has no deactivation date and is in the InCompanyCache state.
                Dim QueryResult = (From t In DB.CompanyCodes.AsNoTracking
                                   Where (t.ProvisioningCollectionId = ProvisioningCollectionId) And (t.DeactiveDate = Nothing) And (t.State = Helpers.States.State.InCompanyCache)).ToList()
                Return QueryResult.Count
            End Using
        End Function

        ''' <summary>
        ''' Uses the same filter as GetCacheCount and adds one Cache per matching code, so at one
        ''' moment the list length equals that count.
        ''' </summary>
        Public Shared Function GetCache(ProvisioningCollectionId As Integer) As List(Of ProvisioningCollections.Cache)
            Dim CacheList As New List(Of ProvisioningCollections.Cache)
            Using DB As New RalmeVanDbContext
                Dim QueryResult = (From t In DB.CompanyCodes.AsNoTracking
                                   Where (t.ProvisioningCollectionId = ProvisioningCollectionId) And (t.DeactiveDate = Nothing) And (t.State = Helpers.States.State.InCompanyCache)).ToList()
                For Each Entity As CompanyCode In QueryResult
                    Dim Cache As New ProvisioningCollections.Cache
                    Cache.CacheServers = New List(Of ProvisioningCollections.CacheServer)
                    Cache.CompanyCode = Entity.CompanyCode1
                    ' One server lookup runs per company code while the database context is still
                    ' open, so the number of lookups grows with the cache size.
                    Dim ServerList As List(Of Servers.ServerBasic) = Helpers.Server.GetServerList(Cache.CompanyCode)
                    For Each item In ServerList
                        Dim CacheServer As New ProvisioningCollections.CacheServer
                        CacheServer.Name = item.ServerName
                        CacheServer.Role = item.ServerType
                        Cache.CacheServers.Add(CacheServer)
                    Next
                    CacheList.Add(Cache)
                Next
            End Using
            Return CacheList
        End Function
        Public Shared Function GetCacheCodes(ProvisioningCollectionId As Integer) As List(Of String)
            Dim CodeList As New List(Of String)
            Using DB As New RalmeVanDbContext
                ' This filter differs from the two above: it tests Active = False rather than
                ' DeactiveDate, and the query is tracked.
                Dim QueryResult = (From t In DB.CompanyCodes
                                   Where (t.Active = False) And (t.ProvisioningCollectionId = ProvisioningCollectionId) And (t.State = Helpers.States.State.InCompanyCache)).ToList()
                For Each Entity As CompanyCode In QueryResult
                    CodeList.Add(Entity.CompanyCode1)
                Next
            End Using
            Return CodeList
        End Function
        Public Shared Function GetApplications(ProvisioningCollectionId As Integer) As List(Of Applications.CollectionApplication)
            Dim AppsList As New List(Of Applications.CollectionApplication)
            Using DB As New RalmeVanDbContext
                ' An inner join, so a collection row whose ApplicationId has no matching
                ' application is dropped from the result.
                Dim QueryResult = (From t In DB.ProvisioningCollectionApplications.AsNoTracking
                                   Join ta In DB.dradario_Applications.AsNoTracking On t.ApplicationId Equals ta.id
                                   Where t.ProvisioningCollectionId = ProvisioningCollectionId
                                   ).ToList
                ' Entity is typed As Object, so the anonymous t and ta members are resolved late
                ' at run time.
                For Each Entity As Object In QueryResult
                    Dim Apps As New Applications.CollectionApplication
                    Apps.ApplicationID = Entity.t.ApplicationId
                    Apps.ApplicationVersion = Entity.t.ApplicationVersion
                    Apps.AssociatedApplicationID = Entity.t.AssociatedApplicationID
                    Apps.IconOrFolderPath = Entity.t.IconOrFolderPath
                    ' Comparing with True gives False when the flag is unset or false.
                    Apps.NoUserDesktopIcon = (Entity.ta.NoUserDesktopIcon = True)
                    Apps.Subscription = (Entity.ta.Subscription = True)

                    AppsList.Add(Apps)
                Next
            End Using
            Return AppsList
        End Function
    End Class
    Public Class ServiceBoard
        Public Shared Function GenerateServiceBoardRequestID(PartnerId As Integer, CompanyCodeOrApplicationServiceCode As String, ClientApplicationId As Integer, UserId As Integer, ServiceBoardRequestType As ServiceBoardRequestTypes, Optional ProvisioningCollectionId As Integer = 0, Optional ServerName As String = "") As String
            Dim MasterPartner = 0
            Dim ServiceBoardRequestTypeInt As Integer = ServiceBoardRequestType
            Using DB As New RalmeVanDbContext
                ' Single throws if the partner ID matches no reseller row or more than one.
                With DB.dradario_Reseller.AsNoTracking.Where(Function(t) t.ID = PartnerId).Single
                    ' A MasterPartner of Nothing or 0 both mean the partner is its own master. For
                    ' partner 7 with MasterPartner 3, the prefix is 3; if it is unset, the prefix
                    ' is 7.
                    If .MasterPartner.GetValueOrDefault() = 0 Then
                        ' If no value, then this is the master partner.
                        MasterPartner = PartnerId
                    Else
                        MasterPartner = .MasterPartner
                    End If
                End With
            End Using
            If ProvisioningCollectionId <> 0 Then
                Return String.Format("{0}.{1}.{2}.{3}", MasterPartner.ToString, ProvisioningCollectionId, 0, CInt(ServiceBoardRequestTypes.ProvisioningCollectionApplicationInstalls))
            ElseIf Not String.IsNullOrWhiteSpace(ServerName) Then
                ' With a server name, the application and user are replaced by the name and 0, and
                ' the type is fixed at 12. For example, "3.ABC.SRV1.0.12".
                Return String.Format("{0}.{1}.{2}.{3}.{4}", MasterPartner.ToString, CompanyCodeOrApplicationServiceCode, ServerName, 0, CInt(ServiceBoardRequestTypes.ServerPendingActivation))
            Else
                ' This is the default form. For example, prefix 3, code ABC, application 5, user 9
                ' and Pending give "3.ABC.5.9.1".
                Return String.Format("{0}.{1}.{2}.{3}.{4}", MasterPartner.ToString, CompanyCodeOrApplicationServiceCode, ClientApplicationId, UserId, ServiceBoardRequestTypeInt)
            End If
        End Function
        ''' <summary>
        ''' The numeric values are written into the last segment of request IDs, so renumbering them
        ''' changes the IDs generated.
        ''' </summary>
        Public Enum ServiceBoardRequestTypes
            NotUsed = 0
            Pending = 1
            PendingUpdate = 2
            PendingUninstall = 3
            PowerUserApplicationInstall = 4
            UserDesktopIconAdd = 5
            UserDesktopIconRemove = 6
            PowerUserApplicationUnInstall = 7
            ApplicationServicePending = 8
            ApplicationServicePendingUpdate = 9
            ApplicationServicePendingUninstall = 10
            ProvisioningCollectionApplicationInstalls = 11
            ServerPendingActivation = 12
        End Enum
    End Class
    Partial Public Class Email

    End Class
End Class
