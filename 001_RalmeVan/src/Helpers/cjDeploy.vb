' Wraps a remote deployment HTTP API whose base address is APIUrls.cjDeployAPI, covering
' locations, subnets, resource groups, templates, validation and deployment. Every call except the
' token call first awaits getAccessTokenAsync for a fresh token, writes a JSON body with
' JavaScriptSerializer where one is sent, and reads the reply with Json.NET. No state is kept
' between calls, so each request pays for its own token round trip. Failure handling differs per
' method: some log and return Nothing, GetExistingAzureNetworks retries, and the rest let
' exceptions reach the caller. PerformVerification builds credentials from the database and turns
' a Validate failure into an error count.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Net
Imports System.Configuration
Imports System.Text
Imports System.Web.Script.Serialization

Namespace Helpers
Public Class cjDeploy

    ''' <summary>
    ''' Sends the serialized deployment specifics as a PUT body and returns the location names; any
    ''' network, HTTP-status or JSON failure propagates unhandled.
    ''' </summary>
    Public Async Function GetLocations(deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics) As Task(Of List(Of String))

        Dim myUrl As Uri = New Uri(String.Format("{0}/azclient/locations", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"
        ' 120000 milliseconds is two minutes, longer than the default timeout the other requests
        ' keep.
        request.Timeout = 120000

        Dim AccessToken As String = Await getAccessTokenAsync()
        ' The token goes in the header as the bare returned string, with no scheme prefix added.
        request.Headers.Add("Authorization", AccessToken)

        ' Disposing the writer closes the request stream, which completes the body; this must
        ' happen before GetResponseAsync is awaited.
        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(deploymentSpecifics)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync

        Dim ReturnObject As List(Of String) = Nothing
        Using sr As StreamReader = New StreamReader(response.GetResponseStream)
            ' The whole body is read into memory first; a JSON null reply yields Nothing rather
            ' than an empty list.
            ReturnObject = JsonConvert.DeserializeObject(Of List(Of String))(sr.ReadToEnd)
        End Using

        Return ReturnObject
    End Function


    ''' <summary>
    ''' Exchanges the configured username and password for an access token via PUT; it needs no
    ''' token of its own and has no error handling.
    ''' </summary>
    Public Async Function getAccessTokenAsync() As Task(Of String)
        Dim myUrl As Uri = New Uri(String.Format("{0}/cjauth", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"

        Dim cjuser As New Models.cjDeploy.cjAuth
        cjuser.Username = ConfigurationManager.AppSettings("cjDeployAPIUsername")
        ' Base64 is an encoding, not encryption; Encoding.ASCII turns any non-ASCII character into
        ' '?', and a missing setting makes GetBytes throw ArgumentNullException.
        cjuser.Password = Convert.ToBase64String(Encoding.ASCII.GetBytes(ConfigurationManager.AppSettings("cjDeployAPIPassword")))

        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(cjuser)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync

        Dim ReturnObject As String = ""
        Using sr As StreamReader = New StreamReader(response.GetResponseStream)
            ' The reply is expected to be a JSON string literal; deserializing to String strips
            ' the quotes.
            ReturnObject = JsonConvert.DeserializeObject(Of String)(sr.ReadToEnd)
        End Using

        Return ReturnObject
    End Function

    ''' <summary>
    ''' Makes up to five attempts in total. A caller starting at 0 fails, sleeps three seconds and
    ''' recurses with 1, and so on; the attempt at 4 fails, sleeps again and returns Nothing. Only
    ''' the response phase is inside Try, so token or body-writing failures propagate.
    ''' </summary>
    Public Async Function GetExistingAzureNetworks(deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics, Optional retryCount As Integer = 0) As Task(Of List(Of Models.cjDeploy.Network))
        Dim myUrl As Uri = New Uri(String.Format("{0}/azclient/subnets", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)

        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(deploymentSpecifics)
            writer.Write(json)
        End Using

        Dim retry As Boolean = False
        Dim ReturnObject As List(Of Models.cjDeploy.Network) = Nothing
        Try
            Dim response As WebResponse = Await request.GetResponseAsync

            Using sr As StreamReader = New StreamReader(response.GetResponseStream)
                Dim rjson = sr.ReadToEnd
                ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Network))(rjson)
            End Using


        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
            retry = True
        End Try

        If retry Then
            ' Thread.Sleep blocks the calling thread for the full three seconds instead of
            ' yielding.
            System.Threading.Thread.Sleep(3000)
            If retryCount = 4 Then
                Return Nothing
            Else
                retryCount += 1
                ' Recursing builds a new request and fetches a new token, since an HttpWebRequest
                ' whose body is sent cannot be reused.
                Return Await GetExistingAzureNetworks(deploymentSpecifics, retryCount)
            End If
        End If

        Return ReturnObject
    End Function

    ''' <summary>
    ''' Same shape as the other list calls but uses POST; a failure while reading the response is
    ''' logged and returns Nothing.
    ''' </summary>
    Public Async Function GetResourceGroups(deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics) As Task(Of List(Of Models.cjDeploy.ResourceGroup))

        Dim myUrl As Uri = New Uri(String.Format("{0}/azdeploy/resourcegroups", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "POST"
        request.ContentType = "application/json"

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)

        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(deploymentSpecifics)
            writer.Write(json)
        End Using

        Dim ReturnObject As List(Of Models.cjDeploy.ResourceGroup) = Nothing
        Try
            Dim response As WebResponse = Await request.GetResponseAsync

            Using sr As StreamReader = New StreamReader(response.GetResponseStream)
                ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.ResourceGroup))(sr.ReadToEnd)
            End Using

            Return ReturnObject
        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Issues a GET with the network name and, only when Address is non-blank, the address in the
    ''' query string; only WebException is caught, so a JSON parse error propagates.
    ''' </summary>
    Public Async Function GetNewNetwork(DataCenterCode As String, Optional Address As String = "") As Task(Of List(Of Models.cjDeploy.Network))
        Try
            Dim myUrl As Uri
            If String.IsNullOrWhiteSpace(Address) Then
                myUrl = New Uri(String.Format("{0}/azclientvalidation/subnet?virtualNetworkName={1}", APIUrls.cjDeployAPI, DataCenterCode))
            Else
                myUrl = New Uri(String.Format("{0}/azclientvalidation/subnet?virtualNetworkName={1}&stringAddress={2}", APIUrls.cjDeployAPI, DataCenterCode, Address))
            End If

            Dim request As HttpWebRequest = WebRequest.Create(myUrl)
            request.Method = "GET"
            request.ContentType = "application/json"
            ' A GET carries no body, so the length is set to zero explicitly.
            request.ContentLength = 0

            Dim AccessToken As String = Await getAccessTokenAsync()
            request.Headers.Add("Authorization", AccessToken)

            Dim response As WebResponse = Await request.GetResponseAsync
            Dim ReturnObject As List(Of Models.cjDeploy.Network) = Nothing

            Using sr As StreamReader = New StreamReader(response.GetResponseStream)
                ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Network))(sr.ReadToEnd)
            End Using

            Return ReturnObject

        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A blank ExistingADNetworkName sends the call to GetNewNetwork and ignores
    ''' deploymentSpecifics. Otherwise it fetches the current subnets and PUTs them with
    ''' peerExisting added to the query.
    ''' </summary>
    Public Async Function ValidateAzureNetwork(DataCenterCode As String, deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics, Address As String, Optional ExistingADNetworkName As String = "") As Task(Of List(Of Models.cjDeploy.Network))

        If String.IsNullOrWhiteSpace(ExistingADNetworkName) = True Then 'new network process - deploymentSpecifics should be full environment JSON
            Dim tmp As List(Of Models.cjDeploy.Network) = Await GetNewNetwork(DataCenterCode, Address)
            Return tmp
        End If

        Dim myUrl As Uri = New Uri(String.Format("{0}/azclientvalidation/subnet?virtualNetworkName={1}&stringAddress={2}&peerExisting={3}", APIUrls.cjDeployAPI, DataCenterCode, Address, ExistingADNetworkName))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"

        ' This token is fetched before GetExistingAzureNetworks, which fetches its own, so this
        ' path makes at least two token calls.
        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)

        ' This can take about fifteen seconds if every retry fails, and may return Nothing, which
        ' is then serialized as the JSON null body.
        Dim existingNetwork As List(Of Models.cjDeploy.Network) = Await GetExistingAzureNetworks(deploymentSpecifics)

        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(existingNetwork)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync

        Dim ReturnObject As List(Of Models.cjDeploy.Network) = Nothing
        Using sr As StreamReader = New StreamReader(response.GetResponseStream)
            Dim rjson = sr.ReadToEnd
            ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Network))(rjson)
        End Using

        Return ReturnObject
    End Function

    ''' <summary>
    ''' Sends the caller's network list unchanged to the subnetExisting endpoint; failures are not
    ''' caught here.
    ''' </summary>
    Public Async Function ValidateExistingAzureNetwork(existingNetwork As List(Of Models.cjDeploy.Network)) As Task(Of List(Of Models.cjDeploy.Network))

        Dim myUrl As Uri = New Uri(String.Format("{0}/azclientvalidation/subnetExisting", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)

        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(existingNetwork)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync
        Dim ReturnObject As List(Of Models.cjDeploy.Network) = Nothing
        Using sr As StreamReader = New StreamReader(response.GetResponseStream)
            Dim rjson = sr.ReadToEnd
            ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Network))(rjson)
        End Using

        Return ReturnObject
    End Function

    ''' <summary>
    ''' Lists the available templates with an unauthenticated-body GET; failures propagate.
    ''' </summary>
    Public Async Function GetTemplates() As Task(Of List(Of Models.cjDeploy.Template))

        Dim myUrl As Uri = New Uri(String.Format("{0}/azdeploy", APIUrls.cjDeployAPI))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "GET"
        request.ContentType = "application/json"
        request.ContentLength = 0

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)

        Dim response As WebResponse = Await request.GetResponseAsync

        Dim ReturnObject As List(Of Models.cjDeploy.Template) = Nothing
        Using sr As StreamReader = New StreamReader(response.GetResponseStream)
            ReturnObject = JsonConvert.DeserializeObject(Of List(Of Models.cjDeploy.Template))(sr.ReadToEnd)
        End Using

        Return ReturnObject
    End Function

    ''' <summary>
    ''' Returns no data: success means no exception. A non-success HTTP status makes
    ''' GetResponseAsync throw WebException, which PerformVerification relies on.
    ''' </summary>
    Public Async Function Validate(deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics, templateId As Integer, parameterId As Integer) As Task

        Dim myUrl As Uri = New Uri(String.Format("{0}/azdeploy/{1}/param/{2}/validate", APIUrls.cjDeployAPI, templateId, parameterId))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "PUT"
        request.ContentType = "application/json"
        request.Timeout = 120000

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)



        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(deploymentSpecifics)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync
        ' Closing the unread response releases the connection back to the pool.
        response.Close()
    End Function

    ''' <summary>
    ''' Same shape as Validate but POSTs to the deploy route and keeps the default request timeout.
    ''' </summary>
    Public Async Function Deploy(deploymentSpecifics As RalmeVan.Models.cjDeploy.deploymentSpecifics, templateId As Integer, parameterId As Integer) As Task

        Dim myUrl As Uri = New Uri(String.Format("{0}/azdeploy/{1}/param/{2}/deploy", APIUrls.cjDeployAPI, templateId, parameterId))

        Dim request As HttpWebRequest = WebRequest.Create(myUrl)
        request.Method = "POST"
        request.ContentType = "application/json"

        Dim AccessToken As String = Await getAccessTokenAsync()
        request.Headers.Add("Authorization", AccessToken)



        Using writer As StreamWriter = New StreamWriter(request.GetRequestStream)
            Dim json = New JavaScriptSerializer().Serialize(deploymentSpecifics)
            writer.Write(json)
        End Using

        Dim response As WebResponse = Await request.GetResponseAsync
        response.Close()
    End Function

    ''' <summary>
    ''' Validates a template against the data centre's Azure infrastructure subscription; returns the
    ''' number of errors (0 or 1).
    ''' </summary>
    Public Async Function PerformVerification(Template As Models.cjDeploy.Template, DataCenterCode As String, PartnerCode As String) As Task(Of Integer)
        ' Checks one template against the data centre's infrastructure subscription and returns 0
        ' on success or 1 on a web failure.
        Dim dc As Data.DataCenterProvisioning
        Using db As New Data.RalmeVanDbContext
            ' AsNoTracking gives a read-only row; First throws InvalidOperationException when no
            ' row matches, and that is not caught below.
            dc = db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterCode = DataCenterCode).First()
        End Using
        ' The resource group name is the data-centre code, and the stored application key is
        ' decrypted before being sent as the client secret.
        Dim ds As New Models.cjDeploy.deploymentSpecifics With {.ClientId = dc.AzureInfrastructureDSApplicationClientId,
            .ClientSecret = New encryptionHelper().DecryptData(dc.AzureInfrastructureDSApplicationKey), .DataCenterCode = DataCenterCode,
            .PartnerCode = PartnerCode, .ResourceGroupLocation = dc.AzureInfrastructureLocation, .ResourceGroupName = DataCenterCode,
            .SubscriptionId = dc.AzureInfrastructureSubscriptionId, .TenantId = dc.AzureInfrastructureTenantId}
        Try
            ' Parameter set 0 is always used for this check.
            Await Validate(ds, Template.Id, 0)
            Return 0
        Catch ex As WebException
            GlobalExceptionLogger.LogManual(ex)
            Return 1
        End Try
    End Function

End Class
End Namespace
