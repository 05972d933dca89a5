Imports System.Net
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Data.SqlClient
Imports RalmeVan.Models.CloudInsights
Imports RalmeVan.Helpers
Imports Newtonsoft.Json
Imports System.Net.Http.Formatting
Imports System.Configuration

Namespace Helpers
  Public Class CloudInsights


    ''' <summary>
    ''' Posts a pre-provision request with the owner's details and both notification flags set to
    ''' True. success is computed locally from the response, not read from it.
    ''' </summary>
    Public Async Function CreatePreProvisionCITenant(email As String, name As String, company As String) As Task(Of ciPreProvisionResult)
      Dim preProvisionTenant As New ciPreProvisionTenant
      preProvisionTenant.notification = New ciTenantNotification With {.emailOwner = True, .registration = True}
      preProvisionTenant.preProvisionOwner = New ciPreProvisionOwner With {.email = email, .name = name, .company = company}

      Dim Serializer As New CommonHelperFunctions
      'CloudInsights Tenants Create
      Dim SerializedTenant As String = Serializer.Serialize(Of ciPreProvisionTenant)(preProvisionTenant)
      Dim FinalURL As New Uri(String.Format("{0}/tenants", APIUrls.CloudInsightsAPI))
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", String.Format("Bearer {0}", System.Configuration.ConfigurationManager.AppSettings("CloudInsightsBlueAPIToken"))}
            }
      Dim jSetting As New JsonSerializerSettings With {
            .MissingMemberHandling = MissingMemberHandling.Ignore
            }
      ' Response text comes back as a string and is parsed below, so any transport failure inside
      ' QueryAPIAsync surfaces here, outside the Try.
      Dim apiResponseData = Await Serializer.QueryAPIAsync(FinalURL, "POST", SerializedTenant, httpHeaders)


      Dim PreProvisionResult As New ciPreProvisionResult
      Try
        PreProvisionResult = JsonConvert.DeserializeObject(Of ciPreProvisionResult)(apiResponseData, jSetting)
        ' Success requires both errorMessage and message to be null or empty; a non-empty value in
        ' either marks the call as failed.
        If String.IsNullOrEmpty(PreProvisionResult.errorMessage) AndAlso String.IsNullOrEmpty(PreProvisionResult.message) Then
          PreProvisionResult.success = True
        Else
          PreProvisionResult.success = False
        End If
      Catch ex As Exception
        ' On a parse failure the whole exception text, including stack trace, becomes
        ' errorMessage, so callers should not show it verbatim.
        GlobalExceptionLogger.LogManual(ex)
        PreProvisionResult.errorMessage = ex.ToString
        PreProvisionResult.success = False
      End Try
      Return (PreProvisionResult)
    End Function
    ''' <summary>
    ''' Reads one tenant's status by ID with the blue token. Failure is judged by null checks, so an
    ''' empty-string message still counts as success here, unlike the empty-string test in
    ''' CreatePreProvisionCITenant.
    ''' </summary>
    Public Async Function CheckTenantStatus(tenantID As String) As Task(Of ciCheckStatusResult)

      Dim Serializer As New CommonHelperFunctions
      ''''Check tenant status
      Dim FinalURL As New Uri(String.Format("{0}/tenants/" & tenantID, APIUrls.CloudInsightsAPI))
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", String.Format("Bearer {0}", System.Configuration.ConfigurationManager.AppSettings("CloudInsightsBlueAPIToken"))}
            }
      Dim jSetting As New JsonSerializerSettings With {
            .MissingMemberHandling = MissingMemberHandling.Ignore
            }
      Dim apiResponseData = Await Serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)

      Dim checkStatusResult As New ciCheckStatusResult
      Try
        checkStatusResult = JsonConvert.DeserializeObject(Of ciCheckStatusResult)(apiResponseData, jSetting)
        If checkStatusResult.message IsNot Nothing Or checkStatusResult.errorMessage IsNot Nothing Then
          checkStatusResult.success = False
        Else
          checkStatusResult.success = True
        End If
      Catch ex As Exception
        GlobalExceptionLogger.LogManual(ex)
        checkStatusResult.success = False
        checkStatusResult.errorMessage = ex.ToString
      End Try
      Return (checkStatusResult)

    End Function


    ''' <summary>
    ''' Posts the requested role to the tenant's authorize endpoint. There is no Try here, so a
    ''' deserialization exception reaches the caller, and no success flag is set on the result.
    ''' </summary>
    Public Async Function CreateGreenToken(tenantID As String, role As String) As Task(Of ciCreateGreenTokenResult)
      Dim serializer As New CommonHelperFunctions
      'create tenant green token
      Dim body As New ciCreateGreenToken With {.role = role}
      Dim FinalURL As New Uri(String.Format("{0}/tenants/" & tenantID & "/authorize", APIUrls.CloudInsightsAPI))
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", String.Format("Bearer {0}", System.Configuration.ConfigurationManager.AppSettings("CloudInsightsBlueAPIToken"))}
        }

      Dim FinalBody As String = serializer.Serialize(Of ciCreateGreenToken)(body)
      Dim jSetting As New JsonSerializerSettings With {
            .MissingMemberHandling = MissingMemberHandling.Ignore
            }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "POST", FinalBody, httpHeaders)
      Dim CreateTokenResult = JsonConvert.DeserializeObject(Of ciCreateGreenTokenResult)(apiResponseData, jSetting)

      Return (CreateTokenResult)
    End Function

    '' POST /rest/v1/collector/datasources/test/
    Public Async Function POSTCIDataCollectorConfigTest(RequestBody As CIDataCollectorRequest, greenToken As String, hostURI As String) As Task(Of List(Of CITestDataCollectorConfigResponse))

      Dim serializer As New CommonHelperFunctions

      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/collector/datasources/test/")
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim FinalBody As String = serializer.Serialize(Of CIDataCollectorRequest)(RequestBody)
      Dim jSetting As New JsonSerializerSettings With {
            .MissingMemberHandling = MissingMemberHandling.Ignore
            }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "POST", FinalBody, httpHeaders)
      Dim TestDataCollectorResults = JsonConvert.DeserializeObject(Of List(Of CITestDataCollectorConfigResponse))(apiResponseData, jSetting)

      Return (TestDataCollectorResults)
    End Function
    '' POST /rest/v1/collector/datasources/ Create a Datasource

    Public Async Function POSTCIDataCollectorConfig(RequestBody As CIDataCollectorRequest, greenToken As String, hostURI As String) As Task(Of CIDataCollectorResponse)

      Dim serializer As New CommonHelperFunctions

      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/collector/datasources/")
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim FinalBody As String = serializer.Serialize(Of CIDataCollectorRequest)(RequestBody)
      Dim jSetting As New JsonSerializerSettings With {
            .MissingMemberHandling = MissingMemberHandling.Ignore
            }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "POST", FinalBody, httpHeaders)
      Dim DataCollectorResults = JsonConvert.DeserializeObject(Of CIDataCollectorResponse)(apiResponseData, jSetting)

      Return (DataCollectorResults)
    End Function

    ''' <summary>
    ''' Lists virtual machines for a time window. Parameters are appended in a fixed order: for
    ''' fromDate=100, toDate=200 and limit "50" with defaults, the query gets fromDate=100,
    ''' toDate=200, sort=processors, limit=50 and offset=0, in whatever form AddQuery writes them.
    ''' </summary>
    Public Async Function GETciVirtualMachines(greenToken As String, hostURI As String, fromDate As Int64, toDate As Int64, limit As String, Optional sort As String = "processors", Optional offset As Int16 = 0) As Task(Of List(Of CIAssetsVMResponse))
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/assets/virtualMachines/")

      ' Each AddQuery call returns a new Uri, so the result must be reassigned every time or the
      ' parameter is lost.
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "fromDate", fromDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "toDate", toDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "sort", sort.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "limit", limit.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "offset", offset.ToString)

      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim jSetting As New JsonSerializerSettings With {
           .MissingMemberHandling = MissingMemberHandling.Ignore
           }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim ciVMJSON As New List(Of CIAssetsVMResponse)

      ' On a parse failure, the list returned holds one element carrying only errorMessage. A
      ' caller must check that field rather than rely on the list count.
      Try
        ciVMJSON = JsonConvert.DeserializeObject(Of List(Of CIAssetsVMResponse))(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        Dim newErrorModel As New CIAssetsVMResponse
        newErrorModel.errorMessage = e.ToString
        ciVMJSON.Add(newErrorModel)
      End Try

      Return ciVMJSON
    End Function

    ''' <summary>
    ''' Fetches one virtual machine by ID with queryParameter sent as "expand". Unlike
    ''' GETciVirtualMachines, every paging and sort argument is required. A null sort or limit would
    ''' fail on .ToString before any request is sent.
    ''' </summary>
    Public Async Function GETciVirtualMachinesDetailedStat(virtualMachineID As String, queryParameter As String, greenToken As String, hostURI As String, fromDate As Int64, toDate As Int64, sort As String, limit As String, offset As Int16) As Task(Of CIAssetsVMResponse)
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/assets/virtualMachines/" & virtualMachineID)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "expand", queryParameter)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "fromDate", fromDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "toDate", toDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "sort", sort.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "limit", limit.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "offset", offset.ToString)

      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim jSetting As New JsonSerializerSettings With {
           .MissingMemberHandling = MissingMemberHandling.Ignore
           }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim ciVMJSON As New CIAssetsVMResponse

      Try
        ' If parsing throws, the freshly constructed object is kept and only its errorMessage is
        ' filled in.
        ciVMJSON = JsonConvert.DeserializeObject(Of CIAssetsVMResponse)(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        ciVMJSON.errorMessage = e.ToString
      End Try

      Return ciVMJSON
    End Function

    ''' <summary>
    ''' Asks the host for the acquisition-unit install command. The platform path segment is fixed
    ''' to "windows", so other platforms cannot be requested through this method.
    ''' </summary>
    Public Async Function GETCIAUAccessKey(greenToken As String, hostURI As String) As Task(Of CIAquisitonUnitAccessKey)
      'GET /rest/v1/au/installCommand/{platform}
      'hostURI/rest/v1/au/installCommand/{platform}
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/au/installCommand/windows")
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim jSetting As New JsonSerializerSettings With {
          .MissingMemberHandling = MissingMemberHandling.Ignore
          }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim accessKey As New CIAquisitonUnitAccessKey
      ' A failed parse returns a new key object whose only populated field is errorMessage.
      Try
        accessKey = JsonConvert.DeserializeObject(Of CIAquisitonUnitAccessKey)(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        accessKey.errorMessage = e.ToString
      End Try

      Return accessKey
    End Function
    ''' <summary>
    ''' Lists acquisition units. A parse failure yields a one-element list whose errorMessage holds
    ''' the exception text, the same convention as GETciVirtualMachines.
    ''' </summary>
    Public Async Function GETCIAU(greenToken As String, hostURI As String) As Task(Of List(Of CIAquisitionUnit))
      'GET /rest/v1/au/acquisitionUnits
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/au/acquisitionUnits")
      Dim httpHeaders As New Dictionary(Of String, String) From {
            {"Authorization", "Bearer " & greenToken}
        }
      Dim jSetting As New JsonSerializerSettings With {
          .MissingMemberHandling = MissingMemberHandling.Ignore
          }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim queryResponse As New List(Of CIAquisitionUnit)
      Try
        queryResponse = JsonConvert.DeserializeObject(Of List(Of CIAquisitionUnit))(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        Dim errorModel As New CIAquisitionUnit
        errorModel.errorMessage = e.ToString
        queryResponse.Add(errorModel)
      End Try

      Return queryResponse
    End Function

    ''' <summary>
    ''' Creates a tenant from an access token using HttpWebRequest directly rather than
    ''' QueryAPIAsync. The body is built with JavaScriptSerializer and the reply is parsed by
    ''' Newtonsoft with default settings. Only WebException is caught, so serialization or parse
    ''' errors reach the caller.
    ''' </summary>
    Public Async Function CreateCITenant(auth0accesstoken As String) As Task(Of CITenantResult)
      Dim newTenantResult As New CITenantResult
      Dim newTenant As CITenant
      Try
        'Create a CITenant Tenant
        newTenant = New CITenant With {
          .notification = New ciTenantNotification
          }
        ' The notification object must be created in the initializer above before these members
        ' are set, or the assignments would hit a null reference.
        With newTenant
          .accessToken = auth0accesstoken
          .notification.emailOwner = True
          .notification.registration = True
        End With
        Dim hostURI As New Uri(String.Format("{0}/tenants", APIUrls.CloudInsightsAPI))
        Dim createTenantRequest As HttpWebRequest = WebRequest.Create(hostURI)

        createTenantRequest.Method = "POST"
        createTenantRequest.ContentType = "application/json"
        createTenantRequest.Headers.Add("Authorization", String.Format("Bearer {0}", System.Configuration.ConfigurationManager.AppSettings("CloudInsightsBlueAPIToken")))
        ' The Using block closes the request stream once the JSON is written. The body must be
        ' complete before GetResponseAsync is called.
        Using streamWriter As New StreamWriter(createTenantRequest.GetRequestStream())
          Dim serializer As New JavaScriptSerializer()
          Dim jsonVariable As String = serializer.Serialize(newTenant)
          streamWriter.Write(jsonVariable)
        End Using
        ' HttpWebRequest throws WebException for error status codes, which sends control to the
        ' Catch block with the server's reply attached.
        Dim queryResponse As WebResponse = Await createTenantRequest.GetResponseAsync()
        Dim infoResult As CITenantInfo = Nothing
        Dim dataStream As Stream = queryResponse.GetResponseStream()
        Using reader As New StreamReader(dataStream)
          Dim responseFromServer = Await reader.ReadToEndAsync()
          infoResult = JsonConvert.DeserializeObject(Of CITenantInfo)(responseFromServer)
        End Using
        newTenantResult.ciTenantInfo = infoResult
        newTenantResult.Success = True
        Return (newTenantResult)
      Catch ex As WebException
        ' The error body is read from ex.Response and returned as ErrorMessage with Success False.
        ' The cast is used only to close the response afterwards.
        Dim result As HttpWebResponse = DirectCast(ex.Response, HttpWebResponse)
        Dim strBadResponse As String
        Using errorReader As New StreamReader(ex.Response.GetResponseStream())
            strBadResponse = errorReader.ReadToEnd()
        End Using
        result.Close()
        newTenantResult.Success = False
        newTenantResult.ErrorMessage = strBadResponse
        Return (newTenantResult)
      End Try
    End Function


    ''' <summary>
    ''' Lists data sources. The first parse uses default Newtonsoft settings. If it throws, the
    ''' error is logged and parsing is retried with unknown members ignored. A failure of that
    ''' second attempt is not caught and reaches the caller.
    ''' </summary>
    Public Async Function GetCIDataSourceInfo(greenToken As String, hostURI As String) As Task(Of List(Of CIDataSourceResponse))
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/collector/datasources")
      Dim httpHeaders As New Dictionary(Of String, String) From {
      {"Authorization", "Bearer " & greenToken}
      }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim queryResponse As New List(Of CIDataSourceResponse)

      Try
        queryResponse = JsonConvert.DeserializeObject(Of List(Of CIDataSourceResponse))(apiResponseData)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        Dim jSetting As New JsonSerializerSettings With {
           .MissingMemberHandling = MissingMemberHandling.Ignore
       }
        queryResponse = JsonConvert.DeserializeObject(Of List(Of CIDataSourceResponse))(apiResponseData, jSetting)

      End Try

      Return queryResponse
    End Function
    ''' <summary>
    ''' Turns lake metadata into a flat list of names. For each measurement, one
    ''' "category.name.metric" string is added per metricSet entry, then the bare measurement name.
    ''' With category "c", name "m" and metrics "a" and "b", the list gets "c.m.a", "c.m.b", "m".
    ''' The category argument is not used in building the request.
    ''' </summary>
    Public Async Function GETCIQueryMetrics(greenToken As String, hostURI As String, category As String) As Task(Of List(Of String))
      Dim serializer As New CommonHelperFunctions
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/lake/metadata")
      Dim httpHeaders As New Dictionary(Of String, String) From {
           {"Authorization", "Bearer " & greenToken}
           }
      Dim jSetting As New JsonSerializerSettings With {
          .MissingMemberHandling = MissingMemberHandling.Ignore
          }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)
      Dim queryResponse As New CIQueryParameters
      ' On a parse failure the exception text goes into message, and the loop below still runs
      ' over whatever measurements the new object holds.
      Try
        queryResponse = JsonConvert.DeserializeObject(Of CIQueryParameters)(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        queryResponse.message = e.ToString
      End Try
      Dim resultList As New List(Of String)
      For Each measurement As CIMeasurementsInfo In queryResponse.measurements
        For Each pair As KeyValuePair(Of String, CIMetricInfo) In measurement.metricSet
          resultList.Add(measurement.category & "." & measurement.name & "." & pair.Value.name)
        Next
        resultList.Add(measurement.name)
      Next
      Return resultList
    End Function

    'eg:
    ' GET /rest/v1/lake/query/timeseries?category=cloudworkspace&measurement=windows-system-metrics&metric=process.cpu.user.percentage
    ' &isSortAsc=false&topN=10&filter=host:<hostname>&rollups=All&timeAggregation=AVG&timeAggregationInterval=15m&fromTimeMs=1546300800000
    ' &toTimeMs=1546387200000&lineBreakInterval=3h&maxNumberOfDataPoints=1080&normalizeDataPoints=true
    Public Async Function GETciTimeSeries(greenToken As String, hostURI As String, vmName As String, metric As String, fromDate As Int64, toDate As Int64) As Task(Of List(Of CITimeSeriesQueryResponse))
      Dim serializer As New CommonHelperFunctions
      ' The metric is split on dots: the first token is sent as measurement and the second as
      ' metric. "m.cpu" gives measurement "m" and metric "cpu". Tokens after the second are
      ' dropped, and input without a dot makes ElementAt throw before any request is made.
      Dim tokenizedMeasurement As String() = metric.Split("."c)
      ' category is written directly into the base URL's query, and AddQuery then appends the
      ' remaining parameters after it.
      Dim FinalURL As New Uri("https://" & hostURI & "/rest/v1/lake/query/timeseries?category=cloudworkspace")
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "measurement", tokenizedMeasurement.ElementAt(0))
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "metric", tokenizedMeasurement.ElementAt(1))
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "isSortAsc", False)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "topN", 10)
      ' The host filter wraps vmName in wildcards, so every host whose name contains vmName
      ' matches, not just an exact name.
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "filter", "host:*" & vmName & "*")
      ' The aggregation settings below are fixed: last value per 3h bucket, 6h line breaks,
      ' average rollups, top 10 series and at most 1080 points. Only the window and the names come
      ' from the caller.
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "timeAggregation", "LAST")
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "timeAggregationInterval", "3h")
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "lineBreakInterval", "6h")
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "rollups", "All")
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "rollupAggregation", "AVG")
      ' fromDate and toDate are passed unchanged as fromTimeMs and toTimeMs, so callers must
      ' supply epoch milliseconds.
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "fromTimeMs", fromDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "toTimeMs", toDate.ToString)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "maxNumberOfDataPoints", 1080)
      FinalURL = CommonHelperFunctions.AddQuery(FinalURL, "normalizeDataPoints", True)

      Dim httpHeaders As New Dictionary(Of String, String) From {
         {"Authorization", "Bearer " & greenToken}
         }

      Dim jSetting As New JsonSerializerSettings With {
        .MissingMemberHandling = MissingMemberHandling.Ignore
        }
      Dim apiResponseData = Await serializer.QueryAPIAsync(FinalURL, "GET", Nothing, httpHeaders)

      Dim queryResponse As New List(Of CITimeSeriesQueryResponse)

      ' As elsewhere, a parse failure returns a single error element, here carrying the exception
      ' text in message rather than errorMessage.
      Try
        queryResponse = JsonConvert.DeserializeObject(Of List(Of CITimeSeriesQueryResponse))(apiResponseData, jSetting)
      Catch e As Exception
        GlobalExceptionLogger.LogManual(e)
        Dim newErrorModel As New CITimeSeriesQueryResponse
        newErrorModel.message = e.ToString
        queryResponse.Add(newErrorModel)
      End Try
      Return queryResponse
    End Function
  End Class
End Namespace
