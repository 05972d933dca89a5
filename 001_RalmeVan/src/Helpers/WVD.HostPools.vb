' Reads and creates host pools through the REST service at wvdAPI using bearer-token HTTP
' requests, and combines each pool with company resource-pool settings and a session host count
' from a SOAP service. GetHostPools follows the paged listing by recursing on the "next" response
' header, and maps each entry to a HostPool the same way GetHostPool maps a single pool.
' GetHostPool catches and logs failures and returns Nothing, while GetHostPools and PostHostPool
' let exceptions reach the caller. PostHostPool creates the pool first and patches its desktop
' application group only after the creation request has returned.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports RalmeVan.Models.WVD
Namespace Helpers
Partial Public Class WVD

#Region "HostPool Fuctions"

    ''' <summary>
    ''' Returns every host pool of the tenant across all pages. Each pool is marked Managed when a
    ''' resource pool with the same name exists for the company. No exception is caught here, so a
    ''' failed request, lookup or SOAP call fails the whole listing.
    ''' </summary>
    Public Async Function GetHostPools(wvdAccessToken As String, companyCode As String, tenantName As String, tenantGroupName As String, Optional nextPage As String = "") As Task(Of List(Of HostPool))

        Dim newAddress

        ' An empty nextPage marks the first call, which asks for up to 1000 pools sorted by name
        ' in ascending order.
        If String.IsNullOrWhiteSpace(nextPage) Then
            newAddress = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/?PageSize=1000&LastEntry=&SortField=HostPoolName&IsDescending=False&InitialSkip=0")
        Else
            ' On recursive calls nextPage holds the path taken from the previous response's "next"
            ' header, appended to wvdAPIbase.
            newAddress = New Uri($"{wvdAPIbase}{nextPage}")
        End If


        Dim request As HttpWebRequest = WebRequest.Create(newAddress)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"Bearer {wvdAccessToken}")

        Dim response As WebResponse = Await request.GetResponseAsync()
        Dim hostList As List(Of ExistingHostPoolWVD) = Nothing

        Dim dataStream As Stream = response.GetResponseStream()
        Using reader As New StreamReader(dataStream)
            Dim responseFromServer As String = reader.ReadToEnd()
            hostList = JsonConvert.DeserializeObject(Of List(Of ExistingHostPoolWVD))(responseFromServer)
        End Using

        ' GetValues returns Nothing when the header is absent, and that ends the recursion.
        Dim nextOne As String() = response.Headers.GetValues("next")
        Dim nextHostPools As List(Of HostPool) = Nothing
        If nextOne IsNot Nothing Then
            ' The next page is fetched before this page is mapped. For 2500 pools, three calls
            ' return 1000, 1000 and 500 entries, and each level appends the deeper result after
            ' its own, so the final order matches the page order.
            nextHostPools = Await GetHostPools(wvdAccessToken, companyCode, tenantName, tenantGroupName, nextOne(0))
        End If


        Dim myHostPools As New List(Of HostPool)

        ' Resource pools are loaded once per page and matched in memory by name, where GetHostPool
        ' queries by pool name.
        Dim hrResources As List(Of ResourceManagment.ResourcePool) = Await ResourceManagement.GetResourcePools(companyCode, "", Utilities.GetCompanyPartnerId(companyCode), False)

        For Each hPool In hostList
            Dim myRecord As New HostPool With _
            {.FriendlyName = hPool.FriendlyName,
             .HostPoolName = hPool.HostPoolName,
             .LoadBalancerType = GetLoadBalancerTypeName(hPool.LoadBalancerType),
             .MaxSessionLimit = hPool.MaxSessionLimit,
             .Persistent = hPool.Persistent,
             .TenantName = tenantName,
             .ValidationEnv = hPool.ValidationEnv
            }

            ' Persistent pools are single-user, so the limit reported by the service is replaced
            ' with 1.
            If hPool.Persistent Then
                myRecord.HostPoolType = "VDI User"
                myRecord.MaxSessionLimit = 1
            Else
                myRecord.HostPoolType = "Shared"
            End If

            ' The match is an exact, case-sensitive name comparison, and Find takes the first
            ' match.
            Dim foundHr As ResourceManagment.ResourcePool = hrResources.Find(Function(x) x.ResourcePoolName = myRecord.HostPoolName)

            ' Template, machine size and ephemeral disk are copied only when fixed allocation
            ' settings exist, but Managed depends only on the match.
            If foundHr IsNot Nothing Then

                If foundHr.FixedResourceAllocationTypeSettings IsNot Nothing Then
                    myRecord.EphemeralDisk = foundHr.FixedResourceAllocationTypeSettings.EphemeralDisk
                    myRecord.TemplateName = foundHr.FixedResourceAllocationTypeSettings.TemplateName
                    myRecord.MachineSize = foundHr.FixedResourceAllocationTypeSettings.MachineSize
                End If

                myRecord.Managed = True
            Else
                myRecord.Managed = False
            End If

            ' A new SOAP client and auth token are obtained for every pool and the client is
            ' closed after one count request.
            Dim crManager As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(companyCode)
            Dim crAuth As String = QuadaRixWS.GetAuthToken(companyCode)

            myRecord.SessionHostsCount = crManager.GetResourcePoolServerCount(crAuth, companyCode, myRecord.HostPoolName)

            crManager.Close()

            myHostPools.Add(myRecord)
        Next

        If nextHostPools IsNot Nothing Then
            myHostPools.AddRange(nextHostPools)
        End If

        Return myHostPools

    End Function
    ''' <summary>
    ''' Builds one HostPool the same way GetHostPools does. It returns Nothing when the pool does
    ''' not exist (404) or when any other failure is logged.
    ''' </summary>
    Public Async Function GetHostPool(wvdAccessToken As String, companyCode As String, tenantName As String, tenantGroupName As String, hostPoolName As String) As Task(Of HostPool)

        Try

            Dim newAddress = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{hostPoolName}")
            Dim request As HttpWebRequest = WebRequest.Create(newAddress)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.Headers.Add("Authorization", $"Bearer {wvdAccessToken}")

            Dim response As WebResponse = Await request.GetResponseAsync()
            Dim host As ExistingHostPoolWVD = Nothing

            Dim dataStream As Stream = response.GetResponseStream()
            Using reader As New StreamReader(dataStream)
                Dim responseFromServer As String = reader.ReadToEnd()
                host = JsonConvert.DeserializeObject(Of ExistingHostPoolWVD)(responseFromServer)
            End Using

            Dim myRecord As New HostPool With
            {
                .FriendlyName = host.FriendlyName,
                .HostPoolName = host.HostPoolName,
                .LoadBalancerType = GetLoadBalancerTypeName(host.LoadBalancerType),
                .MaxSessionLimit = host.MaxSessionLimit,
                .Persistent = host.Persistent,
                .TenantName = tenantName,
                .ValidationEnv = host.ValidationEnv
                }

            If host.Persistent Then
                myRecord.HostPoolType = "VDI User"
                myRecord.MaxSessionLimit = 1
            Else
                myRecord.HostPoolType = "Shared"
            End If

            ' A failed resource-pool lookup is ignored, so the pool is still returned with Managed
            ' and the template fields left at their defaults.
            Try

                Dim hrResources As List(Of ResourceManagment.ResourcePool) = Await ResourceManagement.GetResourcePools(companyCode, hostPoolName, Utilities.GetCompanyPartnerId(companyCode), False)
                If hrResources.Count > 0 Then
                    ' Single assumes exactly one match. More than one match throws, and the empty
                    ' Catch below absorbs the exception.
                    If hrResources.Single.FixedResourceAllocationTypeSettings IsNot Nothing Then
                        myRecord.EphemeralDisk = hrResources.Single.FixedResourceAllocationTypeSettings.EphemeralDisk
                        myRecord.TemplateName = hrResources.Single.FixedResourceAllocationTypeSettings.TemplateName
                        myRecord.MachineSize = hrResources.Single.FixedResourceAllocationTypeSettings.MachineSize
                    End If

                    myRecord.Managed = True
                Else
                    myRecord.Managed = False
                End If

            Catch ex As Exception
            End Try

            ' Declared outside the Try so the Catch can abort a client that was created before the
            ' failure. Abort is skipped when creation itself failed.
            Dim crManager As QuadaRix.QuadaRixSoapClient = Nothing
            Try
                crManager = QuadaRixWS.CWManager(companyCode)
                Dim crAuth As String = QuadaRixWS.GetAuthToken(companyCode)

                myRecord.SessionHostsCount = crManager.GetResourcePoolServerCount(crAuth, companyCode, myRecord.HostPoolName)

                crManager.Close()
            Catch ex As Exception
                ' Abort, not Close, is used on the failure path. SessionHostsCount then keeps its
                ' default.
                crManager?.Abort()
            End Try

            Return myRecord

        Catch WebEx As WebException
            Dim httpResponse As HttpWebResponse = WebEx.Response

            ' A WebException with no response, such as a connection failure, is logged without a
            ' body.
            If httpResponse Is Nothing Then
                GlobalExceptionLogger.LogManual(WebEx)
            ElseIf httpResponse.StatusCode <> 404 Then
                GlobalExceptionLogger.LogManual(WebEx)
                Using errorReader As New StreamReader(WebEx.Response.GetResponseStream())
                Dim strErr = errorReader.ReadToEnd()
                GlobalExceptionLogger.LogManual(New Exception(strErr))
                End Using
            End If
            httpResponse?.Close()
            Return Nothing

        Catch ex As Exception
            ' The company code and pool name are logged first so the following exception can be
            ' traced to its input.
            GlobalExceptionLogger.LogManual(New Exception($"company code: {companyCode} host pool name: {hostPoolName}"))
            GlobalExceptionLogger.LogManual(ex)
            Return Nothing

        End Try

    End Function
    ''' <summary>
    ''' Creates the host pool and then sets up its desktop application group. A non-success response
    ''' throws a WebException from GetResponseAsync, so the patch is never sent for a failed
    ''' creation.
    ''' </summary>
    Public Async Function PostHostPool(wvdAccessToken As String, tenantName As String, tenantGroupName As String, HostPool As HostPoolWVD) As Task

        Dim newAddress = New Uri($"{wvdAPI}/TenantGroups/{tenantGroupName}/Tenants/{tenantName}/HostPools/{HostPool.HostPoolName}")
        Dim request As HttpWebRequest = WebRequest.Create(newAddress)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", $"Bearer {wvdAccessToken}")

        ' The body must be written and its stream closed before GetResponseAsync sends the
        ' request. This body is serialized with JavaScriptSerializer, not with Newtonsoft.
        Using streamWriter = New StreamWriter(request.GetRequestStream())
            Dim json = New JavaScriptSerializer().Serialize(HostPool)
            streamWriter.Write(json)
        End Using

        ' The response is only awaited for its status and then disposed unread.
        Using response As WebResponse = Await request.GetResponseAsync()
        End Using
        Dim newRDSApp As New RDSRemoteDesktop
        newRDSApp.appGroupName = "Desktop Application Group"
        newRDSApp.description = ""
        newRDSApp.friendlyName = HostPool.HostPoolName
        newRDSApp.hostPoolName = HostPool.HostPoolName
        newRDSApp.remoteDesktopName = "Remote Desktop"
        newRDSApp.tenantGroupName = tenantGroupName
        newRDSApp.tenantName = tenantName

        ' Runs after creation because the patch addresses the new pool by name under the "Desktop
        ' Application Group" group.
        Await PatchRDSRemoteDesktop(wvdAccessToken, tenantName, tenantGroupName, HostPool.HostPoolName, "Desktop Application Group", newRDSApp)

    End Function

#End Region

End Class
End Namespace
