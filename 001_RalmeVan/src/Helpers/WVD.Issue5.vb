Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RalmeVan.Data
Imports RalmeVan.Models.WVD

Namespace Helpers
    ''' <summary>
    ''' Issue 5's piece of the classic WVD (RD broker) helper: the members that
    ''' ResourceManagement.GetResourcePools calls for a v1 host pool's user count.
    ''' </summary>
    Partial Public Class WVD

        Public Enum AzureScope
            Graph
            WVD
            GraphWindows
        End Enum

        ''' <summary>Client-credentials token for the RD broker, from the company's data centre WVD app; "" on a web error.</summary>
        Public Function GetAccessToken(companyCode As String, AzureScope As WVD.AzureScope, isRefreshToken As Boolean, Optional refreshToken As String = Nothing) As String
            Try
                Dim dc As dradario_DataCenters
                Dim tenantId As String
                Using db As New RalmeVanDbContext
                    Dim code = Utilities.GetCompanyDataCenter(companyCode)
                    dc = db.dradario_DataCenters.AsNoTracking.Single(Function(t) t.DataCenterCode = code)
                    Dim dcId = dc.DataCenterId
                    tenantId = If(String.IsNullOrWhiteSpace(dc.AzureAD_WVDTenantId), db.DataCenterSites.AsNoTracking.Where(Function(t) t.DataCenterId = dcId And t.IsDefault = True).Select(Function(t) t.TenantId).Single, dc.AzureAD_WVDTenantId)
                End Using
                Dim form As New Specialized.NameValueCollection From {
                    {"client_id", dc.AzureAD_WVDClientID}, {"client_secret", New encryptionHelper().DecryptData(dc.AzureAD_WVDSecretKeyEncrypted)},
                    {"resource", "https://mrs-prod.ame.gbl/mrs-RDInfra-prod"}, {"grant_type", "client_credentials"}}
                Using wc As New WebClient
                    Return JObject.Parse(Text.Encoding.UTF8.GetString(wc.UploadValues($"https://login.microsoftonline.com/{tenantId}/oauth2/token", form))).Value(Of String)("access_token")
                End Using
            Catch ex As WebException
                Return ""
            End Try
        End Function

        Private Shared Async Function GetBroker(Of T)(wvdAccessToken As String, path As String) As Task(Of T)
            Using wc As New WebClient
                wc.Headers.Add("Authorization", $"Bearer {wvdAccessToken}")
                Return JsonConvert.DeserializeObject(Of T)(Await wc.DownloadStringTaskAsync($"https://rdbroker.wvd.microsoft.com/RdsManagement/V1/{path}"))
            End Using
        End Function

        ''' <summary>The host pool, or Nothing when it does not exist or the call fails.</summary>
        Public Async Function GetHostPool(wvdAccessToken As String, companyCode As String, tenantName As String, tenantGroupName As String, hostPoolName As String) As Task(Of HostPool)
            Try
                Dim pool = Await GetBroker(Of HostPool)(wvdAccessToken, $"TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}")
                pool.TenantName = tenantName
                pool.HostPoolType = If(pool.Persistent, "VDI User", "Shared")
                Return pool
            Catch ex As WebException
                Return Nothing
            End Try
        End Function

        ''' <summary>The host pool's app groups with their assigned users; TotalUsers counts each user once.</summary>
        Public Async Function GetHostPoolUsers(wvdAccessToken As String, tenantName As String, hostPoolName As String) As Task(Of HostPoolUsers)
            Dim pool = $"TenantGroups/Default Tenant Group/Tenants/{tenantName}/HostPools/{hostPoolName}/AppGroups"
            Dim groups = Await GetBroker(Of List(Of AppGroup))(wvdAccessToken, pool & "?PageSize=1000")
            For Each g In groups
                g.Users = Await GetBroker(Of List(Of AppGroupUser))(wvdAccessToken, $"{pool}/{g.AppGroupName}/AssignedUsers?PageSize=1000")
            Next
            Return New HostPoolUsers With {.AppGroups = groups, .TotalUsers = groups.SelectMany(Function(g) g.Users).Select(Function(u) u.UserPrincipalName.ToLower).Distinct.Count}
        End Function

    End Class
End Namespace
