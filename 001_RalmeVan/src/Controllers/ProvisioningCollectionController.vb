' Serves provisioning collections over Web API: it lists operating systems, reads collections,
' copies a collection and fetches server connection credentials. Every action except the
' operating-system list first turns the "Token" request header into a partner id through
' TokenServices. It then checks that the partner may use the requested data center or collection
' before working through RalmeVanDbContext. A copy saves a new collection row, rebuilds its
' servers and, for shared collections, its applications through the ProvisioningCollection
' helpers, and then starts phase 1. The credentials action calls a per-data-center SOAP client and
' merges its answer with the domain and gateway settings of that data center.
Imports System.Web.Http
Imports System.ServiceModel
Imports System.Net.Http
Imports System.Data.Entity
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity.Owin
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers
''' <summary>
''' AuthorizationRequired sits on the class, so it applies to every action below; the copy and
''' credentials actions stack further access filters on top.
''' </summary>
<AuthorizationRequired()>
<RoutePrefix("ProvisioningCollection")>
Public Class ProvisioningCollectionController
    Inherits ApiController

#Region "GET Methods"
    ''' <summary>
    ''' The result is a fixed list of five names in the order added; neither the caller nor the
    ''' database changes it.
    ''' </summary>
    <Route("OperatingSystem")>
    Public Function GetOperatingSystems() As List(Of String)
        Dim ts As New authServices.TokenServices
        Dim OS As New List(Of String)
        OS.Add("Windows Server 2008 R2")
        OS.Add("Windows Server 2012 R2")
        OS.Add("Windows Server 2016")
        OS.Add("Windows Server 2019")
        OS.Add("Windows 10")
        Return OS
    End Function


    <Route("{DataCenterCode}")>
    Public Function GetProvisioningCollections(<FromUri()> DataCenterCode As String) As List(Of ProvisioningCollections.ProvisioningCollection)
        Dim ts As New authServices.TokenServices
        ' Single requires exactly one Token header value, so a missing or repeated header ends in
        ' an exception rather than a clean 4xx response.
        Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

        ' A data center code this partner may not use gets a 404 with the same shape as any other
        ' unknown value.
        If Not Validators.Partner.isValidPartnerDataCenter(PartnerId, DataCenterCode) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The supplied value for DataCenter is not valid."))
        End If

        Dim pcs As List(Of Data.ProvisioningCollection)
        Dim pljson As List(Of ProvisioningCollections.ProvisioningCollection)

        Using ctx As New Data.RalmeVanDbContext
            ' The rows are only read here, so AsNoTracking skips change tracking; only their ids
            ' are used below.
            pcs = (From t In ctx.ProvisioningCollections.AsNoTracking
                   Where t.DataCenter.Equals(DataCenterCode, StringComparison.InvariantCultureIgnoreCase)).ToList
            pljson = New List(Of ProvisioningCollections.ProvisioningCollection)

            ' Each matching row is rebuilt by the helper from its id, one helper call per
            ' collection; when no row matches, an empty list is returned rather than a 404.
            For Each pc In pcs
                pljson.Add(Helpers.ProvisioningCollection.GetProvisioningCollection(pc.ProvisioningCollectionId))
            Next
        End Using

        Return pljson

    End Function

    <Route("")>
    Public Function GetProvisioningCollection(<FromUri()> ProvisioningCollectionId As Integer) As ProvisioningCollections.ProvisioningCollection
        Dim ts As New authServices.TokenServices
        Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

        ' The validator gets both the partner and the collection id, so a missing collection and
        ' one the partner may not see both give the same 404.
        If Not Validators.ProvisioningCollection.isValidProvisioningCollectionId(PartnerId, ProvisioningCollectionId) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Provisioning Collection not found."))
        Else
            Return Helpers.ProvisioningCollection.GetProvisioningCollection(ProvisioningCollectionId)
        End If

    End Function
#End Region

