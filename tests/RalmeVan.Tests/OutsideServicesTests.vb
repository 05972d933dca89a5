Public Class OutsideServicesTests

    ''' <summary>
    ''' GET /Group/{c} of the AADDS client rvad signs in to Azure AD (the sign-in stand-in) with the
    ''' site's secret; with another app's secret in the site row the sign-in is refused and the
    ''' route fails with the plain 500 and a logged 401.
    ''' </summary>
    <Fact>
    Public Sub AzureSignInWithTheWrongSiteSecretFails()
        Dim token = SignIn.WithToken(SignIn.Token())
        Assert.Equal(HttpStatusCode.OK, Api.Send("GET", "Group/rvad", headers:=token).StatusCode)
        Dim since = Date.UtcNow.AddSeconds(-1)
        Dim rightSecret As String
        Using db = Database.Context()
            Dim site = db.DataCenterSites.Single(Function(t) t.DataCenterSiteId = 900)
            rightSecret = site.HypervisorPasswordEncrypted
            site.HypervisorPasswordEncrypted = db.dradario_DataCenters.Single(Function(t) t.DataCenterCode = "dc1").AzureAD_WVDSecretKeyEncrypted
            db.SaveChanges()
        End Using
        Try
            Assert.Equal(HttpStatusCode.InternalServerError, Api.Send("GET", "Group/rvad", headers:=token).StatusCode)
            Using db = Database.Context()
                Assert.True(db.APILogs.Any(Function(t) t.APILogDateTime >= since And t.Message.Contains("(401) Unauthorized")))
            End Using
        Finally
            Using db = Database.Context()
                db.DataCenterSites.Single(Function(t) t.DataCenterSiteId = 900).HypervisorPasswordEncrypted = rightSecret
                db.SaveChanges()
            End Using
        End Try
    End Sub

End Class
