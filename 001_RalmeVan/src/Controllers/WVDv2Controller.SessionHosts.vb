Imports RalmeVan.Models.WVDv2

Namespace Controllers
    Partial Public Class WVDv2Controller

        ''' <summary>Powers the session host's virtual machine off and deletes it, through the management web service (as the host pool's DELETE does for each of its machines).</summary>
        Private Sub deleteWVDSessionHostVM(site As site, hostPool As hostpool, sessionHostName As String)
            Dim companyCode = Request.GetRouteData().Values("companyCode").ToString()
            Dim vmName = sessionHostName.Split("."c).First()
            Dim client = QuadaRixWS.CWManager(companyCode)
            If client.PowerOFFVM(QuadaRixWS.GetAuthToken(companyCode), companyCode, vmName) Then client.DeleteVM(QuadaRixWS.GetAuthToken(companyCode), companyCode, vmName)
            client.Close()
        End Sub

    End Class
End Namespace
