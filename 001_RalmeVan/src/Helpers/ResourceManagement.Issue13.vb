Imports RalmeVan.QuadaRix

Namespace Helpers
    ''' <summary>
    ''' The smallest GetResourcePools for the WVDv2 host-pool listing (issue 13): the company's pools
    ''' from the management web service with their names, WVD flags and profile share; no servers.
    ''' Helpers/ResourceManagement.vb holds the whole one.
    ''' </summary>
    Partial Public Class ResourceManagement
        Public Shared Async Function GetResourcePools(CompanyCodeOrApplicationServiceCode As String, ResourcPoolName As String, partnerId As Integer, includeWVDInfo As Boolean) As Task(Of List(Of ResourceManagment.ResourcePool))
            Dim token As String = QuadaRixWS.GetAuthToken(CompanyCodeOrApplicationServiceCode)
            If String.IsNullOrWhiteSpace(token) Then Return Nothing
            Dim CWMgr As QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCodeOrApplicationServiceCode)
            Dim pools = Await Task.Run(Function() CWMgr.GetResourcePools(token, CompanyCodeOrApplicationServiceCode))
            CWMgr.Close()
            Return If(pools, {}).Where(Function(p) String.IsNullOrWhiteSpace(ResourcPoolName) OrElse p.ResourcePoolName = ResourcPoolName).Select(Function(p) New ResourceManagment.ResourcePool With {
                .ResourcePoolName = p.ResourcePoolName, .Enabled = p.Enabled, .isWVD = p.isWVD, .isWVDv2 = p.isWVDv2, .ProfileSharePath = p.ProfileSharePath,
                .siteName = p.siteName, .Servers = New List(Of ResourceManagment.ResourcePoolServer)}).ToList()
        End Function
    End Class
End Namespace
