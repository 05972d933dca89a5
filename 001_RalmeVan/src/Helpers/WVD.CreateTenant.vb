' Creates a tenant for a company by sending a JSON POST to the wvdAPI endpoint with a bearer
' token. It first looks up the company's default data center site to fill in the AAD tenant and
' subscription IDs, then names the tenant after the company code. If the service answers Conflict
' for that default name, the function calls itself once with a name prefixed by the data center
' code. Other web errors are logged and rethrown.
Imports System.Data.Entity
Imports System.IO
Imports System.Web.Script.Serialization
Imports RalmeVan.Models

Namespace Helpers
Partial Public Class WVD


#Region " Create Tenant "
    Public Async Function CreateTenant(wvdAccessToken As String, companyCode As String, Optional newTenantName As String = "") As Task(Of Models.WVD.NewTenant)
        Dim newTenant As New Models.WVD.NewTenant
        Dim DataCenterCode As String = ""

#Region " Tenant Destination "
        Using db As New RalmeVan.Data.RalmeVanDbContext
            DataCenterCode = Utilities.GetCompanyDataCenter(companyCode)
            ' Single throws when no default site, or more than one, matches the data center code.
            ' The code comparison ignores case.
            Dim kvp = (From t In db.dradario_DataCenters.AsNoTracking
                       Join tSite In db.DataCenterSites.AsNoTracking() On t.DataCenterId Equals tSite.DataCenterId
                       Where t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase) And tSite.IsDefault = True
                       Select tSite.SubscriptionId, tSite.TenantId, t.AzureAD_WVDTenantId).Single
            ' A data-center-specific AAD tenant ID takes precedence, and the default site's tenant
            ' ID is used only when that ID is blank.
            If String.IsNullOrWhiteSpace(kvp.AzureAD_WVDTenantId) Then
                newTenant.AadTenantId = kvp.TenantId
            Else
                newTenant.AadTenantId = kvp.AzureAD_WVDTenantId
            End If
            newTenant.AzureSubscriptionId = kvp.SubscriptionId
        End Using

        newTenant.Description = Utilities.GetClientName(companyCode)
        newTenant.FriendlyName = Utilities.GetClientName(companyCode)
        newTenant.TenantGroupName = "Default Tenant Group"
        If Not String.IsNullOrWhiteSpace(newTenantName) Then
            newTenant.TenantName = newTenantName
        Else
            ' With an empty or whitespace name, company "ABC" gives tenant "ABC" under "Default
            ' Tenant Group".
            newTenant.TenantName = companyCode
        End If

#End Region

        Dim res As System.Net.WebResponse

        Dim azrm As New AzureRM
        Dim _RetryFlg As Boolean = False
        Try
            'URL
            Dim URL As New Uri($"{wvdAPI}/TenantGroups/{newTenant.TenantGroupName}/Tenants/{newTenant.TenantName}")
            'HttpWebRequest
            Dim ApiReq As Net.HttpWebRequest = CType(Net.WebRequest.Create(URL), Net.HttpWebRequest)
            ApiReq.Method = "POST"
            ApiReq.ContentType = "application/json"
            ApiReq.Headers.Add("Authorization", $"{"Bearer"} {wvdAccessToken}")
            'Content
            Using Stm As New StreamWriter(ApiReq.GetRequestStream())
                ' The entire tenant object, including Description and FriendlyName, becomes the
                ' request body.
                Dim JsonLine As String = New JavaScriptSerializer().Serialize(newTenant)
                Stm.Write(JsonLine)
            End Using

            res = Await ApiReq.GetResponseAsync
            ' The success body is ignored, and closing the response releases the connection.
            res.Close()
        Catch ex As Net.WebException
            Dim webEx = ex
            Dim response = CType(webEx.Response, Net.HttpWebResponse)
            ' Only Conflict on the company code's own name triggers a retry. Other HTTP errors are
            ' logged with the response body and rethrown with only the message.
            If response?.StatusCode = Net.HttpStatusCode.Conflict AndAlso String.IsNullOrWhiteSpace(newTenantName) Then
                ' Await cannot appear in a Catch block, so the retry is only flagged here and runs
                ' after the Try.
                _RetryFlg = True
                response.Close()
                GlobalExceptionLogger.LogManual(New Exception($"Tenant Name: {companyCode} already exist. Will alter tenant name and recreate."))
            ElseIf response Is Nothing Then
                Throw New Exception(webEx.Message)
            Else
                Using errorReader As New StreamReader(webEx.Response.GetResponseStream())
                Dim _ErrorMessage As String = errorReader.ReadToEnd()
                GlobalExceptionLogger.LogManual(New Exception(_ErrorMessage))
                End Using
                response.Close()
                Throw New Exception(webEx.Message)
            End If

        End Try

        If _RetryFlg Then
            ' For data center "DC1" and company "ABC", the retry name is "DC1-ABC". Because that
            ' name is non-empty, a second Conflict is rethrown rather than retried, so recursion
            ' goes at most one level deep.
            Dim Result = Await CreateTenant(wvdAccessToken, companyCode, $"{DataCenterCode}-{companyCode}")
            Return Result
        Else
            ' The returned object carries the IDs and name that were actually sent.
            Return newTenant
        End If
    End Function
#End Region

End Class
End Namespace