#Region "POST Methods"
    ''' <summary>
    ''' The caller must also pass the master-partner and read-write filters; the id of the newly
    ''' created collection is returned.
    ''' </summary>
    <Route("Copy/{ProvisioningCollectionId}")>
    <WebApi.ActionFilters.MasterPartnerAccess()>
    <WebApi.ActionFilters.ReadWriteAccess()>
    Public Function POSTProvisioningCollectionCopy(<FromUri()> ProvisioningCollectionId As Integer, <FromBody()> ProvisioningCollectionCopy As ProvisioningCollections.ProvisioningCollectionCopy) As Integer
        Dim ts As New authServices.TokenServices
        Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

        Dim pcs As List(Of Data.ProvisioningCollection)
        Dim BadApps As String

        Using ctx As New Data.RalmeVanDbContext
            pcs = (From t In ctx.ProvisioningCollections Where t.ProvisioningCollectionId = ProvisioningCollectionId).ToList
            ' The checks run in order: existence, then partner access (also a 404), then an
            ' "Available" status, then a non-blank name. For example, a visible collection whose
            ' status is not Available fails with 400 before the name is checked.
            If pcs.Count = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Provisioning Collection not found."))
            ElseIf Not Validators.Partner.isValidPartnerDataCenter(PartnerId, pcs.Single.DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Provisioning Collection not found."))
            ElseIf Not pcs.Single.Status.Equals("Available", StringComparison.InvariantCultureIgnoreCase) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Provisioning Collection cannot be copied unless its current status is available."))
            ElseIf String.IsNullOrWhiteSpace(ProvisioningCollectionCopy.Name) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Name is required."))
            End If

            ' The validator returns a message text; blank or whitespace means the applications are
            ' acceptable, and any other text becomes the 400 body word for word.
            BadApps = Validators.ProvisioningCollection.isValidProvisioningCollectionApplications(PartnerId, ProvisioningCollectionCopy.Applications)
            If Not String.IsNullOrWhiteSpace(BadApps) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, BadApps))
            End If

            ' The copy takes the data center, default data share drive and operating system from
            ' the source, and the name and description from the request body. It always starts at
            ' version 1 with cache level 0.
            Dim pc As New Data.ProvisioningCollection
            pc.CreatedDateTime = Date.UtcNow
            pc.DataCenter = pcs.Single.DataCenter
            pc.DefaultDataShareDrive = pcs.Single.DefaultDataShareDrive
            pc.Description = ProvisioningCollectionCopy.Description
            pc.Name = ProvisioningCollectionCopy.Name
            pc.MinimumCacheLevel = 0
            pc.OperatingSystem = pcs.Single.OperatingSystem
            pc.PartnerId = PartnerId
            pc.ProvisioningCollectionPhase3Action = "Copy"
            pc.Status = "Server Creation In Progress"
            pc.Version = 1
            ctx.ProvisioningCollections.Add(pc)
            ' Saving here fills pc.ProvisioningCollectionId with the generated key, which the
            ' server, application and phase-1 helpers below all need.
            ctx.SaveChanges()

            Dim newpcservers As New List(Of ProvisioningCollections.pcServer)
            For Each ser In pcs.Single.ProvisioningCollectionServers
                Dim newP As New ProvisioningCollections.pcServer
                ' A null or zero data drive size means no data drive. For a size of 100, DataDrive
                ' is True, the size is 100 and the storage type is copied.
                If ser.DataDriveSizeGB.GetValueOrDefault(0) > 0 Then
                    newP.DataDrive = True
                    newP.DataDriveSizeGB = ser.DataDriveSizeGB.Value
                    newP.DataDriveStorageType = ser.DataDriveStorageType
                Else
                    newP.DataDrive = False
                End If
                newP.HyperVisorTemplateName = ser.HyperVisorTemplateName
                ' The role id is turned back into its name for the helper; Single throws if the
                ' role table has no row for that id, or more than one.
                newP.Role = (From t In ctx.dradario_ServerRoles Where t.ServerRoleID = ser.ServerRoleId Select t.ServerRoleName).Single
                newP.StorageType = ser.StorageType
                newpcservers.Add(newP)
            Next
            ' A source collection with no type id is treated as type 1, both here and in the enum
            ' conversion below.
            Helpers.ProvisioningCollection.POSTProvisioningCollectionServers(pc.ProvisioningCollectionId, newpcservers, pc.DataCenter, pcs.Single.ProvisioningCollectionTypeId.GetValueOrDefault(1))

            Dim xtype As Helpers.ProvisioningCollection.ProvisioningCollectionType = pcs.Single.ProvisioningCollectionTypeId.GetValueOrDefault(1)
            ' Applications from the body are added only for shared collections; other types still
            ' had them validated above but ignore them.
            If xtype = Helpers.ProvisioningCollection.ProvisioningCollectionType.Shared Then
                Helpers.ProvisioningCollection.POSTProvisioningCollectionApplications(pc.ProvisioningCollectionId, ProvisioningCollectionCopy.Applications)
            End If

            ' Phase 1 starts only after the row, its servers and any applications are stored.
            Helpers.ProvisioningCollection.BeginPhase1(pc.DataCenter, pc.ProvisioningCollectionId)

            Return pc.ProvisioningCollectionId

        End Using
    End Function
