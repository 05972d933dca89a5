' Reports whether a company can use Windows Virtual Desktop and which setup steps remain, and
' lists the tenant users who hold the company administrator directory role. GetWVDInfo first reads
' the company's data center record to decide support and pick the Azure tenant ID. It then probes
' the tenant with Graph and WVD access tokens, setting consent and initialization flags in order.
' Each check runs only after the earlier ones pass. Both methods use AzureRM for the directory
' lookups.
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.Entity
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports RalmeVan.Models.WVD
Imports RalmeVan.Models.CWAzureRM
Imports System.Web.Hosting
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Collections.Concurrent
Imports System.Security

Namespace Helpers
Partial Public Class WVD

#Region " Web Methods "

    ''' <summary>
    ''' The returned flags show the first step that is still missing: no Graph token, no WVD
    ''' consent, no initialization marker, or no default tenant. A missing Graph token sets all
    ''' three flags to true and returns at once.
    ''' </summary>
    Public Async Function GetWVDInfo(CompanyCode As String) As Task(Of WVDInfo)

        Dim res As New WVDInfo

        Using tDB As New RalmeVanDbContext
            Dim dcCode As String = Utilities.GetCompanyDataCenter(CompanyCode)
            dcCode = Utilities.GetCompanyDataCenter(CompanyCode)
            ' The data center code is matched case-insensitively, and only four columns are
            ' projected. The query runs without change tracking because nothing is written back.
            Dim trec = (From t In tDB.dradario_DataCenters.AsNoTracking Where t.DataCenterCode.Equals(dcCode, StringComparison.InvariantCultureIgnoreCase) Select New With {
                            t.AzureAD_TenantID,
                            t.HyperVisor,
                            t.DataCenterId,
                            t.AzureAD_WVDTenantId
                        }).FirstOrDefault
            ' For an unknown data center, the result reports WVD as unsupported and leaves every
            ' other field at its default.
            If trec Is Nothing Then
                res.WVDSupported = False
                Return res
            End If
            If trec.HyperVisor.Equals("Azure", StringComparison.InvariantCultureIgnoreCase) Then
                res.WVDSupported = True
            Else
                res.WVDSupported = False
                Return res
            End If

            ' AADDS data centers use the data center's Azure AD tenant. Other directory types
            ' prefer the WVD-specific tenant and fall back to the tenant of the default site.
            If DataCenter.GetDirectoryType(Utilities.GetCompanyDataCenter(CompanyCode)) = DataCenter.DirectoryType.AADDS Then
                res.AzureTenantId = trec.AzureAD_TenantID
            Else
                If String.IsNullOrWhiteSpace(trec.AzureAD_WVDTenantId) Then
                    ' Single throws when the data center has zero or several default sites.
                    ' Nothing in this method catches that exception.
                    Dim tstr = (From t In tDB.DataCenterSites.AsNoTracking Where t.DataCenterId = trec.DataCenterId And t.IsDefault = True Select t.TenantId).Single
                    res.AzureTenantId = tstr
                Else
                    res.AzureTenantId = trec.AzureAD_WVDTenantId
                End If
            End If
        End Using

        Dim azRM As New AzureRM
        Dim wapi As New WVD

        ' The consent URL is set no matter how the later checks turn out.
        res.WVDConsentURL = "https://rdweb.wvd.microsoft.com/"

        '--------- Check to see if Tenant has access to WVD app
        '------------------------------------------------------------
        Dim gToken As String = ""

        Try
            ' An empty token and any exception are treated the same way: app consent is missing,
            ' so the two later steps count as outstanding too.
            gToken = wapi.GetAccessToken(CompanyCode, WVD.AzureScope.Graph, False, "")
            If String.IsNullOrWhiteSpace(gToken) Then
                res.AppConsentRequired = True
                res.InitializationRequired = True
                res.WVDConsentRequired = True
                Return res
            End If
        Catch ex As Exception
            res.AppConsentRequired = True
            res.InitializationRequired = True
            res.WVDConsentRequired = True
            Return res
        End Try

        res.AppConsentRequired = False

        '--------- Check Tenant has WVD User Access to AAD
        '-----------------------------------------------------------
        Try
            ' The flag is cleared before probing. It is set again only when neither service
            ' principal name is found.
            res.WVDConsentRequired = False
            'See if the Windows Virtual Desktop AME exists. It will show if consent was granted
            Dim sp As ServicePrincipals = Await azRM.GetServicePrincipal(gToken, "Windows Virtual Desktop AME")
            If sp.value.Count = 0 Then
                'Check for the app (newer versions have this name)
                Dim sp2 As ServicePrincipals = Await azRM.GetServicePrincipal(gToken, "Windows Virtual Desktop")
                If sp2.value.Count = 0 Then
                    res.WVDConsentRequired = True
                End If
            End If
        Catch ex As WebException
            ' Only 401 and 403 responses mark consent as missing. Other web errors leave both
            ' flags false and continue to the initialization check.
            Dim httpResponse As HttpWebResponse = ex.Response
            If httpResponse IsNot Nothing AndAlso (httpResponse.StatusCode = HttpStatusCode.Unauthorized Or httpResponse.StatusCode = HttpStatusCode.Forbidden) Then
                res.WVDConsentRequired = True
                res.AppConsentRequired = True
            End If
            httpResponse?.Close()
        End Try

        '--------- Look for initialized indicator
        '-----------------------------------------------------------
        Try
            ' The presence of this service principal marks initialization as done. If it is
            ' absent, or the lookup throws, the method returns early.
            Dim sp As ServicePrincipals = Await azRM.GetServicePrincipal(gToken, "Cloud Workspace WVD")
            If sp.value.Count = 0 Then
                res.InitializationRequired = True
                Return res
            End If
        Catch ex As Exception
            res.InitializationRequired = True
            Return res
        End Try

        '--------- Look for WVD Default Tenant
        '-----------------------------------------------------------
        Try
            'Need to re-acquire token as the app id has switched to use
            'WVD audience vs what was acquired. For GetDefaultTenant, it
            'must have the app id in the audience somewhere. So it actually
            'checks for the sub-string vs the entire string matching.
            Dim wvdToken = wapi.GetAccessToken(CompanyCode, WVD.AzureScope.WVD, False, "")
            Dim defaultTenant As TenantInfo
            ' A WVD-scoped token is used here. Only whether the lookup succeeds matters: success
            ' clears InitializationRequired, and any exception sets it.
            defaultTenant = Await GetTenant(wvdToken, CompanyCode, "Default Tenant Group", "")
            res.InitializationRequired = False
        Catch ex As Exception
            res.InitializationRequired = True
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Returns the user principal names of the tenant users whose id appears in the member list for
    ''' the company administrator role. Each user is checked against that list by id, one at a time.
    ''' </summary>
    Public Async Function GetCompanyAdministratorUsers(graphAccessToken As String) As Task(Of List(Of String))
        Dim users As New List(Of String)
        Dim azureRM As New AzureRM
        Dim tenantUsers As List(Of RalmeVan.Models.CWAzureRM.GraphUser) = Await azureRM.GetUsers(graphAccessToken, "")
        Dim roleID As String = Await azureRM.GetCompanyAdministratorDirectoryRoleId(graphAccessToken)
        Dim userRoles = Await azureRM.GetUserDirectoryRoles(graphAccessToken, roleID)

        For Each u As RalmeVan.Models.CWAzureRM.GraphUser In tenantUsers
            If userRoles.Value.Find(Function(f) f.id = u.id) IsNot Nothing Then
                users.Add(u.userPrincipalName)
            End If
        Next

        Return users
    End Function

#End Region

End Class
End Namespace
