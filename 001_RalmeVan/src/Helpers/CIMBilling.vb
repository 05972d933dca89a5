' Calls the CIM billing API at the base address from APIUrls.CIMBillingAPI() to fetch invoice
' detail for a partner. getAccessTokenAsync authenticates with the username and API key from the
' application settings and reads a session token from a response header. getCIMBillingDetailAsync
' gets a fresh token on every call and sends it in a "token" header with the report request.
Imports System.IO
Imports System.Net
Imports System.Threading.Tasks
Imports System.Web
Imports System.Web.Script.Serialization
Imports RalmeVan.Models.CIMBilling
Imports Newtonsoft.Json

Namespace Helpers
Public Class CIMBilling

<Diagnostics.DebuggerStepThrough()>
    Public Async Function getAccessTokenAsync() As Task(Of String)
        Dim token As String = ""
        Dim cimAuth = New CIMAuth With {.Username = System.Configuration.ConfigurationManager.AppSettings("CIMAPIUsername"), .APIKey = System.Configuration.ConfigurationManager.AppSettings("CIMAPIKey")}
        Dim exp As Exception
        Try
            Dim authUri As Object = New Uri(String.Format("{0}/Authenticate?UserName={1}&APIKey={2}", APIUrls.CIMBillingAPI(), cimAuth.Username, cimAuth.APIKey))
            Dim httpRequest As HttpWebRequest = WebRequest.Create(authUri)
            httpRequest.Method = "POST"
            httpRequest.ContentType = "application/json; charset=utf-8"
            ' The credentials go both in the query string and in a JSON body written to the
            ' request stream. The stream must be closed before GetResponseAsync sends the POST.
            Using streamWriter As StreamWriter = New StreamWriter(httpRequest.GetRequestStream())
                Dim jsonModel = (New JavaScriptSerializer).Serialize(cimAuth)
                streamWriter.Write(jsonModel)
            End Using
            Dim response As WebResponse = Await httpRequest.GetResponseAsync()

            ' The token is read from the response header, not the body.
            token = response.Headers.Get("token")
            response.Close()
            Return token
        Catch ex As Exception
            exp = ex
            Return ""
        End Try

    End Function
   
<Diagnostics.DebuggerStepThrough()> 
    Public Async Function getCIMBillingDetailAsync(ByVal PartnerCode As String, ByVal StartDate As DateTime, ByVal EndDate As DateTime) As Task(Of List(Of Reports.InvoiceDetail))
        ' Dates are formatted month-day-year with two-digit month and day. PartnerCode becomes a
        ' path segment of the request URL.
        Dim requestUri As New Uri(String.Format("{0}{1}{2}{3}{4}{5}{6}", APIUrls.CIMBillingAPI(), "Reports/InvoiceDetail/Partner/", PartnerCode, "?StartDate=", Format(StartDate, "MM-dd-yyyy"), "&EndDate=", Format(EndDate, "MM-dd-yyyy")))
        Dim httpRequest As HttpWebRequest = WebRequest.Create(requestUri)
        ' Every report request first triggers its own authentication POST, so tokens are never
        ' reused between calls.
        Dim token = Await getAccessTokenAsync()
        httpRequest.Method = "GET"
        httpRequest.ContentType = "application/json"
        httpRequest.ContentLength = 0
        httpRequest.Headers.Add("token", token)
        Dim response As WebResponse = Await httpRequest.GetResponseAsync()
        Dim result As List(Of Reports.InvoiceDetail) = Nothing
        Using details As Stream = response.GetResponseStream()
            Using reader As New StreamReader(details)
                Dim responseText As String = reader.ReadToEnd()
                result = JsonConvert.DeserializeObject(Of List(Of Reports.InvoiceDetail))(responseText)
            End Using
        End Using
        Return result
    End Function

End Class
End Namespace
