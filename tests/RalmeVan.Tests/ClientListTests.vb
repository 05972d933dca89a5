Imports Newtonsoft.Json.Linq

Public Class ClientListTests

    ''' <summary>
    ''' GET Client/List/CloudWorkspace runs the given T-SQL through the SQL Server stand-in: a master
    ''' partner sees its own and its sub-partners' clients, a sub-partner only its own.
    ''' </summary>
    <Fact>
    Public Sub CloudWorkspaceClientListComesThroughTheGivenTSql()
        Dim master = JArray.Parse(Api.Text(Api.Send("GET", "Client/List/CloudWorkspace?ShowDeleted=false", headers:=SignIn.WithToken(SignIn.Token()))))
        Assert.Equal("rvm", master.Single(Function(c) c("CompanyCode").ToString() = "rvcl")("PartnerCode").ToString())
        Assert.Contains(master, Function(c) c("CompanyCode").ToString() = "rvsc")

        Dim subPartner = JArray.Parse(Api.Text(Api.Send("GET", "Client/List/CloudWorkspace?ShowDeleted=false", headers:=SignIn.WithToken(SignIn.Token(partnerCode:="rvs")))))
        Assert.Equal({"rvsc"}, subPartner.Select(Function(c) c("CompanyCode").ToString()).ToArray())
    End Sub

End Class