#End Region

#Region "Functions for Servers"
    ''' <summary>
    ''' The collection id and the RequestedBy text come from the query string; RequestedBy must not
    ''' be blank.
    ''' </summary>
    <Route("Credentials/{ServerName}")>
    <WebApi.ActionFilters.ReadWriteAccess()>
    Public Function GetServerCredentials(<FromUri()> ServerName As String, <FromUri()> ProvisioningCollectionId As Integer, <FromUri()> RequestedBy As String) As Servers.Credentials
        Dim ts As New authServices.TokenServices
        Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

        If String.IsNullOrWhiteSpace(RequestedBy) Then
            Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "RequestedBy is required."))
        End If

        Using ctx As New Data.RalmeVanDbContext
            Dim pcs As List(Of Data.ProvisioningCollection)
            Dim server As List(Of Data.ProvisioningCollectionServer)

            pcs = (From t In ctx.ProvisioningCollections Where t.ProvisioningCollectionId = ProvisioningCollectionId).ToList
            If pcs.Count = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Provisioning Collection not found."))
            ElseIf Not Validators.Partner.isValidPartnerDataCenter(PartnerId, pcs.Single.DataCenter) Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Provisioning Collection not found."))
            End If

            ' The server must belong to the given collection; its name is compared without regard
            ' to case.
            server = (From t In ctx.ProvisioningCollectionServers
                      Where t.ProvisioningCollectionId = ProvisioningCollectionId And t.ServerName.Equals(ServerName, StringComparison.InvariantCultureIgnoreCase)).ToList
            If server.Count = 0 Then
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested server does not exist."))
            End If

            Dim client As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(pcs.Single.DataCenter)
            Dim GetCredentialsReturnValue As QuadaRix.ClientServerConnectionCredentialsReturnValues
            ' Close runs on success and Abort on any failure before rethrowing, so the SOAP
            ' channel is shut down either way.
            Try
                ' The auth token and the client both come from the collection's data center, so
                ' each data center is reached through its own settings.
                GetCredentialsReturnValue = client.GetClientServerConnectionCredentials(QuadaRixWS.GetAuthToken2(pcs.Single.DataCenter), ServerName, RequestedBy, "IIT", RequestedBy)
                client.Close()
            Catch
                client.Abort()
                Throw
            End Try

            ' A reply without CommandSuccessful becomes a 500. On success the credentials are
            ' combined with the domain and gateway address of the data center row, and Single
            ' requires exactly one such row.
            If GetCredentialsReturnValue.CommandSuccessful Then
                Dim dcCode As String = pcs.Single.DataCenter
                Dim dc = (From t In ctx.dradario_DataCenters Where t.DataCenterCode.Equals(dcCode, StringComparison.InvariantCultureIgnoreCase)).Single
                Dim Credential As New Servers.Credentials
                Credential.Domain = dc.Domain
                Credential.h5Gateway = dc.h5PortalGatewayAddress
                Credential.Password = GetCredentialsReturnValue.Password
                Credential.UserName = GetCredentialsReturnValue.UserName

                Return Credential

            Else
                Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.InternalServerError, "Could not obtain credentials for server."))
            End If


        End Using
    End Function

#End Region

End Class


End Namespace
