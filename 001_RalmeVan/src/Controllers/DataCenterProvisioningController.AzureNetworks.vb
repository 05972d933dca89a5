' Exposes three Web API endpoints for partners with master partner access to inspect and validate
' Azure resources for one of their data centers. Each action reads the caller's partner id from
' the Token header and loads that partner's DataCenterProvisioning row for the requested data
' center code. It then copies the row's Azure credentials into a deploymentSpecifics object. Only
' after the database context is closed does each action await the cjDeploy helper with those
' specifics. The actions are independent and need no particular call order.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports RalmeVan.Models.cjDeploy
Imports RalmeVan.Helpers

Namespace Controllers
    Partial Public Class DataCenterProvisioningController
        Inherits ApiController

        <Route("Azure/ResourceGroups")>
        <WebApi.ActionFilters.MasterPartnerAccess>
        Public Async Function GetExistingAzureResourceGroups(<FromUri> ByVal DataCenterCode As String) As Task(Of List(Of ResourceGroup))
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            ' GetValues throws if the Token header is absent, and Single throws if it carries more
            ' than one value, so exactly one token is required before any lookup.
            Dim partnerId As Integer = tokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim cjDeployer As New RalmeVan.Helpers.cjDeploy
            Dim deploymentSpecifics As New deploymentSpecifics
            Dim DCProvisioning As Data.DataCenterProvisioning

            Using Context As New RalmeVanDbContext
                ' The row must belong to the caller's partner and match the code with a
                ' case-insensitive comparison, so a request for dc01 can find a row stored as DC01
                ' but never another partner's row.
                DCProvisioning = (From t In Context.DataCenterProvisionings.AsNoTracking
                                  Where t.PartnerId = partnerId _
                                     And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                ' A missing row becomes a 404 before any key is decrypted or any remote call is
                ' made.
                If DCProvisioning Is Nothing Then
                    Dim responseMessage = Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center code is not valid.")
                    Throw New HttpResponseException(responseMessage)
                End If

                deploymentSpecifics.ClientId = DCProvisioning.AzureInfrastructureDSApplicationClientId
                Dim encryptionHelper As New encryptionHelper

                ' The stored application key goes through DecryptData before use, and the plain
                ' result is held only in deploymentSpecifics.
                deploymentSpecifics.ClientSecret = encryptionHelper.DecryptData(DCProvisioning.AzureInfrastructureDSApplicationKey)
                deploymentSpecifics.DataCenterCode = DataCenterCode
                deploymentSpecifics.PartnerCode = Utilities.GetPartnerCode(partnerId)
                ' Location and group name are left blank here, whereas the network actions target
                ' the group named after the data center code, in the provisioned location.
                deploymentSpecifics.ResourceGroupLocation = ""
                deploymentSpecifics.ResourceGroupName = ""
                deploymentSpecifics.SubscriptionId = DCProvisioning.AzureInfrastructureSubscriptionId
                deploymentSpecifics.TenantId = DCProvisioning.AzureInfrastructureTenantId
            End Using
            ' The await runs after End Using, so the context is already disposed and only the
            ' values copied above reach the remote call.
            Return Await cjDeployer.GetResourceGroups(deploymentSpecifics)
        End Function

        ''' <summary>
        ''' Returns the networks cjDeploy reports for the data center, using the same partner and
        ''' code lookup as the resource group action.
        ''' </summary>
        <Route("Azure/Network")>
        <WebApi.ActionFilters.MasterPartnerAccess>
        Public Async Function GetExistingAzureNetworks(<FromUri> ByVal DataCenterCode As String) As Task(Of List(Of Network))
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim cjDeployer As New RalmeVan.Helpers.cjDeploy
            Dim deploymentSpecifics As New deploymentSpecifics
            Dim DCProvisioning As Data.DataCenterProvisioning
            Dim nets As List(Of Network)

            Using Context As New RalmeVanDbContext
                DCProvisioning = (From t In Context.DataCenterProvisionings.AsNoTracking
                                  Where t.PartnerId = partnerId _
                                     And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                If DCProvisioning Is Nothing Then
                    Dim responseMessage = Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center code is not valid.")
                    Throw New HttpResponseException(responseMessage)
                End If

                deploymentSpecifics.ClientId = DCProvisioning.AzureInfrastructureDSApplicationClientId
                Dim encryptionHelper As New encryptionHelper

                deploymentSpecifics.ClientSecret = encryptionHelper.DecryptData(DCProvisioning.AzureInfrastructureDSApplicationKey)
                deploymentSpecifics.DataCenterCode = DataCenterCode
                deploymentSpecifics.PartnerCode = Utilities.GetPartnerCode(partnerId)
                deploymentSpecifics.ResourceGroupLocation = DCProvisioning.AzureInfrastructureLocation
                ' The group name is the code exactly as the caller sent it, not the casing stored
                ' in the row: a request for dc01 uses dc01.
                deploymentSpecifics.ResourceGroupName = DataCenterCode
                deploymentSpecifics.SubscriptionId = DCProvisioning.AzureInfrastructureSubscriptionId
                deploymentSpecifics.TenantId = DCProvisioning.AzureInfrastructureTenantId
            End Using
            nets = Await cjDeployer.GetExistingAzureNetworks(deploymentSpecifics, 0)

            Return nets
        End Function

        ''' <summary>
        ''' Validates the requested address space, and optionally an existing AD network name,
        ''' through cjDeploy and returns the resulting network list. Its setup matches
        ''' GetExistingAzureNetworks.
        ''' </summary>
        <Route("Azure/Network")>
        <WebApi.ActionFilters.MasterPartnerAccess>
        Public Async Function PutAzureNetwork(<FromUri> ByVal DataCenterCode As String, <FromUri> ByVal AddressSpace As String, <FromUri> Optional ByVal ExistingADNetworkName As String = "") As Task(Of List(Of Network))
            Dim tokenServices As New RalmeVan.authServices.TokenServices
            Dim partnerId As Integer = tokenServices.GetPartnerId(Me.Request.Headers.GetValues("Token").Single)
            Dim cjDeployer As New RalmeVan.Helpers.cjDeploy
            Dim deploymentSpecifics As New deploymentSpecifics
            Dim DCProvisioning As Data.DataCenterProvisioning
            Dim nets As List(Of Network)

            Using Context As New RalmeVanDbContext
                DCProvisioning = (From t In Context.DataCenterProvisionings.AsNoTracking
                                  Where t.PartnerId = partnerId _
                                     And t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
                If DCProvisioning Is Nothing Then
                    Dim responseMessage = Request.CreateErrorResponse(HttpStatusCode.NotFound, "The supplied data center code is not valid.")
                    Throw New HttpResponseException(responseMessage)
                End If

                deploymentSpecifics.ClientId = DCProvisioning.AzureInfrastructureDSApplicationClientId
                Dim encryptionHelper As New encryptionHelper

                deploymentSpecifics.ClientSecret = encryptionHelper.DecryptData(DCProvisioning.AzureInfrastructureDSApplicationKey)
                deploymentSpecifics.DataCenterCode = DataCenterCode
                deploymentSpecifics.PartnerCode = Utilities.GetPartnerCode(partnerId)
                deploymentSpecifics.ResourceGroupLocation = DCProvisioning.AzureInfrastructureLocation
                deploymentSpecifics.ResourceGroupName = DataCenterCode
                deploymentSpecifics.SubscriptionId = DCProvisioning.AzureInfrastructureSubscriptionId
                deploymentSpecifics.TenantId = DCProvisioning.AzureInfrastructureTenantId
            End Using

            ' Only WebException is translated here; any other exception from the validation call
            ' propagates unchanged.
            Try
                nets = Await cjDeployer.ValidateAzureNetwork(DataCenterCode, deploymentSpecifics, AddressSpace, ExistingADNetworkName)
            Catch ex As WebException
                Using response As HttpWebResponse = ex.Response
                    ' A 409 from the remote service is passed on as a 409 whose message is the
                    ' remote response body. When ex.Response is Nothing, the null-conditional
                    ' yields Nothing, so the test fails and control reaches the generic path.
                    If response?.StatusCode = HttpStatusCode.Conflict Then
                        Dim responseContent = New StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
                        Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, responseContent))
                    End If
                    ' Every other status is logged and reported as a 400 with a fixed message, so
                    ' a remote 500 reaches the caller as a 400.
                    GlobalExceptionLogger.LogManual(ex)
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "There was an error validating the network."))
                End Using
            End Try

            Return nets
        End Function

    End Class
End Namespace
