Imports System.IO  ' Namespace that contains types that enable reading and writing to files and data streams
Imports System.Net  ' Namespace that provides a simple programming interface for many of the protocols used on networks today
Imports System.Web  ' Namespace that provides client and server communication using http
Imports Newtonsoft.Json  ' Popular high-performance JSON framework for .NET

Namespace Helpers
Public Class CommonHelperFunctions
    Public Shared Function [AddQuery](ByVal uri As Uri, ByVal name As String, ByVal value As String) As Uri
        ' Function signature for adding a query to the link (Adds defined url to actual query)
        Dim httpValueCollection = System.Web.HttpUtility.ParseQueryString(uri.Query)

        ' Removing first leaves the name with one value. Add alone would keep the old one too,
        ' giving "a=1,3".
        httpValueCollection.Remove(name)
        ' The parameter moves to the end: "?a=1&b=2" with a=3 becomes "?b=2&a=3".
        httpValueCollection.Add(name, value)

        Dim ub As New UriBuilder(uri)
        ub.Query = httpValueCollection.ToString()

        Return ub.Uri
    End Function

    Public Function Serialize(Of T)(ByVal SerializableObject As T) As String
        ' This function allows us to take any type of object and make
        ' it into a JSON Serializable Object
        Dim SerializerSettings As JsonSerializerSettings = New JsonSerializerSettings() With
            {.NullValueHandling = NullValueHandling.Ignore}
        Dim sResultJSON As String = JsonConvert.SerializeObject(SerializableObject, SerializerSettings)
        Return sResultJSON
    End Function

    Public Async Function QueryAPIAsync(ByVal URL As Uri, ByVal requestMethod As String,
                                        Optional ByVal JSONBody As String = Nothing,
                                        Optional ByVal HeaderDict As Dictionary(Of String, String) = Nothing) As Task(Of String)

        ' Setting the result string to nothing
        Dim result As String = Nothing

        Try
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
            request.Method = requestMethod
            request.ContentType = "application/json"

            ' adding the necessary values to the header
            ' that way we can use it for authorization
            If HeaderDict IsNot Nothing Then

                For Each headerItem In HeaderDict
                    ' Moved key and value variables in for loop just in case the data
                    ' might be wanted to be seen in compiled code for debug purposes
                    Dim key As String = headerItem.Key
                    Dim value As String = headerItem.Value

                    ' Restricted headers such as Content-Type throw here and must be set through
                    ' request properties.
                    request.Headers.Add(key, value)
                Next
            End If

            ' If a JSONBody is passed then we write to the stream.
            If JSONBody IsNot Nothing Then
                ' Sometimes we may just be making a GET request and not
                ' needing to do any POST or POST like actions to the API.
                Using streamWriter = New StreamWriter(request.GetRequestStream())
                    streamWriter.Write(JSONBody)
                End Using
            End If

            ' We are creating a WebResponse from requesting a response.
            Dim response As HttpWebResponse = Nothing

            ' A non-success status code throws WebException here, so error replies reach the
            ' catch, not the result.
            response = DirectCast(Await request.GetResponseAsync(), HttpWebResponse)

            If response.GetResponseStream() IsNot Nothing Then
                Dim resstream As System.IO.Stream = response.GetResponseStream()
                Using sr As System.IO.StreamReader = New IO.StreamReader(resstream)
                    result = sr.ReadToEnd()
                End Using
            End If

        Catch ex As Exception
            ' log the exception and pass its message on
            GlobalExceptionLogger.LogManual(ex)
            Dim webEx As WebException = TryCast(ex, WebException)
            If webEx IsNot Nothing AndAlso webEx.Response IsNot Nothing Then webEx.Response.Close()
            ' Callers get a plain Exception carrying only the message, not the original type or
            ' stack trace.
            Throw New Exception(ex.Message)
        End Try

        ' Stays Nothing when no response stream exists.
        Return result
    End Function

End Class
End Namespace
