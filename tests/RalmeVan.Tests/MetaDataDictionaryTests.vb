Imports Newtonsoft.Json.Linq

''' <summary>
''' Each test builds a context name that is new on every run, so its items never clash with rows
''' from earlier runs.
''' </summary>
Public Class MetaDataDictionaryTests

    Private ReadOnly Token As String = SignIn.Token()

    Private Function Send(method As String, path As String, Optional body As String = Nothing) As HttpResponseMessage
        Return Api.Send(method, path, body, SignIn.WithToken(Token))
    End Function

    <Fact>
    Public Sub ItemIsAddedReadChangedAndRemoved()
        Dim context = "ctx" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim item = "{""Context"":""" & context & """,""Key"":""k"",""AttributeName"":""color"",""AttributeValue"":""blue""}"
        ' A new item answers with the body text 201, and posting it again unchanged answers with
        ' 409 in the body.
        Assert.Equal("201", Api.Text(Send("POST", "MetaDataDictionary", item)))
        Assert.Equal("409", Api.Text(Send("POST", "MetaDataDictionary", item)))
        ' The same key and attribute with a different value is a conflict, reported through the
        ' HTTP status.
        Assert.Equal(HttpStatusCode.Conflict, Send("POST", "MetaDataDictionary", item.Replace("blue", "green")).StatusCode)
        ' Leaving out AttributeValue is refused with 400.
        Assert.Equal(HttpStatusCode.BadRequest, Send("POST", "MetaDataDictionary", "{""Context"":""" & context & """,""Key"":""k"",""AttributeName"":""color""}").StatusCode)
        ' The item can be read by context and key alone, or by context, key and attribute name.
        Assert.Equal("blue", JObject.Parse(Api.Text(Send("GET", "MetaDataDictionary/" & context & "/k")))("AttributeValue").ToString())
        ' PUT names the attribute in the path and carries only the new value in its body.
        Assert.Equal(HttpStatusCode.OK, Send("PUT", "MetaDataDictionary/" & context & "/k/color", "{""AttributeValue"":""red""}").StatusCode)
        Assert.Equal("red", JObject.Parse(Api.Text(Send("GET", "MetaDataDictionary/" & context & "/k/color")))("AttributeValue").ToString())
        Assert.Contains(JArray.Parse(Api.Text(Send("GET", "MetaDataDictionary"))), Function(i) i("Context").ToString() = context)
        Assert.Equal(HttpStatusCode.OK, Send("DELETE", "MetaDataDictionary/" & context & "/k/color").StatusCode)
        ' After DELETE, the same path answers 404.
        Assert.Equal(HttpStatusCode.NotFound, Send("GET", "MetaDataDictionary/" & context & "/k/color").StatusCode)
    End Sub

    <Fact>
    Public Sub DistributorItemsAreForDistributorsOnly()
        ' Signs in as the seeded distributor user with its own fixed key; the i9dist item must
        ' already hold green.
        Dim distributor = SignIn.Token("i9distributor", SignIn.SeedPassword, "9df6b0dd16f20a0e33512345b92987eb")
        Dim response = Api.Send("GET", "MetaDataDictionary/Distributor/i9dist/k/color", Nothing, SignIn.WithToken(distributor))
        Assert.Equal("green", JObject.Parse(Api.Text(response))("AttributeValue").ToString())
        ' The class's ordinary token is refused with 403 on the same route.
        Assert.Equal(HttpStatusCode.Forbidden, Send("GET", "MetaDataDictionary/Distributor/i9dist/k/color").StatusCode)
    End Sub

End Class
