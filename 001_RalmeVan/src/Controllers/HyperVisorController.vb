' Serves three read-only GET endpoints that return the templates, machine size types and machine
' series of a data center. Each action reads the partner id from the Token request header and
' checks that this partner may use the requested data center, answering 404 if not. The size-type
' and series actions also require the data center's resource allocation type to be MachineSize,
' answering 400 otherwise, before calling the Hypervisor lookup. No state is shared between
' requests, because each call builds its own token service.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.WebApi.ActionFilters
Imports RalmeVan.Validators.Partner
Imports RalmeVan.Hypervisors

Namespace Controllers
    <AuthorizationRequired>
    <RoutePrefix("HyperVisor")>
    Public Class HyperVisorController
        Inherits ApiController

        ' GET: /HyperVisor/Template/{DataCenter}
        <Route("Template/{DataCenter}")>
        Public Function GetTemplate(<FromUri()> ByVal DataCenter As String) As List(Of Template)
            Dim FRService As New RalmeVan.authServices.TokenServices
            ' Single means a request with several Token values throws here instead of getting a
            ' chosen status code, and GetValues throws when the header is missing.
            Dim PartnerId As Integer = FRService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If Not isValidPartnerDataCenter(PartnerId, DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested data center is not valid."))
            End If

            Return Hypervisor.GetTemplates(DataCenter)
        End Function

        ' GET: /HyperVisor/MachineSizeTypes/{DataCenter}
        <Route("MachineSizeTypes/{DataCenter}")>
        Public Function GetMachineSizeType(<FromUri()> ByVal DataCenter As String) As List(Of MachineSizeType)
            Dim FRService As New RalmeVan.authServices.TokenServices
            Dim PartnerId As Integer = FRService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            ' The partner check runs before the allocation-type check, so a data center the
            ' partner may not use gets 404, never the 400 below.
            If Not isValidPartnerDataCenter(PartnerId, DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested data center is not valid."))
            End If
            ' The comparison ignores case, so "machinesize" passes, while any other allocation
            ' type is rejected.
            If Not Utilities.vDCResourceAllocationType(DataCenter).Equals("MachineSize", StringComparison.InvariantCultureIgnoreCase) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center does not support MachineSizeTypes."))
            End If
            Return Hypervisor.GetMachineSizeTypes(DataCenter)
        End Function

        ' GET: /HyperVisor/MachineSeries/{DataCenter}
        <Route("MachineSeries/{DataCenter}")>
        Public Function GetMachineSeries(<FromUri()> ByVal DataCenter As String) As List(Of MachineSeries)
            Dim FRService As New RalmeVan.authServices.TokenServices
            Dim PartnerId As Integer = FRService.GetPartnerId(Request.Headers.GetValues("Token").Single)

            If Not isValidPartnerDataCenter(PartnerId, DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested data center is not valid."))
            End If
            ' This is the same MachineSize requirement as for size types, so series are offered
            ' only where size types are.
            If Not Utilities.vDCResourceAllocationType(DataCenter).Equals("MachineSize", StringComparison.InvariantCultureIgnoreCase) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested data center does not support MachineSeries."))
            End If
            Return Hypervisor.GetMachineSeries(DataCenter)
        End Function


    End Class

End Namespace
