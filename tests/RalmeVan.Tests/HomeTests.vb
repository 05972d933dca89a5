''' <summary>
''' Requests the site root and expects a 200 page whose HTML title is GaldaLor.
''' </summary>
Public Class HomeTests

    <Fact>
    Public Sub HomePageRendersTheIndexViewWithItsTitle()
        Dim response = Api.Send("GET", "/")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim page = Api.Text(response)
        Assert.Contains("<title>GaldaLor</title>", page)
    End Sub

End Class
