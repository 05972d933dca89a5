' Handles a PUT request that checks whether a partner's existing Azure virtual network can be used
' for one of its data centers. The partner comes from the request's Token header, and the matching
' provisioning record supplies the Azure credentials, subscription and location that fill a
' deploymentSpecifics object. The helper first fetches a network with those specifics and then
' validates it. The outcome is returned as an ExistingNetworkValidation rather than as an HTTP
' error.
Imports RalmeVan.Models

Imports System.Web.Http
Imports System.Web.Http.Description
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports System.Net.Http
Imports System.Web.Http.ModelBinding
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Web.Http.Results
Imports RalmeVan.Helpers
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Models.cjDeploy
Imports System.Web.Http.Cors
Imports Twilio
Imports RalmeVan.Models.SNA
Imports RalmeVan.Models.Audit
Imports RalmeVan.authServices
Imports System.Net.Http.Headers
Imports System.Net
Imports RalmeVan.Models.DataCenter
Imports RalmeVan.Data
Imports System.Data.Entity
Imports System.Threading.Tasks
Imports RalmeVan.Helpers.cjDeploy
Imports System.Data.SqlClient
Imports Microsoft.Azure.Management.Storage.Fluent.Models
Imports RalmeVan.Models.Deployment
Imports System.Data.Entity.Core.Objects
Imports System.Linq.Dynamic
Imports RalmeVan.Models.ATSS
Imports Microsoft.Rest.Azure.OData


Namespace Controllers
    Partial Public Class DataCenterProvisioningController
        Inherits System.Web.Http.ApiController


#Region "Azure"

#Region "Existing Network"

        ' PUT DataCenterProvisioning/Azure/ExistingNetwork?DataCenterCode={DataCenterCode}
        <Route("Azure/ExistingNetwork")>
        <MasterPartnerAccess>
        Public Async Function PutAzureExistingNetwork(<FromUri> DataCenterCode As String) As Task(Of ExistingNetworkValidation)
            ' Authentication variables
            Dim TokenServices As New RalmeVan.authServices.TokenServices
            ' GetValues throws when the Token header is absent and Single throws when it appears
            ' more than once, so exactly one Token header must be sent.
            Dim SelectedPartnerId = TokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' Deployment variables
            Dim DeploymentHelpers As New RalmeVan.Helpers.cjDeploy
            Dim DeploymentSpecifics As New deploymentSpecifics

            Using dbEntities As New RalmeVanDbContext
                ' The filter is scoped to the caller's partner, so a code that belongs to another
                ' partner finds nothing and leads to the 404 below, just like an unknown code; the
                ' code comparison ignores case.
                Dim DataCenterProvisioning = dbEntities.DataCenterProvisionings.AsNoTracking _
                .Where(Function(t) (t.PartnerId = SelectedPartnerId) And
                                   (t.DataCenterCode.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase))) _
                .FirstOrDefault
                If (DataCenterProvisioning Is Nothing) Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound,
                                                "The supplied data center code is not valid."))
                End If

                DeploymentSpecifics.ClientId = DataCenterProvisioning.AzureInfrastructureDSApplicationClientId
                Dim EncryptionHelper As New RalmeVan.Helpers.encryptionHelper
                ' The application key is stored encrypted and is decrypted here before it is used
                ' as the client secret.
                DeploymentSpecifics.ClientSecret = EncryptionHelper.DecryptData(DataCenterProvisioning.AzureInfrastructureDSApplicationKey)
                DeploymentSpecifics.DataCenterCode = DataCenterCode
                DeploymentSpecifics.PartnerCode = Utilities.GetPartnerCode(SelectedPartnerId)
                DeploymentSpecifics.ResourceGroupLocation = DataCenterProvisioning.AzureInfrastructureLocation
                ' The resource group name is the data center code itself, not a separately stored
                ' value.
                DeploymentSpecifics.ResourceGroupName = DataCenterCode
                DeploymentSpecifics.SubscriptionId = DataCenterProvisioning.AzureInfrastructureSubscriptionId
                DeploymentSpecifics.TenantId = DataCenterProvisioning.AzureInfrastructureTenantId
            End Using

            ' Get all networks in subscription
            Dim ExistingNetworkValidation As New ExistingNetworkValidation
            ' The fetch runs outside the Try, so any exception it raises reaches the caller
            ' instead of becoming a failed validation result.
            Dim UsableExistingNetwork = Await DeploymentHelpers.GetExistingAzureNetworks(DeploymentSpecifics, 0)

            Try
                Await DeploymentHelpers.ValidateExistingAzureNetwork(UsableExistingNetwork)
                ExistingNetworkValidation.Success = True
                ExistingNetworkValidation.Network = UsableExistingNetwork
                Return ExistingNetworkValidation
            Catch ex As Net.WebException
                ExistingNetworkValidation.Success = False
                ExistingNetworkValidation.ErrorMessage = "There was an error validating the network"
                ExistingNetworkValidation.Network = UsableExistingNetwork
                Return ExistingNetworkValidation
            End Try
        End Function

#End Region

#End Region

    End Class
End Namespace
